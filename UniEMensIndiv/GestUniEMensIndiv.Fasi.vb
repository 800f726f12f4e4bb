' Drives the progress window for checking an UniEMens or EMens payroll flow file. InitForm builds
' the form and decides from the run mode whether an output file is produced. Display checks the
' preconditions and then blocks in a modal dialog. Before the dialog opens, it loads the version
' data through ExtractFileIndexInfo. DisplayFase is the single place that repaints the step
' indicators (pre-processing, conformity validation, external services, extended checks,
' zipping/signing) for a given state. It reads shared fields such as m_MsgERR, m_Gravita,
' m_CreateOutputFile and ErrorHandler.Handler.RaisedError, which other code sets before calling
' it.
Imports PlainLogger

Partial Public Class GestUniEMensIndiv
    Inherits System.Windows.Forms.Form


#Region "---------------------- Properties ----------------------"

    ''' <summary>
    ''' Status suffixes are appended after the step label on screen, which is why each begins with a
    ''' space; DisplayFase picks one per phase and outcome.
    ''' </summary>
    Private msgValida_OK As String = " completata con successo."
    Private msgValida_KO As String = " non effettuata: presenti errori."
    ''' <summary>
    ''' Carries its own full sentence rather than a suffix, unlike the other messages in this
    ''' region.
    ''' </summary>
    Private msgValida_KO_VersioneDiProva As String = "Impossibile generare il file. Il file di input contiene la sezione ""<PosAgri>"" (Aziende del settore Agricolo)."
    Private msgPrelievo_OK As String = " effettuato con successo."
    Private msgPrelievo_KO As String = " non riuscito."
    Private msgPreleva_Si As String = " in corso..."
    Private msgPreleva_NO As String = " non necessario."
    Private msgControllo_OK As String = " esito positivo "
    Private msgControllo_KO As String = " presenti errori nel file."
    ''' <summary>
    ''' The two severity variants are chosen in DisplayFase from m_Gravita when the extended checks
    ''' end in state 3 or 4.
    ''' </summary>
    Private msgControllo_KOGRAV1 As String = " presenti possibili errori nel file."
    Private msgControllo_KOGRAV2 As String = " presenti errori nel file."
    Private msgControllo_Continua As String = " continua l'elaborazione dei dati esatti."
    Private msgZippatura_OK As String = " effettuate con successo."
    Private msgZippatura_NO As String = " non previste."
    Private msgZippatura_KO As String = " non riuscito."
    Private m_Height As Integer = 0
    Private m_Width As Integer = 0
    Private m_CCViewed As Boolean = False
#End Region

