''' <summary>
''' Delimita l'esecuzione dei Controlli Estesi (fase 3): Init prima della trasformazione, Term dopo.
''' </summary>
Public Class GestoreControlliNew

    Private Shared m_Inizio As DateTime

    Private Sub New()
    End Sub

    Public Shared Sub Init()
        m_Inizio = DateTime.Now
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Inizio Controlli Estesi")
    End Sub

    Public Shared Sub Term()
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Fine Controlli Estesi ({0} s)", DateTime.Now.Subtract(m_Inizio).TotalSeconds)
    End Sub
End Class
