Public Class ErrorHandler
    Public RaisedError As Boolean
    Public Shared Handler As New ErrorHandler
    Public Sub Raise(ByVal isRaised As Boolean, ByVal errorNumber As Integer, ByVal source As String, ByVal description As String, ByVal helpFile As String, ByVal helpContext As String)
        ' Set before Err.Raise throws, so the flag persists after the error.
        RaisedError = isRaised
        Err.Raise(errorNumber, source, description, helpFile, helpContext)
    End Sub
End Class
