''' <summary>
''' Stato di una fase dell'elaborazione, passato a DisplayFase come Short: 0 in corso, 1 superata,
''' 2 fallita, 3 fallimento non bloccante (fase 3: sospesa per gravità 1 o 2; fase 4: nessun file).
''' </summary>
Public Enum FasesEsecutiveStateEnum As Short
    Started = 0
    Passed = 1
    Failed = 2
    SoftFailed = 3
End Enum
