' Shows, as a modal window, the positions whose transmissibility check came back negative, read
' from a result file, and lets the user stop or go on with the checks. Display picks one of two
' loaders by the VecchiaGestione flag. Each loader builds a VerifierOracleTranslatorBase, reads
' the response for the file and fills the List view from its error rows. A failure in a loader
' reaches Display's handler, which reopens the window on the error panel instead. The caller reads
' ContinuaElaborazione after Display returns, and it is True only when the continue button closed
' the dialog.
Imports UniEMensIndiv.WS_CC
Imports UniEMensIndiv.ExtServices.VerificaExDMAOracle
Imports UniEMensIndiv.DenunceMensili


Namespace DisplayErrori
Public Class ErroriListaPosPA

    ''' <summary>
    ''' Backing field for ContinuaElaborazione. It starts False and only btnContinua_Click sets it
    ''' True, so a missing file, an error or closing the window any other way all leave False.
    ''' </summary>
    Dim m_bContinua As Boolean = False
    ''' <summary>
    ''' Blocks in ShowDialog until the user closes the window, so when it returns
    ''' ContinuaElaborazione already holds the choice. Show puts the window with the wait cursor on
    ''' screen before the file is read.
    ''' </summary>
    Public Sub Display(NomeFile As String, VecchiaGestione As Boolean)
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo: NomeFile={0}, VecchiaGestione={1}", NomeFile, VecchiaGestione))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.Show()
        With TextBox1
            .Text = vbNewLine & " ATTENZIONE! " & " " & vbNewLine & vbNewLine
            .Text &= "Per le Posizioni elencate di seguito, relative ad enti esposti nella sezione ListaPosPA," & vbNewLine
            .Text &= "la verifica di trasmissibilità delle relative denunce ha dato esito negativo." & vbNewLine
            .Text &= "E’ possibile terminare l’elaborazione o continuare con i controlli." & vbNewLine
            .Text &= "L’esito sarà in ogni caso negativo e quindi non verrà generato il file da trasmettere." & vbNewLine
        End With
        Try
            ' A missing file skips the dialog: after the message the form is disposed and the
            ' caller still reads False.
            If System.IO.File.Exists(NomeFile) Then
                If VecchiaGestione Then
                    Me.CaricaListeDenLav_OLD(NomeFile)
                Else
                    Me.CaricaListeDenLav_NEW(NomeFile)
                End If
                Me.TextBox1.Visible = True
                Me.List.Visible = True
                Me.btnEsc.Visible = True


                ' A form that is already visible cannot be shown modally, so the modeless window
                ' opened at the start is hidden and reopened as a dialog.
                Me.Hide()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default


                Me.ShowDialog()
            Else
                MsgBox("File " + NomeFile + " non trovato")
                Me.Dispose()
            End If
        Catch ex As Exception

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERRORE, ex)

            ' Errors from either loader arrive here with the description set by Err.Raise. The
            ' window is reopened showing only that message and btnESC1, with btnContinua hidden so
            ' the result cannot become True.
            Me.Hide()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Me.pnlFineElab.Visible = True
            Me.lblMsgErr.Text = Err.Description
            Me.btnEsc.Visible = False
            Me.btnESC1.Visible = True
            Me.btnContinua.Visible = False
            Me.TextBox1.Visible = False
            Me.ShowDialog()
        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo"))
    End Sub
    ''' <summary>
    ''' Reads the older response format. Esito "2" adds one detailed row per error, and Esito "1"
    ''' replaces the columns with a single description column. Any other Esito leaves the items as
    ''' they were.
    ''' </summary>
    Private Function CaricaListeDenLav_OLD(NomeFile As String) As Boolean
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo: NomeFile={0}", NomeFile))
        ' The list is hidden while it is filled and shown again at the end, also when the response
        ' is Nothing.
        Me.List.Visible = False
        Try

            Dim oOracleTranslator As VerifierOracleTranslatorBase = VerifierOracleTranslatorBase.Create()
            Dim evarf As VerificaAnagraficaExINPDAPResult = oOracleTranslator.GetDMAResponse_OLD(NomeFile)
            If evarf IsNot Nothing Then
                ' Keeps the columns the list already has. Each row holds, in order,
                ' CFAzienda_DICH, PRGAZIENDA_DICH, CFAzienda_APP, PRGAZIENDA_APP, year-month, the
                ' date range and MotivoErrore.
                If evarf.Esito = "2" Then
                    Me.List.Items.Clear()
                    Me.List.ShowItemToolTips = True
                    Dim listItems As ListViewItem
                    For Each rigaerr As EsitoVerificaAnagraficaExINPDAPRigaErrore In evarf.RigaErrore
                        listItems = New ListViewItem(rigaerr.CFAzienda_DICH, 0)
                        listItems.SubItems.Add(rigaerr.PRGAZIENDA_DICH)
                        listItems.SubItems.Add(rigaerr.CFAzienda_APP)
                        listItems.SubItems.Add(rigaerr.PRGAZIENDA_APP)
                        ' Year and month are joined without padding, so month 3 gives a cell
                        ' ending in -3.
                        listItems.SubItems.Add(String.Format("{0}-{1}", rigaerr.Anno, rigaerr.Mese))
                        ' An unset date (Date.MinValue) becomes empty but the dash stays, so a row
                        ' with only an end date shows a cell that starts with the dash.
                        listItems.SubItems.Add(String.Format("{0}-{1}", IIf(rigaerr.DataInizio > Date.MinValue, rigaerr.DataInizio.ToString("dd-MM-yyyy"), ""), IIf(rigaerr.DataFine > Date.MinValue, rigaerr.DataFine.ToString("dd-MM-yyyy"), "")))
                        listItems.SubItems.Add(rigaerr.MotivoErrore)
                        ' With ShowItemToolTips on, hovering shows the full reason even when its
                        ' column is narrow.
                        listItems.ToolTipText = rigaerr.MotivoErrore
                        Me.List.Items.AddRange(New ListViewItem() {listItems})
                    Next rigaerr
                ElseIf evarf.Esito = "1" Then
                    ' The column set is replaced by one column, because these rows carry only the
                    ' reason.
                    Me.List.Columns.Clear()
                    Me.List.Columns.Add("Descrizione errore")
                    Me.List.Items.Clear()
                    Me.List.ShowItemToolTips = True
                    Dim listItems As ListViewItem
                    For Each rigaerr As EsitoVerificaAnagraficaExINPDAPRigaErrore In evarf.RigaErrore
                        listItems = New ListViewItem(rigaerr.MotivoErrore, 0)
                        listItems.ToolTipText = rigaerr.MotivoErrore
                        Me.List.Items.AddRange(New ListViewItem() {listItems})
                    Next rigaerr
                End If
                UIControlsHelper.ResizeColumns(Me.List)
            End If

            ' Width -2 makes WinForms size each column to its header, with the last one filling
            ' the remaining width. This replaces the widths set by ResizeColumns just before, and
            ' it also runs when the response is Nothing.
            For Each colheader As ColumnHeader In Me.List.Columns
                colheader.Width = -2
            Next
            Me.List.Visible = True
            Me.List.Refresh()
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERRORE, ex)
            ' Rethrown as a VB error with the same number and description, which Display's handler
            ' then shows in lblMsgErr.
            Err.Raise(Err.Number, , Err.Description)
        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo"))
    End Function
    ''' <summary>
    ''' Same steps as the older loader, but it reads a CCPubblicoResponse, whose dates may be
    ''' Nothing and whose Esito "1" errors are read in pairs.
    ''' </summary>
    Private Function CaricaListeDenLav_NEW(NomeFile As String) As Boolean
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo: NomeFile={0}", NomeFile))
        Me.List.Visible = False
        Try

            Dim oOracleTranslator As VerifierOracleTranslatorBase = VerifierOracleTranslatorBase.Create()
            Dim evarf As CCPubblicoResponse = oOracleTranslator.GetDMAResponse(NomeFile)
            If evarf IsNot Nothing Then
                If evarf.Esito = "2" Then
                    Me.List.Items.Clear()
                    Me.List.ShowItemToolTips = True
                    Dim listItems As ListViewItem
                    For Each rigaerr As CCRigaErrore In evarf.Errori
                        listItems = New ListViewItem(rigaerr.CFAzienda_DICH, 0)
                        listItems.SubItems.Add(rigaerr.PRGAZIENDA_DICH)
                        listItems.SubItems.Add(rigaerr.CFAzienda_APP)
                        listItems.SubItems.Add(rigaerr.PRGAZIENDA_APP)
                        listItems.SubItems.Add(String.Format("{0}-{1}", rigaerr.Anno, rigaerr.Mese))
                        Dim DataInizio As String
                        ' Nothing and Date.MinValue both give an empty part. CDate turns the value
                        ' into a Date so it can be formatted.
                        If rigaerr.DataInizio Is Nothing Then DataInizio = "" Else DataInizio = IIf(rigaerr.DataInizio > Date.MinValue, CDate(rigaerr.DataInizio).ToString("dd-MM-yyyy"), "")
                        Dim DataFine As String
                        If rigaerr.DataFine Is Nothing Then DataFine = "" Else DataFine = IIf(rigaerr.DataFine > Date.MinValue, CDate(rigaerr.DataFine).ToString("dd-MM-yyyy"), "")
                        listItems.SubItems.Add(String.Format("{0}-{1}", DataInizio, DataFine))

                        listItems.SubItems.Add(rigaerr.MotivoErrore)
                        listItems.ToolTipText = rigaerr.MotivoErrore
                        Me.List.Items.AddRange(New ListViewItem() {listItems})
                    Next rigaerr
                ElseIf evarf.Esito = "1" Then
                    Me.List.Columns.Clear()
                    Me.List.Columns.Add("Descrizione errore")
                    Me.List.Items.Clear()
                    Me.List.ShowItemToolTips = True
                    Dim listItems As ListViewItem
                    For I As Integer = 0 To evarf.Errori.Length - 1 Step 2
                        listItems = New ListViewItem(evarf.Errori(I).MotivoErrore, 0)
                        listItems.ToolTipText = evarf.Errori(I).MotivoErrore
                        Me.List.Items.AddRange(New ListViewItem() {listItems})
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERRORE, String.Format("{0}: {1}", evarf.Errori(I).MotivoErrore, If(I + 1 < evarf.Errori.Length, evarf.Errori(I + 1).MotivoErrore, "")))
                    Next
                End If
                UIControlsHelper.ResizeColumns(Me.List)
            End If

            For Each colheader As ColumnHeader In Me.List.Columns
                colheader.Width = -2
            Next
            Me.List.Visible = True
            Me.List.Refresh()
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERRORE, ex)
            Err.Raise(Err.Number, , Err.Description)
        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo"))
    End Function

    Public ReadOnly Property ContinuaElaborazione As Boolean
        Get
            Return m_bContinua
        End Get
    End Property

    ''' <summary>
    ''' Ends processing: the result is set False even if an earlier choice had made it True.
    ''' </summary>
    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        m_bContinua = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' The only place where the result becomes True.
    ''' </summary>
    Private Sub btnContinua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinua.Click
        m_bContinua = True
        Me.Close()
    End Sub

    Private Sub btnESC1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnESC1.Click
        ' Closing the form leaves m_bContinua as it is, so the result stays False.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Under Mono, ShowDialog disables a form whose window the Show in Display already made, so its
    ''' buttons would not answer: the modal window is enabled again as it appears.
    ''' </summary>
    Private Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible And Me.Modal Then Me.Enabled = True
    End Sub
End Class
End Namespace
