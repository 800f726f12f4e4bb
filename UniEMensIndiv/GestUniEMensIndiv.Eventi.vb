' Event handlers for the form cover exiting, viewing the CC dialogs, saving the produced UniEM
' file and a few small helpers. Saving is gated by m_CCViewed: until it is set, a save click opens
' the enforcing dialog and then the CC viewer instead of saving. The flag is set directly in EMens
' mode or through the selector dialog's CCViewed event. Once saving succeeds, the save button is
' hidden, and btnEsci_Click reads that visibility to decide whether to ask before quitting.
Imports System.Math
Imports System.Globalization.CultureInfo
Imports System.IO
Imports LANDERIO.UniEMensElaboraFLUSSO.Flusso

Partial Public Class GestUniEMensIndiv
    Inherits System.Windows.Forms.Form

    Private Sub btnEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsci.Click
        ' Poiché dopo la generazione del file TdO inserito correttamente potrei aver 
        ' perso più tempo possibile per controlli etc., chiedo se è il caso di uscire
        ' a meno che non sono già uscito (btnSaveTdo.Visible = False)...
        If btnSaveUniEMAs.Visible = True Then
            Dim iRispC As DialogResult
            iRispC = MsgBox("Il file UniEM prodotto non è stato ancora salvato con l'apposito comando " & Chr(34) & "Salva file come..." & Chr(34) & " e si trova solo nella cartella temporanea." _
                    & vbNewLine & "Continuare ugualmente con la chiusura dell'applicazione?" _
                    & vbNewLine & vbNewLine & "IMPORTANTE: Se si clicca su " & Chr(34) & "Sì" & Chr(34) & " verrà perso il file prodotto", _
                    MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, "Conferma uscita")
            If iRispC = Windows.Forms.DialogResult.Yes Then
                Me.btnSaveUniEMAs.Visible = False
                Try
                    End
                Catch
                End Try
            End If
        Else
            End
        End If
    End Sub
    Private Sub GestUniEMensIndiv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#Region " MOUSE_ENTER/LEAVE LBLs "
    Private Sub lblMSG_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMSG.MouseHover
        ' Hovering shows the label's whole current message as a tooltip.
        ToolTip1.SetToolTip(Me.lblMSG, Me.lblMSG.Text)
    End Sub

    Private Sub btnMostraCC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMostraCC.Click
        If Me.IsEMens = False Then
            ' The previous selector is disposed first; assigning the new instance to the field
            ' moves the CCViewed handler onto it.
            If m_CCViewerSelectorDialog IsNot Nothing Then m_CCViewerSelectorDialog.Dispose() : m_CCViewerSelectorDialog = Nothing
            m_CCViewerSelectorDialog = New CCViewerSelector
            Me.m_CCViewerSelectorDialog.ShowDialog()
        Else
            ' In EMens mode, closing the viewer is enough to count the CC as viewed.
            Dim cc As New CCViewer
            cc.Mode = CCViewer.ViewerMode.EMens
            cc.ShowDialog()
            cc.Dispose()
            m_CCViewed = True
        End If
    End Sub

    Private Function FormatDoubleTo2Decimals(ByVal val As Double) As String
        Dim out As String = String.Empty

        Try
            'Attenzione: il troncamento potrebbe generare una "perdita" forse impercettibile
            'su un singolo campo, ma in fase di quadratura potrebbe sballare anche di 1 centesimo.
            Dim truncVal As Object = Truncate(val * 100) / 100

            Dim MyCI As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("it-IT")
            out = String.Format(MyCI, "{0:0.00}", truncVal)

        Catch
            ' On any failure the caller gets "-1" instead of an exception.
            out = "-1"
        End Try

        Return out
    End Function

    Private Sub WriteEventLogEntry(ByVal msg As String)
        Try
            Dim EventLogSourceName, EventLogFileName As String
            EventLogSourceName = "UniEMens"
            EventLogFileName = "Application"
            Try
                ' Creating a source that already exists throws, so the five-second wait only
                ' follows a real creation; failures while writing are also swallowed.
                EventLog.CreateEventSource(EventLogSourceName, EventLogFileName)
                Threading.Thread.Sleep(5000)
            Catch
            End Try
            EventLog.WriteEntry(EventLogSourceName, msg, EventLogEntryType.Information)
        Catch
        Finally
        End Try
    End Sub

#End Region

    Private Sub btnSaveUniEMAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveUniEMAs.Click
        ' When the CC has not yet been viewed, this click does not save, and the user has to click
        ' again afterwards.
        If btnMostraCC.Enabled And IO.File.Exists(FilesManager.File_CarContrDMAGPath) And _
            Not m_CCViewed Then
            'GET CC
            Dim ccv As New CCViewerEnforcerer
            ccv.ShowDialog()
            btnMostraCC_Click(btnMostraCC, EventArgs.Empty)
        Else
            SalvaFile()
        End If
    End Sub
    Private Sub SalvaFile()
        ' The temporary file is deleted and the button hidden only when the copy succeeds.
        If Me.SalvafileDaTrasmettere(FilesManager.Folder_OutputPath & "\" & FilesManager.File_RicevutaSrcZipPath) = True Then
            IO.File.Delete(FilesManager.File_FileToTransmitPath)
            Me.btnSaveUniEMAs.Visible = False
            If Me.IsEMens Then MsgBox("Il file .UniEM generato contiene un flusso EMens", MsgBoxStyle.Information, "File salvato - Ricorda:")
        End If
    End Sub

    Private Sub lbl_F2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_F2.GotFocus
        Try
            ' The label never keeps focus; it hands it straight to the Continue button.
            btnContinua.Focus()
        Catch
        End Try
    End Sub

    Private Sub m_CCViewerSelectorDialog_CCViewed() Handles m_CCViewerSelectorDialog.CCViewed
        Me.m_CCViewed = True
    End Sub
End Class
