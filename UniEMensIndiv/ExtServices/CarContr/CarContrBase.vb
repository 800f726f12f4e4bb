' Declares the abstract base for a service type whose factory always builds a CarContr instance
' holding two file paths. The parameterless Create reads the error-response path from
' FilesManager. The middle overload converts that path with CStr and adds the XSLT path from
' FilesManager. The last overload creates the object and assigns both paths. The setters are
' protected, so only this class or its subclasses can change the paths after creation.
Namespace ExtServices.CarContr

    Public MustInherit Class CarContrBase
        Inherits ExtServiceBase

        Private _XSLTUniemensCCPath As String
        Private _CCErrorResponsePath As String

        Public Property XSLTUniemensCCPath As String
            Get
                Return _XSLTUniemensCCPath
            End Get
            Protected Set(ByVal value As String)
                _XSLTUniemensCCPath = value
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

        ''' <summary>
        ''' Both paths come from FilesManager, so this gives the same result as calling the
        ''' two-string overload with those two values.
        ''' </summary>
        Public Shared Function Create() As CarContrBase
            Return Create(CObj(UniEMensIndiv.FilesManager.File_CCErrorResponsePath))
        End Function

        ''' <summary>
        ''' CStr throws InvalidCastException if the argument cannot be converted to a string.
        ''' </summary>
        Public Shared Function Create(ByVal fileCCErrorResponsePath As Object) As CarContrBase
            Return Create(CStr(fileCCErrorResponsePath), UniEMensIndiv.FilesManager.File_XSLTUniemensCCPath)
        End Function

        ''' <summary>
        ''' This method can assign the properties despite their protected setters because it is
        ''' declared inside the class.
        ''' </summary>
        Public Shared Function Create(ByVal fileCCErrorResponsePath As String, ByVal fileXSLTUniemensCCPath As String) As CarContrBase
            Dim carConstr As CarContrBase = New CarContr
            carConstr.CCErrorResponsePath = fileCCErrorResponsePath
            carConstr.XSLTUniemensCCPath = fileXSLTUniemensCCPath
            Return carConstr
        End Function

        Public MustOverride Function AssentiCC(ByVal inputFilePath As String) As Boolean

        Protected MustOverride Function GetNodesAssenti(ByVal inputFilePath As String) As System.Xml.XPath.XPathNodeIterator

        Protected MustOverride Function InserisciCarContr_Uni(ByVal nomefileCC As String, ByVal nomefileXSLTCC As String, ByVal fileValidato As String) As Boolean

        Protected MustOverride Function CaricaFileCarContr(ByVal fileValidato As String, ByRef responsePath As String) As Boolean

        ''' <summary>
        ''' nomefileCC is ByRef, so an implementation can pass a value back to the caller through
        ''' it; CaricaFileCarContr does the same with responsePath.
        ''' </summary>
        Public MustOverride Function CarContrOK(ByVal inputFilePath As String, ByRef nomefileCC As String) As Boolean

        Public MustOverride Sub SaveDataSetNodiAssenti(ByVal ds As System.Data.DataSet, ByVal dsPath As String)

        Public MustOverride Function GetDataSetNodiAssenti(ByVal dsPath As String) As Object

        Public MustOverride Function DeleteServiceResponseFile() As Boolean

    End Class

End Namespace
