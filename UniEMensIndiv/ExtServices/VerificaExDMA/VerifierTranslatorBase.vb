Namespace ExtServices.VerificaExDMA

    ''' <summary>
    ''' Abstract contract: every member here except Create must be implemented by a derived class.
    ''' </summary>
    Public MustInherit Class VerifierTranslatorBase

        Inherits ExtServices.ExtServiceBase
        Public MustOverride Function HasListaPosPA(ByVal inputFilePath As String) As Boolean

        ''' <summary>
        ''' serviceResponsePath is ByRef, so an implementation can hand a path back to the caller
        ''' together with the Boolean result.
        ''' </summary>
        Public MustOverride Function DMAServiceOK(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As Boolean

        Public MustOverride Function DMAServiceOK_OldSerValDMA(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As Boolean

        ''' <summary>
        ''' The Old and New variants have exactly the same signature as DMAServiceOK, including the
        ''' ByRef path.
        ''' </summary>
        Public MustOverride Function DMAServiceOK_NewSerValDMA(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As Boolean

        Public MustOverride Overloads Function GetAziende(ByVal pathArrayAziende As String) As Azienda()

        ''' <summary>
        ''' The Stream overload lets callers get the Azienda array without supplying a file path.
        ''' </summary>
        Public MustOverride Overloads Function GetAziende(streamAziende As System.IO.Stream) As Azienda()


        Public MustOverride Function GetDMAResponse(ByVal serviceResponsePath As String) As WS_CC.VerificaAnagraficaExINPDAPResult

        Public MustOverride Sub SaveDMAResponse(ByVal response As WS_CC.VerificaAnagraficaExINPDAPResult, ByVal serviceResponsePath As String)

        Public MustOverride Function BuildDMAResponse(ByVal response As WS_CC.VerificaAnagraficaExINPDAPResult, ByVal serviceResponsePath As String) As Boolean


        ''' <summary>
        ''' Create builds a new VerifierTranslator on every call, so callers only need to depend on
        ''' this base type.
        ''' </summary>
        Public Shared Function Create() As VerifierTranslatorBase

            Return New VerifierTranslator

        End Function


    End Class

End Namespace
