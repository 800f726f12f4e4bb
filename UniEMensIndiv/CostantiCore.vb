''' <summary>
''' Integer constants: four checkpoints numbered 1 to 4, a yes/no outcome with SI as 0, and five
''' phases numbered 0 to 4.
''' </summary>
Public Enum DC_Checkpoints
    Start = 1
    CaratteristicheContributive = 2
    ControlliEstesi = 3
    Zippatura = 4
End Enum

Public Enum EsitoVerificaTrasmissibilita
    SI = 0
    NO = 1
End Enum

Public Enum FaseEsecutivaEnum
    Phase0_PreElaborazione = 0
    Phase1_ValidazioneDiConformita = 1
    Phase2_ServiziEsterni = 2
    Phase3_ControlliEstesi = 3
    Phase4_ZippaturaCrittografiaFirma = 4
End Enum
