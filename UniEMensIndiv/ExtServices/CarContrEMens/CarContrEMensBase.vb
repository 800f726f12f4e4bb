Namespace ExtServices.CarContrEMens

    ''' <summary>
    ''' Base for the EMens CC service. Both paths are fixed at creation because their setters are
    ''' Protected.
    ''' </summary>
    Public MustInherit Class CarContrEMensBase
        Inherits ExtServiceBase

        Private _XSLTEmensCCPath As String
        Private _CCErrorResponsePath As String

        Public Property XSLTEmensCCPath As String
            Get
                Return _XSLTEmensCCPath
            End Get
            Protected Set(value As String)
                _XSLTEmensCCPath = value
            End Set
        End Property

        Public Property CCErrorResponsePath As String
            Get
                Return _CCErrorResponsePath
            End Get
            Protected Set(value As String)
                _CCErrorResponsePath = value
            End Set
        End Property

        ''' <summary>
        ''' Implementations hand back an XPathNodeIterator, which moves forward only, so a caller
        ''' that walks it once cannot walk the same iterator again.
        ''' </summary>
        Protected MustOverride Function GetNodesAssenti(inputFilePath As String) As Xml.XPath.XPathNodeIterator
        Public MustOverride Function AssentiCC(inputFilePath As String) As Boolean
        Protected MustOverride Function InserisciCarContr_Uni(nomefileCC As String, nomefileXSLTCC As String, fileValidato As String) As Boolean
        ''' <summary>
        ''' responsePath is ByRef, so the implementation can pass a path back to the caller through
        ''' it.
        ''' </summary>
        Protected MustOverride Function CaricaFileCarContr(fileValidato As String, ByRef responsePath As String) As Boolean
        ''' <summary>
        ''' nomefileCC is ByRef, so the implementation can give the caller a different file name.
        ''' </summary>
        Public MustOverride Function CarContrOK(inputFilePath As String, ByRef nomefileCC As String) As Boolean
        Public MustOverride Sub SaveDataSetNodiAssenti(ds As DataSet, dsPath As String)
        ''' <summary>
        ''' Typed as Object, so callers must cast the result before using it.
        ''' </summary>
        Public MustOverride Function GetDataSetNodiAssenti(dsPath As String) As Object

        ''' <summary>
        ''' The overloads chain toward the three-argument one, filling any omitted path from the
        ''' FilesManager defaults.
        ''' </summary>
        Public Shared Function Create() As CarContrEMensBase
            Return Create(FilesManager.File_CCErrorResponsePath)
        End Function
        ''' <summary>
        ''' The parameter has no declared type, so it is Object and is converted to String when
        ''' passed on to the two-path overload.
        ''' </summary>
        Public Shared Function Create(fileCCErrorResponsePath) As CarContrEMensBase
            ' For example, Create("x") keeps "x" as the error response path and takes
            ' File_XSLTEmensCCPath as the XSLT path.
            Return Create(fileCCErrorResponsePath, FilesManager.File_XSLTEmensCCPath)
        End Function
        Public Shared Function Create(fileCCErrorResponsePath As String, fileXSLTEmensCCPath As String) As CarContrEMensBase
            Dim ret As CarContrEMensBase
            ' Always a CarContrEmens, whatever paths are passed.
            ret = New CarContrEmens
            ' These assignments work because a Shared member of the class may call its Protected
            ' setters. Code outside the class hierarchy cannot call them.
            ret.CCErrorResponsePath = fileCCErrorResponsePath
            ret.XSLTEmensCCPath = fileXSLTEmensCCPath
            Return ret
        End Function

        Public MustOverride Function DeleteServiceResponseFile() As Boolean


    End Class
End Namespace
