''' <summary>
''' Shows a company data file as HTML and exports it as CSV, picking the data file and the
''' stylesheets from Mode, which must be set before the form is shown. On Shown, ShowData runs the
''' viewer stylesheet into a temp HTML file and loads it into wbOut. On Esporta, ExportData runs a
''' CSV stylesheet into a temp file, passing the list separator from GetDefaultCulture, and then
''' moves that file to a path the user picks. EMens and PosContributiva share the same data file and
''' stylesheets.
''' </summary>
Public Class CCViewer

    ''' <summary>
    ''' Holds the value that the worker thread started in GetDefaultCulture hands back to the
    ''' calling thread.
    ''' </summary>
    Private Class CultureRetriever
        Public Result As Globalization.CultureInfo
    End Class

    Public Enum ViewerMode
        None = 0
        PosContributiva = 1
        PosPA = 2
        PosSportSpett = 3
        PosDMAG = 4
        EMens = 5
    End Enum

    ''' <summary>
    ''' With None, Shown shows an error and loads nothing, and Esporta does nothing, because no
    ''' Select Case branch matches.
    ''' </summary>
    Public Mode As ViewerMode = ViewerMode.None


    ''' <summary>
    ''' Sizes wbOut from the form size. For example, a width of 800 with a gap of 10 between Panel2
    ''' and wbOut gives 800 - 40 - 12 = 748. A height of 600 with Panel2.Top 50, wbOut.Top 20 and a
    ''' button height of 30 gives 600 - 154 = 446.
    ''' </summary>
    Private Sub CCViewer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        wbOut.Width = Me.Width - ((Me.Panel2.Left - wbOut.Left) * 4) - 12
        wbOut.Height = Me.Height - (Me.Panel2.Top + wbOut.Top + btnEsci.Height + 54)
    End Sub

    ''' <summary>
    ''' End stops the whole application, not just this form.
    ''' </summary>
    Private Sub btnEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsci.Click
        End
    End Sub

    Private Sub btnTorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTorna.Click
        Me.Close()
    End Sub

    Private Sub btnEsporta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsporta.Click
        Select Case Mode
            Case ViewerMode.EMens, ViewerMode.PosContributiva
                ExportData(FilesManager.File_CarContrPath)
            Case ViewerMode.PosPA
                ExportData(FilesManager.File_CarContrPosPAPath)
            Case ViewerMode.PosSportSpett
                ExportData(FilesManager.File_CarContrEnpalsPath)
            Case ViewerMode.PosDMAG
                ExportData(FilesManager.File_CarContrDMAGPath)
        End Select
    End Sub

    Private Sub CCViewer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Select Case Mode
            Case ViewerMode.PosContributiva
                Me.txtMsg.Text = "Dati aziendali: Pos. Contributiva"
                ShowData(FilesManager.File_CarContrPath)
            Case ViewerMode.PosPA
                Me.txtMsg.Text = "Dati aziendali: Pos. Pubblica"
                ShowData(FilesManager.File_CarContrPosPAPath)
            Case ViewerMode.PosSportSpett
                Me.txtMsg.Text = "Dati aziendali: Pos. ex Enpals"
                ShowData(FilesManager.File_CarContrEnpalsPath)
            Case ViewerMode.PosDMAG
                Me.txtMsg.Text = "Dati aziendali: PosAgri"
                ShowData(FilesManager.File_CarContrDMAGPath)
            Case ViewerMode.EMens
                Me.txtMsg.Text = "Dati aziendali: EMens"
                ShowData(FilesManager.File_CarContrPath)
            Case Else
                MsgBox("Modalità di visualizzazione errata", MsgBoxStyle.Exclamation, "Errore")
        End Select

        ' Sizes the browser once at startup, since the Resize event may not fire before the first
        ' display.
        Me.CCViewer_Resize(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' If the data file is missing, the form closes. Any other exception is shown in full and the
    ''' form stays open with whatever it was showing.
    ''' </summary>
    Private Sub ShowData(ByVal FileName As String)
        Try
            If IO.File.Exists(FileName) Then
                ' The XsltSettings arguments disable the XSLT document() function and allow
                ' embedded script blocks in the stylesheet.
                Dim XsltSetting As New Xml.Xsl.XsltSettings(False, True)
                XsltSetting.EnableScript = True

                Dim Styler As Xml.Xsl.XslCompiledTransform
                Dim Resolver As Xml.XmlUrlResolver

                Dim StylesheetFileName As String = String.Empty
                Select Case Mode
                    Case ViewerMode.PosContributiva, ViewerMode.EMens
                        StylesheetFileName = FilesManager.File_CCViewerPosContributiva
                    Case ViewerMode.PosPA
                        StylesheetFileName = FilesManager.File_CCViewerPosPA
                    Case ViewerMode.PosSportSpett
                        StylesheetFileName = FilesManager.File_CCViewerPosSportSpett
                    Case ViewerMode.PosDMAG
                        StylesheetFileName = FilesManager.File_CCViewerPosDMAG
                End Select
                ' Clears the previous output so that the browser never shows a stale page if the
                ' transform fails before writing.
                If IO.File.Exists(FilesManager.File_CCViewerLoadTempFile) Then IO.File.Delete(FilesManager.File_CCViewerLoadTempFile)


                Styler = New Xml.Xsl.XslCompiledTransform
                Resolver = New Xml.XmlUrlResolver

                Styler.Load(StylesheetFileName, XsltSetting, Resolver)

                ' Writes the transformed HTML to the temp file, which the browser then loads by
                ' path.
                Styler.Transform(FileName, FilesManager.File_CCViewerLoadTempFile)

                wbOut.Navigate(FilesManager.File_CCViewerLoadTempFile)
            Else
                MsgBox("Impossibile recuperare il file di dati da visualizzare", MsgBoxStyle.Exclamation, "Errore")
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox("Si è verificato un errore durante il caricamento dei dati da visualizzare." + vbNewLine + vbNewLine + ex.ToString, MsgBoxStyle.Exclamation, "Esporta Dati Aziendali")
        End Try
    End Sub

    Private Function RetrieveDefaultCulture(ByVal cr As CultureRetriever) As CultureRetriever
        cr.Result = System.Threading.Thread.CurrentThread.CurrentCulture
        Return cr
    End Function

    ''' <summary>
    ''' Clears the cached culture data so that regional settings changed while the program runs are
    ''' picked up.
    ''' </summary>
    Private Function GetDefaultCulture() As Globalization.CultureInfo
        System.Threading.Thread.CurrentThread.CurrentCulture.ClearCachedData()

        Dim th As Threading.Thread
        Dim r As CultureRetriever

        ' Reads CurrentCulture on a freshly started thread, so the value does not depend on any
        ' culture assigned to this thread. Join blocks until the thread has filled r.Result.
        th = New Threading.Thread(AddressOf RetrieveDefaultCulture)
        r = New CultureRetriever
        th.Start(r)
        th.Join()

        Return r.Result
    End Function

    ''' <summary>
    ''' If the user cancels the save dialog, the CSV remains in the export temp file until the next
    ''' export deletes it.
    ''' </summary>
    Private Sub ExportData(ByVal FileName As String)
        Try
            Dim Styler As Xml.Xsl.XslCompiledTransform
            Dim Resolver As Xml.XmlUrlResolver
            Dim StylesheetFileName As String = String.Empty
            Dim XsltSetting As New Xml.Xsl.XsltSettings(False, True)
            XsltSetting.EnableScript = True
            Select Case Mode
                Case ViewerMode.PosContributiva, ViewerMode.EMens
                    StylesheetFileName = FilesManager.File_CCViewerExportCSVPosContributiva
                Case ViewerMode.PosPA
                    StylesheetFileName = FilesManager.File_CCViewerExportCSVPosPA
                Case ViewerMode.PosSportSpett
                    StylesheetFileName = FilesManager.File_CCViewerExportCSVPosSportSpett
                Case ViewerMode.PosDMAG
                    StylesheetFileName = FilesManager.File_CCViewerExportCSVPosDMAG
            End Select
            If IO.File.Exists(FilesManager.File_CCViewerExportTempFile) Then IO.File.Delete(FilesManager.File_CCViewerExportTempFile)

            Dim Args As New Xml.Xsl.XsltArgumentList
            ' Exposes the culture's list separator to the stylesheet as the List_Separator
            ' parameter with no namespace. A culture whose separator is ";" yields
            ' semicolon-delimited rows.
            Args.AddParam("List_Separator", "", GetDefaultCulture().TextInfo.ListSeparator)

            ' Using closes the writer before the file is moved; an open handle would make the move
            ' fail.
            Using textWriter As IO.TextWriter = IO.File.CreateText(FilesManager.File_CCViewerExportTempFile)
                Styler = New Xml.Xsl.XslCompiledTransform
                Resolver = New Xml.XmlUrlResolver
                Styler.Load(StylesheetFileName, XsltSetting, Resolver)
                Styler.Transform(FileName, Args, textWriter)
            End Using

            Dim SaveFileDlg As New SaveFileDialog
            SaveFileDlg.Title = "Esporta Dati Aziendali"
            SaveFileDlg.Filter = "Testo separato da delimitatore (*.csv)|*.csv"
            SaveFileDlg.DefaultExt = "csv"
            SaveFileDlg.OverwritePrompt = True
            SaveFileDlg.ShowHelp = False

            Dim Res As DialogResult = SaveFileDlg.ShowDialog
            If Res = Windows.Forms.DialogResult.OK Then
                ' File.Move fails when the target already exists, so the file the user already
                ' agreed to overwrite is deleted first.
                If IO.File.Exists(SaveFileDlg.FileName) Then IO.File.Delete(SaveFileDlg.FileName)
                IO.File.Move(FilesManager.File_CCViewerExportTempFile, SaveFileDlg.FileName)
                MsgBox("Esportazione dati completata." + vbNewLine + "Il file richiesto è stato creato.", MsgBoxStyle.Information, "UniEMens")
            End If

        Catch ex As Exception
            MsgBox("Si è verificato un errore durante l'esportazione dei dati." + vbNewLine + vbNewLine + ex.ToString, MsgBoxStyle.Exclamation, "Esporta Dati Aziendali")
        End Try
    End Sub

End Class
