' Defines an abstract base for a service that holds two file paths and declares two checks on an
' input file, which subclasses must implement. The Create overloads chain together: the
' parameterless one takes the error-response path from FilesManager, the Object overload converts
' it with CStr and adds FilesManager's XSLT path, and the two-string overload builds the instance.
Namespace ExtServices.CarContr2

    Public MustInherit Class CarContr2Base
        Inherits ExtServiceBase

#Region "Proprietà accessibili"
        Private _XSLTUniemensCCPath As String
        Public Property XSLTUniemensCCPath() As String
            Get
                Return _XSLTUniemensCCPath
            End Get
            Protected Set(ByVal value As String)
                _XSLTUniemensCCPath = value
            End Set
        End Property

        Private _CCErrorResponsePath As String
        Public Property CCErrorResponsePath() As String
            Get
                Return _CCErrorResponsePath
            End Get
            Protected Set(ByVal value As String)
                _CCErrorResponsePath = value
            End Set
        End Property
#End Region

#Region "Metodi accessibili"

        Public Shared Function Create() As CarContr2Base
            Return Create(CObj(FilesManager.File_CCErrorResponsePath))
        End Function

        Public Shared Function Create(ByVal fileCCErrorResponsePath As Object) As CarContr2Base
            Return Create(CStr(fileCCErrorResponsePath), _
                FilesManager.File_XSLTUniemensCCPath)
        End Function


        Public Shared Function Create(ByVal fileCCErrorResponsePath As String, ByVal fileXSLTUniemensCCPath As String) As CarContr2Base

            ' Every Create overload ends here, so it always returns a CarContr2 instance whatever
            ' paths are passed.
            Dim _CarContr As CarContr2Base = New CarContr2
            _CarContr.CCErrorResponsePath = fileCCErrorResponsePath
            _CarContr.XSLTUniemensCCPath = fileXSLTUniemensCCPath

            Return _CarContr


        End Function

        Public MustOverride Function AssentiCC(ByVal inputFilePath As String) As Boolean

        ''' <summary>
        ''' nomefileCC is ByRef, so implementations can return a file name to the caller alongside
        ''' the Boolean result.
        ''' </summary>
        Public MustOverride Function CarContrOK(ByVal inputFilePath As String, ByRef nomefileCC As String) As Boolean

#End Region

    End Class

End Namespace
