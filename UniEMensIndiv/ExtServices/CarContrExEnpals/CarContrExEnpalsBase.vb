' Declares the operations of the PosSportSpet characteristics service and inherits the XML and
' stream helpers of ExtServiceBase; callers get an instance through Create.
Imports UniEMensIndiv.ExtServices.CarContrEnpals

Namespace ExtServices.CarContrExEnpals

    Public MustInherit Class CarContrExEnpalsBase
        Inherits ExtServiceBase


        Public MustOverride Function EnpalsServiceOK(inputFilePath As String, ByRef nomefileCC As String, nomefileXSLTCC_Local As String) As Boolean
        Public MustOverride Sub SaveDataSet(ds As DataSet, dsPath As String)
        Public MustOverride Function GetDataSet(dsPath As String) As Object

        Public MustOverride Function HasPosSportSpet(inputFilePath As String) As Boolean
        Public MustOverride Function GetNodesAssentiCCEnpals(inputFilePath As String) As Xml.XPath.XPathNodeIterator
        Public MustOverride Function AssentiCCEnpals(inputFilePath As String) As Boolean
        Public MustOverride Function InserisciCarContr_Uni(nomefileCC As String, nomefileXSLTCC As String, fileValidato As String) As Boolean
        ''' <summary>
        ''' Each call builds a new CarContrExEnpals with its own error list.
        ''' </summary>
        Public Shared Function Create() As CarContrExEnpalsBase
            Return New CarContrExEnpals

        End Function

        Public MustOverride Function DeleteServiceResponseFile() As Boolean
    End Class

End Namespace
