' Defines the abstract contract for checking an input file against a DMA service, and for reading,
' saving and building that service's responses as WS_CC types. The factory Create builds the
' concrete VerifierOracleTranslator and sets the XSLT path it carries. The _OLD members use
' VerificaAnagraficaExINPDAPResult in place of CCPubblicoResponse.
Namespace ExtServices.VerificaExDMAOracle
Public MustInherit Class VerifierOracleTranslatorBase
    Inherits ExtServiceBase

    ''' <summary>
    ''' The setter is Protected, so outside code cannot change the path; it is set by Create or by a
    ''' subclass.
    ''' </summary>
    Public Property XSLTUniemensCCPosPAPath As String
        Get
            Return _XSLTUniemensCCPosPAPath
        End Get
        Protected Set(ByVal value As String)
            _XSLTUniemensCCPosPAPath = value
        End Set
    End Property

    Private _XSLTUniemensCCPosPAPath As String

    ''' <summary>
    ''' Copies the FilesManager path at call time, which by default is UNIEMens_CC_PosPA.xslt under
    ''' Controlli\XSLT in the application folder. Reassigning that module field later does not
    ''' change instances that were already created.
    ''' </summary>
    Public Shared Function Create() As VerifierOracleTranslatorBase
        Dim retVal As VerifierOracleTranslatorBase = New VerifierOracleTranslator
        retVal.XSLTUniemensCCPosPAPath = File_XSLTUniemensCCPosPAPath

        Return retVal

    End Function

    Public MustOverride Function HasListaPosPA(ByVal inputFilePath As String) As Boolean
    Public MustOverride Function DMAServiceOK(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As EsitoChiamata

    Public MustOverride Function DMAServiceOK_GET_CC_POSPA(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As Boolean
    Public MustOverride Function DMAServiceOK_NewSerValDMA(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As Boolean

    Public MustOverride Function GetDMAResponse(ByVal serviceResponsePath As String) As WS_CC.CCPubblicoResponse
    Public MustOverride Function GetDMAResponse_OLD(ByVal serviceResponsePath As String) As WS_CC.VerificaAnagraficaExINPDAPResult
    Public MustOverride Sub SaveDMAResponse(ByVal response As WS_CC.CCPubblicoResponse, ByVal serviceResponsePath As String)
    Public MustOverride Function BuildDMAResponse(ByVal response As WS_CC.CCPubblicoResponse, ByVal serviceResponsePath As String) As Boolean
    Public MustOverride Function BuildDMAResponse_OLD(ByVal response As WS_CC.VerificaAnagraficaExINPDAPResult, ByVal serviceResponsePath As String) As Boolean

End Class
End Namespace
