' Three external-service values, implicitly numbered 0, 1 and 2 in declaration order.
Option Strict On
Option Explicit On
Option Infer Off

Public Enum ErroreServiziEsterniEnum
    CaratteristicheContributive
    DMA
    Enpals
End Enum
