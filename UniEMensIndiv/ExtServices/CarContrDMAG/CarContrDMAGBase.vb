' Declares an abstract base for a service type. Its Create always returns a new CarControDMAG and
' sets up no paths, unlike the factory in CarContrBase. The other members are abstract operations
' that subclasses must supply.
Namespace ExtServices.CarContrDMAG

    Public MustInherit Class CarContrDMAGBase
        Inherits ExtServiceBase

        Public Shared Function Create() As CarContrDMAGBase
            Return New CarControDMAG()
        End Function

        ''' <summary>
        ''' TimeStampRichiesta and nomefileCC are ByRef, so an implementation can return values
        ''' through them alongside the Boolean result.
        ''' </summary>
        Public MustOverride Function DMAGServiceOK(ByRef TimeStampRichiesta As Date, ByVal inputFilePath As String, ByRef nomefileCC As String, ByVal nomefileXSLTCC_Local As String) As Boolean

        Public MustOverride Sub SaveDataSet(ByVal ds As System.Data.DataSet, ByVal dsPath As String)

        ''' <summary>
        ''' This returns Object, unlike GetDataSetCC, so callers must cast the result.
        ''' </summary>
        Public MustOverride Function GetDataSet(ByVal dsPath As String) As Object

        Public MustOverride Function GetDataSetCC(ByVal inputFile As String, ByVal nomefileXSLTCIDA As String, ByVal fileXMLCCDS As String) As System.Data.DataSet

        Public MustOverride Function HasDMAG(ByVal inputFilePath As String) As Boolean

        Public MustOverride Function GetNodesAssentiCCDMAG(ByVal inputFilePath As String) As System.Xml.XPath.XPathNodeIterator

        Public MustOverride Function InserisciDMAG_Uni(ByVal nomefileCC As String, ByVal nomefileXSLTCC As String, ByVal fileValidato As String) As Boolean

        Public MustOverride Function DeleteServiceResponseFile() As Boolean

    End Class

End Namespace
