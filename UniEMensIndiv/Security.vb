''' <summary>
''' Security context of a transmission step: the processing (SecurityOK) and the distinta
''' (MostraDistinta) create one before the signature work, which is done by Utilities.SignHelper
''' and SignClass; it holds no state of its own.
''' </summary>
Public Class Security

    Public Sub New()
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Security: nuova istanza")
    End Sub

End Class