#Region "-------------------------- Methods ---------------------------------------"

    ''' <summary>
    ''' Private so that instances are created only through InitForm, which also sets the run mode
    ''' and the output flag.
    ''' </summary>
    Private Sub New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Factory for the form: it records the caller's index form in the shared IndexForm, then sets
    ''' the run mode on a new instance before anything is displayed.
    ''' </summary>
    Public Shared Function InitForm(modalitaEsecuzione As ModalitaEsecuzioneEnum, ByRef idxForm As Index) As GestUniEMensIndiv

        IndexForm = idxForm
        Dim res As New GestUniEMensIndiv
        res.ModalitaEsecuzione = modalitaEsecuzione
        ' The output file is produced only in Validazione mode; every other mode runs the checks
        ' without writing output, and DisplayFase then skips the zipping step.
        res.m_CreateOutputFile = modalitaEsecuzione = ModalitaEsecuzioneEnum.Validazione
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Info, "Il file di output " + IIf(res.m_CreateOutputFile, "", "NON ") + "verrà creato")

        Return res
    End Function

    ''' <summary>
    ''' Reads the version information from the index XML file, choosing the EMens file or the
    ''' UniEMens one according to m_IsEMens. It fills m_VersCtrl, m_VersProt and m_VersSoftware.
    ''' Display calls it only after confirming the chosen file exists, because XPathDocument throws
    ''' when the file is missing.
    ''' </summary>
    Private Sub ExtractFileIndexInfo()

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Info, "Inizio metodo")

        Dim strExtractor As New System.Xml.XPath.XPathDocument(If(m_IsEMens, FilesManager.File_IndexEMensPath, FilesManager.File_IndexPath))

        Dim objNavigator As System.Xml.XPath.XPathNavigator = strExtractor.CreateNavigator()
        ' Starting from the document root, "*" matches the root element and "//Versione" matches
        ' any Versione element below it at any depth.
        Dim objExpression As System.Xml.XPath.XPathExpression = objNavigator.Compile("*//Versione")
        Dim objNodeIterator As System.Xml.XPath.XPathNodeIterator = objNavigator.Select(objExpression)

        Dim strTemp As String

        ' When several Versione elements exist, each one is visited in turn and a later match
        ' overwrites the values stored by an earlier one.
        If objNodeIterator.Count > 0 Then
            Do While objNodeIterator.MoveNext
                Dim objResult As System.Xml.XPath.XPathNavigator = objNodeIterator.Current
                ' Steps into the element's children: VersCtrl is expected as the first child,
                ' while VersProt and VersSFTW are found by scanning the following siblings.
                objResult.MoveToFirstChild()
                strTemp = objResult.Name
                If strTemp = "VersCtrl" Then
                    ' The stored value is read through the iterator's Current navigator rather
                    ' than through objResult.
                    m_VersCtrl = objNodeIterator.Current.Value
                End If
                ' MoveToNext walks the remaining siblings one by one and returns False after the
                ' last one, which ends the inner loop.
                Do While objResult.MoveToNext
                    strTemp = objResult.Name
                    If strTemp = "VersProt" Then
                        m_VersProt = objNodeIterator.Current.Value
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Info, String.Format("VersProt Log: m_VersProt=""{0}""", m_VersProt))
                    End If
                    If strTemp = "VersSFTW" Then
                        m_VersSoftware = objNodeIterator.Current.Value
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Info, String.Format("VersSFTW Log: m_VersSoftware=""{0}""", m_VersSoftware))
                    End If
                Loop
                objResult = Nothing
            Loop

        End If
        ' Only a warning is logged here; Display is the code that refuses to go on when VersProt
        ' or VersCtrl is empty.
        If String.IsNullOrEmpty(m_VersProt) Then
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Warn, "VersProt Log: m_VersProt=""<null>""!")

        End If
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Info, "Fine metodo")
    End Sub

    ''' <summary>
    ''' Entry point that runs the pre-processing step and then shows the window modally. It takes
    ''' the input file path, checks that the index file exists and that its versions were read, and
    ''' checks that the input file exists. It then marks phase 0 as passed or failed and blocks in
    ''' ShowDialog until the user closes the window.
    ''' </summary>
    Function Display(nomeFileUNIEMens As String, Optional mform As Object = Nothing) As Boolean

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Info, String.Format("Inizio metodo (nomeFileUNIEMens={0}", nomeFileUNIEMens))

        ' Stored in FilesManager so that DisplayFase and the later phases can read the chosen file
        ' path from there.
        FilesManager.File_UNIEMENSInputFilePath = nomeFileUNIEMens

        ' The panel is usable only when an output file will be generated, which means Validazione
        ' mode.
        Panel11.Enabled = m_CreateOutputFile

        ' Reset at the start of each run, because DisplayFase reads this flag to decide which
        ' retry and detail buttons to show.
        ErrorHandler.Handler.RaisedError = False
        Dim messaggio As String, esito As Boolean
        Try

            ' mform is late-bound (Object). When it is given, this form inherits its FormParent
            ' and the calling form is hidden while this one runs.
            If mform IsNot Nothing Then
                m_Parent = mform.FormParent
                mform.visible = False
            End If
            ' Shows the pre-processing step as started before any file check, so the user sees
            ' progress even if the checks fail.
            DisplayFase(FaseEsecutivaEnum.Phase0_PreElaborazione, FasesEsecutiveStateEnum.Started)

            If Not m_IsEMens Then
                If Not System.IO.File.Exists(FilesManager.File_IndexPath) Then
                    messaggio = "File: " & FilesManager.File_IndexPath & " non trovato"
                    esito = False
                Else
                    esito = True
                End If
            Else
                If Not System.IO.File.Exists(FilesManager.File_IndexEMensPath) Then
                    messaggio = "File: " & FilesManager.File_IndexEMensPath & " non trovato"
                    esito = False
                Else
                    esito = True
                End If
            End If

            ' Reading the versions is attempted only when the index file exists; otherwise the
            ' version fields stay as they were and the next check fails.
            If esito Then
                ExtractFileIndexInfo()
            End If

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Info, String.Format("VersProt Log: m_VersProt=""{0}""", m_VersProt))

            ' Both versions must be non-empty to continue. For example, an index file with
            ' VersCtrl but no VersProt element leaves m_VersProt empty and sets esito to False
            ' here.
            If m_VersCtrl <> "" And m_VersProt <> "" Then
                esito = True
            Else
                esito = False
                messaggio = "Non è possibile procedere alla verifica della versione"
            End If

            If esito Then
                esito = System.IO.File.Exists(FilesManager.File_UNIEMENSInputFilePath)
            Else
                messaggio = "File: " & FilesManager.File_UNIEMENSInputFilePath & " non trovato"
            End If

            ' Working files are cleared on every run, whatever the outcome of the checks above.
            FilesManager.ClearWorkingFiles()

            If esito Then
                DisplayFase(FaseEsecutivaEnum.Phase0_PreElaborazione, FasesEsecutiveStateEnum.Passed)
            Else
                DisplayFase(FaseEsecutivaEnum.Phase0_PreElaborazione, FasesEsecutiveStateEnum.Failed)

            End If
            ' ShowDialog blocks until the window closes; the later phases are driven from inside
            ' the dialog, not from this method.
            Me.ShowDialog()

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Error, ex)
            ' Records that the failure came from Display itself, so other code in the form can
            ' react to it.
            m_bDaErroreDisplay = True
            ' If an error message was already set by earlier code, it is only shown in the status
            ' label. Otherwise the exception text becomes the message, phase 0 is marked failed
            ' and the dialog is opened.
            If m_MsgERR <> "" Then

                lblMSG.Text = m_MsgERR
            Else

                m_MsgERR = Err.Description
                DisplayFase(FaseEsecutivaEnum.Phase0_PreElaborazione, FasesEsecutiveStateEnum.Failed)
                ' ShowDialog throws if the form is already visible, so the form is hidden first in
                ' case the failure happened after it was shown.
                Me.Visible = False

                Me.ShowDialog()

            End If
        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Info, "Inizio metodo")

    End Function

    ''' <summary>
    ''' Shortens a string so it fits the given pixel width with the given font. With the
    ''' ModifyString flag, TextRenderer.MeasureText rewrites the passed string in place, inserting
    ''' an ellipsis. String.Copy gives it a separate instance so the caller's string is not altered.
    ''' The returned value is that rewritten copy.
    ''' </summary>
    Private Function CompactString(ByVal MyString As String, ByVal Width As Integer, ByVal Font As System.Drawing.Font, ByVal FormatFlags As TextFormatFlags) As String
        CompactString = String.Copy(MyString)
        TextRenderer.MeasureText(CompactString, Font, New System.Drawing.Size(Width, 0), FormatFlags Or TextFormatFlags.ModifyString)
    End Function

    ''' <summary>
    ''' Repaints the step indicators for one phase and one state number, for example: in progress,
    ''' passed, failed or suspended. It first hides every status picture and resets the heading
    ''' labels, then shows only the picture and text for the requested case. Green (0,104,83) marks
    ''' success and red (230,0,0) marks failure. Exceptions are logged and forwarded to
    ''' ErrorHandler, and the method still returns True. The Phase4 early exit returns False
    ''' instead.
    ''' </summary>
    Private Function DisplayFase(ByVal FaseEsecutiva As FaseEsecutivaEnum, ByVal Stato As Short) As Boolean

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Info, String.Format("Inizio metodo (FaseEsecutiva={0}, Stato={1})", FaseEsecutiva, Stato))
        Try

            ' Hides all status pictures so that exactly one picture from the current case stays
            ' visible after this call.
            NascondiPic()
            If IsEMens Then
                lblProva.Text = "PROVA DI VALIDAZIONE FLUSSO EMENS"
            Else
                lblProva.Text = "PROVA DI VALIDAZIONE FLUSSO UNIEMENS"
            End If

            ' The "PROVA" banner shows only in Prova mode; the title text itself depends only on
            ' whether the flow is EMens.
            lblProva.Visible = ModalitaEsecuzione = ModalitaEsecuzioneEnum.Prova
            ' The rich-text step list comes from resources. There are four variants: EMens or
            ' UniEMens, each with or without an output file.
            If IsEMens Then
                If Not m_CreateOutputFile Then
                    lbl_F2.Rtf = My.Resources.Label_ProvaEMens
                Else
                    lbl_F2.Rtf = My.Resources.Label_EMens
                End If
            Else
                If Not m_CreateOutputFile Then
                    lbl_F2.Rtf = My.Resources.Label_ProvaUniEMens
                Else
                    lbl_F2.Rtf = My.Resources.Label_UniEMens
                End If
            End If

            ' Stato is compared against raw numbers. 0, 1 and 2 are handled in every phase, while
            ' 3, 4 and 5 occur only in the extended checks, and 3 also in the zipping phase.
            Select Case FaseEsecutiva

                Case FaseEsecutivaEnum.Phase0_PreElaborazione
                    ' Shows only the file name, shortened with an ellipsis to the label width. The
                    ' tooltip on the next lines carries the full path.
                    lblScelta.Text = CompactString(System.IO.Path.GetFileName(FilesManager.File_UNIEMENSInputFilePath), lblScelta.Width, lblScelta.Font, TextFormatFlags.WordEllipsis)

                    Dim toolTipScelta As New Windows.Forms.ToolTip
                    toolTipScelta.SetToolTip(lblScelta, FilesManager.File_UNIEMENSInputFilePath)
                    Select Case Stato

                        Case 0
                            lblValida.Visible = True
                            picPrima.Visible = True
                            ' The in-progress states call ImpostaPausa1, which also pumps the
                            ' message queue. The final states call ImpostaPausa, which only
                            ' repaints.
                            ImpostaPausa1()

                        Case 1
                            lblScelta.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont3 As New Drawing.Font(lblScelta.Font, FontStyle.Bold)
                            lblScelta.Font = fntNewFont3

                            picPrima.Visible = True

                            ImpostaPausa()

                        Case 2
                            lbl_F2.ForeColor = Color.FromArgb(230, 0, 0)
                            lblMSG.ForeColor = Color.FromArgb(230, 0, 0)
                            btnOK.Visible = False
                            btnContinua.Enabled = True
                            ' A message set earlier in m_MsgERR replaces the generic error text.
                            ' The same rule is repeated in every failure state below.
                            If m_MsgERR = "" Then
                                lblMSG.Text = "Elaborazione terminata per presenza errori "
                            Else
                                lblMSG.Text = m_MsgERR
                            End If
                            picPrima.Visible = True

                    End Select
                Case FaseEsecutivaEnum.Phase1_ValidazioneDiConformita
                    lbl_V.Text = "Validazione di conformità:"
                    Select Case Stato
                        Case 0
                            picValidTest.Visible = True
                            lblValida.Text = " in corso..."
                            ImpostaPausa1()


                        Case 1
                            picValidOK.Visible = True
                            lblValida.Text = msgValida_OK
                            lblValida.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont1 As New Drawing.Font(lblValida.Font, FontStyle.Bold)
                            lblValida.Font = fntNewFont1

                            lbl_V.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont2 As New Drawing.Font(lbl_V.Font, FontStyle.Bold)
                            lbl_V.Font = fntNewFont2

                            ImpostaPausa()

                        Case 2
                            ' Both branches show the failure the same way. They differ only in
                            ' whether btn_V is offered, and it is hidden when the error was raised
                            ' through ErrorHandler rather than found as a validation error.
                            If ErrorHandler.Handler.RaisedError Then
                                btn_V.Visible = False
                                picValidNo.Visible = True
                                lblValida.Text = msgValida_KO
                                lblValida.ForeColor = Color.FromArgb(230, 0, 0)
                                Dim fntNewFont1 As New Drawing.Font(lblValida.Font, FontStyle.Bold)
                                lblValida.Font = fntNewFont1

                                lbl_V.ForeColor = Color.FromArgb(230, 0, 0)
                                Dim fntNewFont2 As New Drawing.Font(lbl_V.Font, FontStyle.Bold)
                                lbl_V.Font = fntNewFont2

                                lblMSG.ForeColor = Color.FromArgb(230, 0, 0)
                                If m_MsgERR = "" Then
                                    lblMSG.Text = "Elaborazione terminata per presenza errori "

                                Else
                                    lblMSG.Text = m_MsgERR


                                End If
                                btnContinua.Enabled = True

                            Else
                                btn_V.Visible = True
                                picValidNo.Visible = True
                                lblValida.Text = msgValida_KO
                                lblValida.ForeColor = Color.FromArgb(230, 0, 0)
                                Dim fntNewFont1 As New Drawing.Font(lblValida.Font, FontStyle.Bold)
                                lblValida.Font = fntNewFont1

                                lbl_V.ForeColor = Color.FromArgb(230, 0, 0)
                                Dim fntNewFont2 As New Drawing.Font(lbl_V.Font, FontStyle.Bold)
                                lbl_V.Font = fntNewFont2

                                lblMSG.ForeColor = Color.FromArgb(230, 0, 0)
                                If m_MsgERR = "" Then
                                    lblMSG.Text = "Elaborazione terminata per presenza errori "

                                Else
                                    lblMSG.Text = m_MsgERR

                                End If
                                btnContinua.Enabled = True

                            End If
                    End Select
                Case FaseEsecutivaEnum.Phase2_ServiziEsterni
                    Select Case Stato

                        Case 0
                            picCarConTest.Visible = True
                            lblPrelievo.Text = " in corso..."
                            ImpostaPausa1()

                        Case 1
                            picCarConOK.Visible = True
                            ' Tells apart "fetched successfully" from "not needed", depending on
                            ' whether data had to be fetched in this run.
                            If m_bCCDaPrelevare Then
                                lblPrelievo.Text = msgPrelievo_OK
                            Else
                                lblPrelievo.Text = msgPreleva_NO
                            End If
                            lblPrelievo.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont5 As New Drawing.Font(lblPrelievo.Font, FontStyle.Bold)
                            lblPrelievo.Font = fntNewFont5

                            lbl_P.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont6 As New Drawing.Font(lbl_P.Font, FontStyle.Bold)
                            lbl_P.Font = fntNewFont6

                            ImpostaPausa()

                        Case 2
                            Cursor.Current = Cursors.Default
                            picCarConNo.Visible = True
                            lblPrelievo.Text = msgPrelievo_KO
                            lblPrelievo.ForeColor = Color.FromArgb(230, 0, 0)
                            Dim fntNewFont5 As New Drawing.Font(lblPrelievo.Font, FontStyle.Bold)
                            lblPrelievo.Font = fntNewFont5

                            lbl_P.ForeColor = Color.FromArgb(230, 0, 0)
                            Dim fntNewFont6 As New Drawing.Font(lbl_P.Font, FontStyle.Bold)
                            lbl_P.Font = fntNewFont6

                            lblMSG.ForeColor = Color.FromArgb(230, 0, 0)
                            If m_MsgERR = "" Then
                                lblMSG.Text = "Elaborazione terminata per presenza errori "
                            Else
                                lblMSG.Text = m_MsgERR
                            End If
                            ' The btn_CC button is hidden when the failure came through
                            ' ErrorHandler and shown otherwise.
                            If ErrorHandler.Handler.RaisedError Then
                                btn_CC.Visible = False
                            Else
                                btn_CC.Visible = True
                            End If
                            btnContinua.Enabled = True


                    End Select

                Case FaseEsecutivaEnum.Phase3_ControlliEstesi
                    lbl_C.Text = "Controlli estesi:"
                    Select Case Stato

                        Case 0
                            picConEstTest.Visible = True
                            lblControllo.Text = " in corso..."
                            ImpostaPausa1()


                        Case 1
                            picConEstOK.Visible = True
                            lblControllo.Text = msgControllo_OK
                            lblControllo.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont7 As New Drawing.Font(lblControllo.Font, FontStyle.Bold)
                            lblControllo.Font = fntNewFont7

                            lbl_C.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont8 As New Drawing.Font(lbl_C.Font, FontStyle.Bold)
                            lbl_C.Font = fntNewFont8

                            ImpostaPausa()

                        Case 2
                            ' btn_ctrl is shown only when no error was raised through
                            ' ErrorHandler, the same rule as btn_V and btn_CC.
                            If ErrorHandler.Handler.RaisedError Then
                                btn_ctrl.Visible = False
                            Else
                                btn_ctrl.Visible = True
                            End If
                            picConEstNo.Visible = True
                            lblControllo.Text = msgControllo_KO
                            lblControllo.ForeColor = Color.FromArgb(230, 0, 0)
                            Dim fntNewFont7a As New Drawing.Font(lblControllo.Font, FontStyle.Bold)
                            lblControllo.Font = fntNewFont7a

                            lbl_C.ForeColor = Color.FromArgb(230, 0, 0)
                            Dim fntNewFont8a As New Drawing.Font(lbl_C.Font, FontStyle.Bold)
                            lbl_C.Font = fntNewFont8a

                            lblMSG.ForeColor = Color.FromArgb(230, 0, 0)
                            If m_MsgERR = "" Then
                                lblMSG.Text = "Elaborazione terminata per presenza errori "
                            Else
                                lblMSG.Text = m_MsgERR
                            End If

                            btnContinua.Enabled = True


                        ' States 3 and 4 suspend the run instead of ending it. m_Gravita picks the
                        ' wording and the buttons. With 1 (possible errors) or 2 (forceable
                        ' errors), btn_ctrl1 and a disabled btn_Gest1 are shown. Any other value
                        ' shows only btn_ctrl with the plain error text.
                        Case 3, 4
                            picConEstNo.Visible = True
                            lblControllo.Text = msgControllo_KO
                            lblControllo.ForeColor = Color.FromArgb(230, 0, 0)
                            Dim fntNewFont7a As New Drawing.Font(lblControllo.Font, FontStyle.Bold)
                            lblControllo.Font = fntNewFont7a

                            lbl_C.ForeColor = Color.FromArgb(230, 0, 0)
                            Dim fntNewFont8a As New Drawing.Font(lbl_C.Font, FontStyle.Bold)
                            lbl_C.Font = fntNewFont8a

                            lblMSG.ForeColor = Color.FromArgb(230, 0, 0)
                            If m_Gravita = 1 Then
                                btn_ctrl1.Visible = True
                                btn_Gest1.Visible = True
                                btn_Gest1.Enabled = False
                                btn_ctrl.Visible = False
                                lblMSG.Text = "Elaborazione sospesa per presenza  possibili errori "
                                lblControllo.Text = msgControllo_KOGRAV1


                            ElseIf m_Gravita = 2 Then
                                btn_ctrl1.Visible = True
                                btn_Gest1.Visible = True
                                btn_Gest1.Enabled = False
                                btn_ctrl.Visible = False
                                lblMSG.Text = "Elaborazione sospesa per presenza errori forzabili"
                                lblControllo.Text = msgControllo_KOGRAV2

                            Else
                                btn_ctrl.Visible = True
                                btn_ctrl1.Visible = False
                                btn_Gest1.Visible = False
                                lblMSG.Text = "Elaborazione sospesa per presenza errori "
                                lblControllo.Text = msgControllo_KO

                            End If
                            btnContinua.Enabled = True
                        ' State 5 resumes after a suspension: the step turns green and the
                        ' suspension buttons and message are cleared so that processing can
                        ' continue with the correct records.
                        Case 5
                            picConEstOK.Visible = True
                            lblControllo.Text = msgControllo_Continua
                            btnContinua.Enabled = True
                            btn_ctrl.Visible = False
                            btn_ctrl1.Visible = False
                            btn_Gest1.Visible = False
                            lblMSG.Text = ""
                            lblControllo.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont7 As New Drawing.Font(lblControllo.Font, FontStyle.Bold)
                            lblControllo.Font = fntNewFont7

                            lbl_C.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont8 As New Drawing.Font(lbl_C.Font, FontStyle.Bold)
                            lbl_C.Font = fntNewFont8
                    End Select
                Case FaseEsecutivaEnum.Phase4_ZippaturaCrittografiaFirma
                    ' Without an output file there is nothing to zip or sign, so whatever Stato is
                    ' passed, the run is reported as validated. Exit Function then returns False
                    ' and skips the final Refresh and log line.
                    If Not m_CreateOutputFile Then
                        lblMSG.ForeColor = Color.FromArgb(0, 104, 83)
                        lblMSG.Text = "Validazione file completata con successo "
                        btnContinua.Enabled = True
                        lblZippatura.Text = msgZippatura_NO
                        Exit Function
                    End If

                    lbl_Z.Text = "Zippatura, crittografia e firma digitale:"
                    Select Case Stato

                        Case 0
                            picCriptTest.Visible = True
                            lblZippatura.Text = " in corso..."
                            ' m_CreateOutputFile is always True at this point because of the early
                            ' exit above, so the pause always runs.
                            If m_CreateOutputFile Then
                                ImpostaPausa1()
                            End If


                        Case 1
                            picCriptOK.Visible = True
                            If m_CreateOutputFile Then
                                ImpostaPausa()
                            End If
                            Me.Refresh()
                            lblZippatura.Text = msgZippatura_OK
                            lblZippatura.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont9 As New Drawing.Font(lblZippatura.Font, FontStyle.Bold)
                            lblZippatura.Font = fntNewFont9

                            lbl_Z.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont10 As New Drawing.Font(lbl_Z.Font, FontStyle.Bold)
                            lbl_Z.Font = fntNewFont10

                            lblMSG.ForeColor = Color.FromArgb(0, 104, 83)
                            lblMSG.Text = "Elaborazione terminata con successo " & vbCrLf
                            ' Clears the saved-file path so that a path from an earlier run is not
                            ' taken as already saved.
                            FilesManager.File_SavedFilePath = String.Empty
                            lbl_Trasm.Text = "  Fare click sul bottone ""Salva File..."" per produrre il file UniEM " & vbCrLf
                            ' Shows the folder of the backup copy, taken from File_BackupPath with
                            ' its file name stripped.
                            lbl_Trasm.Text += "  Il file è già salvato in:      " & System.IO.Path.GetDirectoryName(FilesManager.File_BackupPath) & vbCrLf

                            lbl_Trasm.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont16 As New Drawing.Font(lbl_Trasm.Font, FontStyle.Bold)
                            lbl_Trasm.Font = fntNewFont16
                            ' Reveals the save panel and the zip/XML buttons, which appear only in
                            ' this success state.
                            pnlTrasm.Visible = True
                            btn_ZipOK.Visible = True
                            btn_XMl.Visible = True
                            btnContinua.Enabled = True


                        Case 2
                            picCriptNO.Visible = True
                            If m_CreateOutputFile Then
                                ImpostaPausa()
                            End If
                            Me.Refresh()
                            lblZippatura.Text = msgZippatura_KO

                            lblZippatura.ForeColor = Color.FromArgb(230, 0, 0)
                            Dim fntNewFont9 As New Drawing.Font(lblZippatura.Font, FontStyle.Bold)
                            lblZippatura.Font = fntNewFont9

                            lbl_Z.ForeColor = Color.FromArgb(230, 0, 0)
                            Dim fntNewFont10 As New Drawing.Font(lbl_Z.Font, FontStyle.Bold)
                            lbl_Z.Font = fntNewFont10

                            lblMSG.ForeColor = Color.FromArgb(230, 0, 0)
                            If m_MsgERR = "" Then
                                lblMSG.Text = "Elaborazione terminata per presenza errori "
                            Else
                                lblMSG.Text = m_MsgERR
                            End If
                            btnContinua.Enabled = True

                        ' State 3 means zipping was not needed. It is reported in green with the
                        ' validation-success message rather than as a failure.
                        Case 3
                            picCriptOK.Visible = True
                            Me.Refresh()
                            lblZippatura.Text = msgZippatura_NO

                            lblZippatura.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont9 As New Drawing.Font(lblZippatura.Font, FontStyle.Bold)
                            lblZippatura.Font = fntNewFont9

                            lbl_Z.ForeColor = Color.FromArgb(0, 104, 83)
                            Dim fntNewFont10 As New Drawing.Font(lbl_Z.Font, FontStyle.Bold)
                            lbl_Z.Font = fntNewFont10
                            lblMSG.ForeColor = Color.FromArgb(0, 104, 83)
                            lblMSG.Text = "Validazione file completata con successo  " & vbCrLf
                            btnContinua.Enabled = True


                    End Select
            End Select
            Me.Refresh()

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Error, ex)
            ' Forwards the exception to the shared handler and prefixes its source with this
            ' method's name, so the failing layer can be identified.
            ErrorHandler.Handler.Raise(True, Err.Number, "DisplayFase-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.Info, "Fine metodo")
        Return True
    End Function

    ''' <summary>
    ''' Hides every status picture across all phases, including the file-name picture. DisplayFase
    ''' calls it first so that only the picture for the current state is shown.
    ''' </summary>
    Private Sub NascondiPic()

        PicNomeFile.Visible = False
        picValidTest.Visible = False
        picValidOK.Visible = False
        picValidNo.Visible = False
        picCarConTest.Visible = False
        picCarConOK.Visible = False
        picCarConNo.Visible = False
        picConEstTest.Visible = False
        picConEstOK.Visible = False
        picConEstNo.Visible = False
        picCriptTest.Visible = False
        picCriptOK.Visible = False
        picCriptNO.Visible = False
    End Sub

    ''' <summary>
    ''' Delays by repainting the form repeatedly. i grows by 2 per pass, so the loop runs 151 times
    ''' (i = 302 ends it). It returns no value of its own.
    ''' </summary>
    Private Function ImpostaPausa() As Boolean
        Dim i As Integer = 0
        Do
            i = i + 1
            Me.Refresh()
            i = i + 1
        Loop Until i > 300

    End Function
    ''' <summary>
    ''' Shorter repaint delay: at 2 per pass it runs 86 times (i = 172 ends it). DoEvents then
    ''' processes pending messages, so the window stays responsive while a step is marked in
    ''' progress.
    ''' </summary>
    Private Function ImpostaPausa1() As Boolean
        Dim i As Integer = 0
        Do
            i = i + 1
            Me.Refresh()
            i = i + 1
        Loop Until i > 170
        Application.DoEvents()
    End Function
#End Region

End Class
