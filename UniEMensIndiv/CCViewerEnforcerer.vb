''' <summary>
''' Closes the form when ctnVisualizza is clicked, doing nothing else.
''' </summary>
Public Class CCViewerEnforcerer
    Private Sub ctnVisualizza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctnVisualizza.Click
        Me.Close()
    End Sub
End Class
