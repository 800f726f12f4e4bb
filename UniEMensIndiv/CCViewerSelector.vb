' Lets the user open one of four contribution-position views, enabling each only when its local
' file exists. When the form is shown, EnableButtons checks four FilesManager paths and sets each
' button's Enabled state along with an ok or ko image beside it. Each enabled button opens a new
' CCViewer modally in the matching mode. It raises CCViewed once that dialog closes. btnEsci ends
' the whole application, while btnTorna closes only this form.
Imports System.IO

Public Class CCViewerSelector
    ''' <summary>
    ''' Raised after every viewer dialog closes, whatever happened inside it.
    ''' </summary>
    Public Event CCViewed()

    ''' <summary>
    ''' End stops the entire application at once, not just this form.
    ''' </summary>
    Private Sub btnEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsci.Click
        End
    End Sub

    Private Sub btnTorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTorna.Click
        Me.Close()
    End Sub

    'Verifica la presenza di files nelle cartelle locali con annesso abilitazione/disabilitazione pulsanti
    Private Sub EnableButtons()
        Try
            btnPosContributiva.Enabled = File.Exists(FilesManager.File_CarContrPath)
            ' The resource name follows the button state, so a missing file disables the button
            ' and shows "ko".
            picPosContributiva.Image = My.Resources.ResourceManager.GetObject(IIf(btnPosContributiva.Enabled, "ok", "ko"))

            btnPosPA.Enabled = File.Exists(FilesManager.File_CarContrPosPAPath)
            picPosPA.Image = My.Resources.ResourceManager.GetObject(IIf(btnPosPA.Enabled, "ok", "ko"))

            btnPosSportSpett.Enabled = File.Exists(FilesManager.File_CarContrEnpalsPath)
            picPosSportSpett.Image = My.Resources.ResourceManager.GetObject(IIf(btnPosSportSpett.Enabled, "ok", "ko"))

            btnPosDMAG.Enabled = File.Exists(FilesManager.File_CarContrDMAGPath)
            picPosDMAG.Image = My.Resources.ResourceManager.GetObject(IIf(btnPosDMAG.Enabled, "ok", "ko"))

        Catch ex As Exception
            MsgBox("Non è stato possibile recuperare i dati aziendali dalle cartelle temporanee locali.", MsgBoxStyle.Exclamation, "Si è verificato un errore")
            ' Any failure in the checks leaves the selector unusable, so it closes after the
            ' warning.
            Me.Close()
        End Try
    End Sub

    Private Sub btnPosContributiva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPosContributiva.Click

        Dim oViewer As CCViewer = New CCViewer()
        oViewer.Mode = CCViewer.ViewerMode.PosContributiva

        ' ShowDialog blocks until the viewer closes, so CCViewed always fires afterwards.
        oViewer.ShowDialog()

        RaiseEvent CCViewed()
    End Sub

    Private Sub btnPosPA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPosPA.Click

        Dim oViewer As CCViewer = New CCViewer()
        oViewer.Mode = CCViewer.ViewerMode.PosPA

        oViewer.ShowDialog()

        RaiseEvent CCViewed()
    End Sub

    Private Sub btnPosSportSpett_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPosSportSpett.Click

        Dim oViewer As CCViewer = New CCViewer()
        oViewer.Mode = CCViewer.ViewerMode.PosSportSpett

        oViewer.ShowDialog()

        RaiseEvent CCViewed()
    End Sub

    Private Sub btnPosDMAG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPosDMAG.Click

        Dim oViewer As CCViewer = New CCViewer()
        oViewer.Mode = CCViewer.ViewerMode.PosDMAG

        oViewer.ShowDialog()

        RaiseEvent CCViewed()
    End Sub

    Private Sub CCViewerSelector_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Shown fires only on first display, so buttons are not re-checked after a viewer closes.
        EnableButtons()
    End Sub
End Class
