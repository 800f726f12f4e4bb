' Runs the start window that checks a UniEMens individual XML file. On load it turns on logging
' and labels the version, and may replay a saved run from restart.dat. Elaborazione initialises
' the environment through GestAmbiente, which reads the released version into
' FilesManager.Versione_Software, and opens the choice panel only when that version equals the
' configured one. OK checks the chosen file, and ScegliTipoElaborazione validates it and opens
' GestUniEMensIndiv in VALIDAZIONE or PROVA mode while this form is hidden. State is shared
' through m_bComponentiInizializzati, m_NomeFile and the FilesManager fields.
Imports UniEMensIndiv.CustomComponents

Imports System.Xml
Imports System.Xml.Serialization

Imports System.IO

Imports System.Xml.Schema

Imports Microsoft.VisualBasic.FileIO

Imports System.ServiceModel
Imports System.Net.Security

Imports PXSR.PerkData

Public Class Index
    ''' <summary>
    ''' Set by GestAmbiente initialisation or taken back from the Utility window; while True,
    ''' Elaborazione skips initialisation unless the day key has changed.
    ''' </summary>
    Private m_bComponentiInizializzati As Boolean = False
    ''' <summary>
    ''' Read once when the form is built; compared with the released version that initialisation
    ''' stores.
    ''' </summary>
    Private m_vers As String = EnvironmentManager.GetConfiguredVersion()
    ''' <summary>
    ''' Set only in btnOK_Click after the file is found to exist; ScegliTipoElaborazione reads it.
    ''' </summary>
    Private m_NomeFile As String

    Private m_Height As Int32 = 0
    Private m_Width As Int32 = 0
    Private m_Data As String = ""

    ''' <summary>
    ''' Plain string equality with no parsing, so both an older and a newer configured version count
    ''' as a mismatch and block processing.
    ''' </summary>
    Private Function CheckLastVersion(ByVal configuredVersion As String, ByVal releasedVersion As String) As Boolean
        Return (configuredVersion = releasedVersion)
    End Function

    Private Sub Index_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A logging start-up failure is caught and only shown as a warning, so the form still
        ' loads.
        Try
            PlainLogger.PlainLogger.Enabled = True
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Inizio esecuzione applicazione versione " & m_vers)
        Catch ex As Exception
            MessageBox.Show("Attenzione: non è stato possibile avviare correttamente il sottosistema di log." & vbCrLf &
                            "L'applicazione funzionerà correttamente, ma non saranno registrate informazioni relative ad evenuali errori durante l'esecuzione." & vbCrLf &
                            "Si consiglia di contattare il supporto informatico riportando le seguenti informazioni:" & vbCrLf & ex.Message, "Avvio dell'applicazione", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        ' The configured version "1.0.1" is labelled as 1.0; any other value is shown as it is.
        If m_vers = "1.0.1" Then
            lblVers.Text = "Software di Controllo Versione 1.0"
        Else
            lblVers.Text = "Software di Controllo Versione " & m_vers
        End If
        lblVers.TextAlign = ContentAlignment.BottomCenter

        ' Date key with no zero padding: 5 March 2024 gives "202435". It is compared in
        ' btnElabora_Click to decide whether the environment must be initialised again.
        m_Data = Now.Year & Now.Month & Now.Day
        ' restart.dat is looked up by relative path, so in the current working directory. Its
        ' isTestRun node must hold an integer, and 1 means a test run.
        If System.IO.File.Exists("restart.dat") Then
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "***RESTART*** Trovate informazioni di restart: si procede al riavvio dell'applicazione secondo tali dati")
            Dim restartDoc As New XmlDocument()
            restartDoc.Load("restart.dat")

            FilesManager.File_UNIEMENSInputFilePath = restartDoc.SelectSingleNode("/restartdata/userFileName").InnerText
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, $"***RESTART***  - File di input: {FilesManager.File_UNIEMENSInputFilePath}")
            FilesManager.IsTestRun = (1 = Convert.ToInt32(restartDoc.SelectSingleNode("/restartdata/isTestRun").InnerText))
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, $"***RESTART***  - Esecuzione di prova: {IIf(FilesManager.IsTestRun, "SI", "NO")}")
            restartDoc = Nothing
            ' The file is deleted before the replay starts, so the replay is not triggered again
            ' on the next start.
            File.Delete("restart.dat")

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "***RESTART*** Informazioni di restart eliminate correttamente")
            ' Runs initialisation and the version check as a click would. The text box and radio
            ' buttons are filled in afterwards because btnOK_Click and ScegliTipoElaborazione read
            ' the file name and mode from them, not from FilesManager.
            btnElabora_Click(btnElabora, EventArgs.Empty)
            txtNomeFile.Text = FilesManager.File_UNIEMENSInputFilePath
            If (FilesManager.IsTestRun) Then
                rdbCreateFile_no.Checked = True
            Else
                rdbCreateFile_yes.Checked = True
            End If
            ' As after a click on Elaborazione, the run goes on only when the version check let
            ' the choice panel open.
            If m_bComponentiInizializzati AndAlso CheckLastVersion(m_vers, FilesManager.Versione_Software) Then
                btnOK_Click(btnOK, EventArgs.Empty)
            End If

        End If

    End Sub
    Private Sub btn_util_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_util.Click
        Dim objUtility As Utility
        Dim strTemp As String = ""

        ' The main buttons and the form stay hidden while the Utility window is displayed, and are
        ' shown again afterwards.
        btnElabora.Visible = False
        btn_util.Visible = False
        btnEsc.Visible = False

        objUtility = New Utility

        Me.Visible = False


        objUtility.Display(m_bComponentiInizializzati)

        If Not objUtility Is Nothing Then
            ' The Utility window can change the initialisation state, so the flag is taken back
            ' from it before disposal.
            m_bComponentiInizializzati = objUtility.ComponentiInizializzati
            objUtility.Dispose()
        End If

        btnElabora.Visible = True
        btn_util.Visible = True
        btnEsc.Visible = True

        Me.Visible = True
    End Sub

    Private Sub btnElabora_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnElabora.Click
        Dim objAmbiente As GestAmbiente
        Dim strTemp As String = ""

        ' The buttons come back only on an initialisation failure, after a run, or on cancelling
        ' the choice. On a version mismatch only Esc is shown again.
        btnElabora.Visible = False
        btn_util.Visible = False
        btnEsc.Visible = False
        lblMsgErr.Text = ""
        pnlFineElab.Visible = False

        ' Initialisation also sets FilesManager.Versione_Software, which the version check below
        ' reads.
        If Not m_bComponentiInizializzati Then
            objAmbiente = New GestAmbiente
            objAmbiente.Init(Me)
            m_bComponentiInizializzati = objAmbiente.ComponentiInizializzati
            ' The released version is copied on every initialisation so the check below uses the
            ' latest value.
            FilesManager.Versione_Software = objAmbiente.VersSFTW
            objAmbiente.Dispose()

        Else
            ' m_Data is set only in Index_Load, so after the day changes every later click
            ' initialises again.
            strTemp = Now.Year & Now.Month & Now.Day
            If m_Data <> strTemp Then


                objAmbiente = New GestAmbiente
                objAmbiente.Init(Me)
                m_bComponentiInizializzati = objAmbiente.ComponentiInizializzati
                FilesManager.Versione_Software = objAmbiente.VersSFTW
                objAmbiente.Dispose()

            End If
        End If

        ' There are three outcomes: initialised with a matching version opens the choice panel,
        ' initialised with a mismatch shows the version message, and failure restores the main
        ' buttons.
        If m_bComponentiInizializzati Then

            If (CheckLastVersion(m_vers, FilesManager.Versione_Software)) Then
                pnlScelta.Visible = True
                lblScelta.Visible = True
            Else
                lblMsgVers.Visible = True
                btnEsc.Visible = True
            End If
        Else
            btnElabora.Visible = True
            btn_util.Visible = True
            btnEsc.Visible = True
            Me.Refresh()
        End If
    End Sub


    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        ' End stops the whole process after the form is disposed.
        Me.Dispose()
        End
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim fileOk As Boolean = False
        Try
            ' A blank or whitespace-only name and a missing file each show a message and return
            ' early, which leaves the choice panel open for another attempt.
            If Trim(txtNomeFile.Text) <> "" Then
                If System.IO.File.Exists(txtNomeFile.Text) Then
                    m_NomeFile = txtNomeFile.Text
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "File selezionato per l'elaborazione: " & m_NomeFile)
                    fileOk = True
                Else
                    MsgBox("File non trovato ", MsgBoxStyle.Critical)
                    Exit Sub
                End If
            Else
                MsgBox("Scegliere il file da elaborare ", MsgBoxStyle.Critical)
                Exit Sub
            End If

            If fileOk Then
                ScegliTipoElaborazione()
            End If
        Catch ex As Exception
            MsgBox(Err.Description, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub cmdSfoglia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSfoglia.Click
        lblMsgErr.Text = ""
        pnlFineElab.Visible = False
        ' CheckFileExists makes the dialog refuse names that do not exist on disk.
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ValidateNames = True
        OpenFileDialog1.Title = "Apertura file UniEmens Individuale da elaborare "
        Try
            ' GetDirectoryName can throw on an invalid path in the text box; the empty Catch then
            ' keeps the dialog's default directory.
            OpenFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(txtNomeFile.Text)
        Catch
        End Try
        OpenFileDialog1.Filter = "Tutti i files (*.xml)|*.xml"
        Try
            ' The dialog result is not checked, so the text box takes whatever FileName holds
            ' after the dialog closes.
            OpenFileDialog1.ShowDialog()
            txtNomeFile.Text = OpenFileDialog1.FileName
        Catch ex As Exception
            txtNomeFile.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' fileValido True means the file passed every check. Returns True only when the processing
    ''' window was shown.
    ''' </summary>
    Private Function ScegliTipoElaborazione() As Boolean
        ScegliTipoElaborazione = False

        Dim myDoc As XPath.XPathDocument = Nothing

        Dim tracciato As String = ""
        Dim DaDefinire As Boolean = False

        Dim tipofile As String
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Inizio metodo")

        Dim codValido As String = ""
        Dim enteValido As String = ""

        Dim fileValido As Boolean = True


        ' The extension test ignores case, so "dati.Xml" passes, while a name with no extension
        ' gives "" and fails.
        tipofile = System.IO.Path.GetExtension(m_NomeFile)

        If tipofile.ToUpper <> ".XML" Then
            fileValido = False
            lblMsgErr.Text = "Non è stato possibile determinare la tipologia del file: "
            lblMsgErr.Text += tracciato
            pnlFineElab.Visible = True
        End If

        If fileValido Then
            Dim docUniemens As XDocument
            Try
                ' The whole file must parse as XML. Only a default namespace on the root is
                ' rejected, for example a root written with xmlns="…"; prefixed namespaces pass.
                docUniemens = XDocument.Load(m_NomeFile)
                Dim NS As XNamespace = docUniemens.Root.GetDefaultNamespace()
                If NS IsNot Nothing AndAlso Not String.IsNullOrEmpty(NS.NamespaceName) Then
                    fileValido = False
                    lblMsgErr.Text = "Il file XML non corrisponde al formato ammesso (presenta un namespace di default)"
                    pnlFineElab.Visible = True
                End If
            Catch ex As Exception
                fileValido = False
                lblMsgErr.Text = "Il file non corrisponde al formato ammesso (interpretazione XML fallita)"
                pnlFineElab.Visible = True
            End Try


            If fileValido Then

                Dim objGestIndiv As GestUniEMensIndiv

                ' Yes selects VALIDAZIONE with IsTestRun False; any other choice selects PROVA
                ' with IsTestRun True. The flag is set before the processing form is created.
                If Me.rdbCreateFile_yes.Checked Then
                    FilesManager.IsTestRun = False
                    objGestIndiv = GestUniEMensIndiv.InitForm(ModalitaEsecuzioneEnum.VALIDAZIONE, Me)
                Else
                    FilesManager.IsTestRun = True
                    objGestIndiv = GestUniEMensIndiv.InitForm(ModalitaEsecuzioneEnum.PROVA, Me)
                End If
                ' The choice panel is hidden as well, so after the run a new one has to start
                ' again from Elaborazione, which repeats the version check.
                Me.Visible = False
                Me.pnlScelta.Visible = False
                Me.lblScelta.Visible = False

                objGestIndiv.Display(m_NomeFile, Nothing)

                If Not objGestIndiv Is Nothing Then
                    objGestIndiv.Dispose()
                End If

                btnElabora.Visible = True
                btn_util.Visible = True
                btnEsc.Visible = True

                Me.Visible = True
                Me.Activate()
                Me.Refresh()

            End If
        End If
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Fine metodo")
        ' False is returned both for a wrong extension and for a parse or namespace failure; the
        ' message is already in lblMsgErr.
        Return fileValido
    End Function

    ''' <summary>
    ''' Cancelling the choice returns to the start state and clears the file name and any error
    ''' shown.
    ''' </summary>
    Private Sub btnSceltaEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSceltaEsc.Click
        pnlScelta.Visible = False
        lblScelta.Visible = False
        btnElabora.Visible = True
        btn_util.Visible = True
        btnEsc.Visible = True
        lblMsgErr.Text = ""
        txtNomeFile.Text = ""
        pnlFineElab.Visible = False

        ' Resets the wait cursor so the form does not appear busy after the panel is closed.
        Cursor.Current = Cursors.Default
        Me.Refresh()

    End Sub
End Class
