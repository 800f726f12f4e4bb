' Carries the result of a call as two Boolean flags: any caller can read them, but only code in
' the same assembly can set them, and both stay False until assigned.
Namespace ExtServices.VerificaExDMAOracle
Public Class EsitoChiamata
    Private _Esito As Boolean
    Private _ChiamataOracle As Boolean

    Public Property Esito() As Boolean
        Get
            Return _Esito
        End Get
        Friend Set(ByVal value As Boolean)
            _Esito = value
        End Set
    End Property

    Public Property ChiamataOracle() As Boolean
        Get
            Return _ChiamataOracle
        End Get
        Friend Set(ByVal value As Boolean)
            _ChiamataOracle = value
        End Set
    End Property
End Class
End Namespace
