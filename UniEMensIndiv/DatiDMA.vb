''' <summary>
''' Top-level holder: a RicostruzioneCarriera string plus an array of Azienda.
''' </summary>
Public Class DatiDMA
    Public Property RicostruzioneCarriera As String
    Public Property ArrayOfAzienda As Azienda()
End Class
