Imports Utilities


Namespace ExtServices.CarContrEMens2
Public MustInherit Class CarContrEMens2Base
    Inherits ExtServiceBase

    Private _XSLTEmensCCPath As String
    Private _CCErrorResponsePath As String

    ''' <summary>
    ''' The setter is Protected, so outside callers can only read the path; the factory or a derived
    ''' class sets it.
    ''' </summary>
    Public Property XSLTEmensCCPath As String
        Get
            Return _XSLTEmensCCPath
        End Get
        Protected Set(ByVal value As String)
            _XSLTEmensCCPath = value
        End Set
    End Property

    Public Property CCErrorResponsePath As String
        Get
            Return _CCErrorResponsePath
        End Get
        Protected Set(ByVal value As String)
            _CCErrorResponsePath = value
        End Set
    End Property

#Region " Methods "

    ''' <summary>
    ''' Effettua la chiamata alla funzione AssentiCC permettendo di recuperare il contenuto informativo del file di CC
    ''' contenuto sul file identificato da inputFilePath.
    ''' </summary>
    ''' <param name="inputFilePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function AssentiCC(ByVal inputFilePath As String) As Boolean

    ''' <summary>
    ''' Restituisce True se il file identificato da inputFilePath contiene
    ''' informazioni informative riguardanti la Carenza Contrib.
    ''' </summary>
    ''' <param name="inputFilePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function CarContrOK(ByVal inputFilePath As String, ByRef nomefileCC As String) As Boolean

#End Region

#Region " Factory Method "

    ' Crea un istanza di CarContrEMens2
    Public Shared Function Create() As CarContrEMens2Base
        ' Uses the default paths from FilesManager for both the error-response file and the
        ' stylesheet.
        Return Create(FilesManager.File_CCErrorResponsePath)
    End Function

    ' Crea un istanza di CarContrEMens2
    Public Shared Function Create(ByVal fileCCErrorResponsePath) As CarContrEMens2Base
        Return Create(fileCCErrorResponsePath, FilesManager.File_XSLTEmensCCPath)
    End Function

    ' Crea un istanza di CarContrEMens2
    Public Shared Function Create(ByVal fileCCErrorResponsePath As String, ByVal fileXSLTEmensCCPath As String) As CarContrEMens2Base
        ' Every overload ends here and always builds a CarContrEMens2, whatever paths are given;
        ' the paths are set after construction, so they are Nothing inside the constructor.
        Dim oCarContrEMens2 As CarContrEMens2Base = New CarContrEMens2
        oCarContrEMens2.CCErrorResponsePath = fileCCErrorResponsePath
        oCarContrEMens2.XSLTEmensCCPath = fileXSLTEmensCCPath

        Return oCarContrEMens2
    End Function

#End Region

End Class
End Namespace
