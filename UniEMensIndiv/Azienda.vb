''' <summary>
''' Property-only classes that form a tree: an Azienda holds EnteAppartenenza entries, and each of
''' those holds Periodo entries. MotivoNonTrasmissibilita appears at every level, and Azienda and
''' Periodo also carry a verification result.
''' </summary>
Public Class Azienda
   Public Property AnnoMeseDenuncia As String
   Public Property CFAzienda As String
   Public Property PRGAZIENDA As String
   Public Property ArrayOfEnteAppartenenza As EnteAppartenenza()
   Public Property MotivoNonTrasmissibilita As String
   Public Property EsitoVerifica As EsitoVerificaTrasmissibilita
End Class

Public Class EnteAppartenenza
   Public Property CFAzienda As String
   Public Property PRGAZIENDA As String
   Public Property ArrayOfPeriodo As Periodo()
   Public Property MotivoNonTrasmissibilita As String
End Class

Public Class Periodo
   Public Property GiornoInizio As String
   Public Property GiornoFine As String
   ''' <summary>
   ''' The enum is stored as its integer in text form, so a member with value 2 is kept as "2". A
   ''' period that was never set reads back as 0.
   ''' </summary>
   Public Property EsitoVerificaTrasmissibilita() As EsitoVerificaTrasmissibilita
      Get
         Return CType(CInt(_EsitoVerificaTrasmissibilita), EsitoVerificaTrasmissibilita)
      End Get
      Set(ByVal value As EsitoVerificaTrasmissibilita)
         _EsitoVerificaTrasmissibilita = CStr(CInt(value))
      End Set
   End Property
   Private _EsitoVerificaTrasmissibilita As String

End Class
