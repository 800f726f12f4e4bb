' Runs the final stages of the individual UniEMens/EMens flow for this form and answers the
' buttons that show logs and move the work from phase to phase. ImpostaFileOutput applies the last
' stylesheet to the extended-controls file and writes the result to File_FileOKPath.
' GeneraUEmensRicevuta zips the declaration, puts a file into the receipt XML as base64, validates
' it, then encrypts, signs and zips the receipt into the archive to send. The methods share form
' state: m_IsEMens chooses between UniEMens and EMens resources, m_Gravita drives the severity
' paths, and the FilesManager paths carry data between phases.
Imports UniEMensIndiv.ErrorHandler
Imports System.Collections.Generic
Imports PlainLogger.PlainLogger
Imports UniEMensIndiv.OperationData
Imports UniEMensIndiv.FilesManager
Imports UniEMensIndiv.DisplayErrori
Imports System.Text
Imports System.IO
Imports System.Xml
Imports Utilities

Partial Public Class GestUniEMensIndiv
    Inherits System.Windows.Forms.Form

#Region "Metodi privati"

    ''' <summary>
    ''' Genera il file Uemens + Ricevuta
    ''' </summary>
    Private Function GeneraUEmensRicevuta(ByVal body As String, _
                                          ByVal NomeFileDaTrasmettere As String, _
                                          ByVal NomefileReplaceOK As String, _
                                          ByVal fRicevutaZIP As String, _
                                          ByVal isEmens As Boolean) As Boolean
        ' Builds the receipt archive in order: check the body, zip it, embed the file to send,
        ' validate the receipt, encrypt it, sign the encrypted bytes, and zip the .cry and .sgn
        ' pair. The result stays False unless validation succeeds. Any failure is logged and
        ' raised again to the caller.
        Const METHOD_NAME As String = "GeneraUEmensRicevuta"
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo: body={0}, NomeFileDaTrasmettere={1}, NomefileReplaceOK={2}, fRicevutaZIP={3}", body, NomeFileDaTrasmettere, NomefileReplaceOK, fRicevutaZIP)


        Dim streamToTransmit As Stream

        Dim xmlDoc As XmlDocument
        Dim xmlRoot As XmlNode
        Dim sValueEncoded As String
        Dim xmlWriter As System.Xml.XmlWriter = Nothing
        Dim fsFileToTransmit As System.IO.FileStream
        Dim bFileData() As Byte
        Dim iFileLength As Long
        Dim FileToTransmitEncript As CryptoHelper
        Dim FileToTransmitEncriptMem As System.IO.MemoryStream
        Dim FileToTransmitSgn As System.IO.MemoryStream
        Dim iDataFromEncrypt() As Byte

        Dim filesign As StreamFile
        Dim fileEncript As StreamFile
        Dim listFile As List(Of StreamFile)

        Dim xDocCheck As XmlDocument
        Dim nodesCheck As XmlNodeList
        Dim bIsUniEm As Boolean
        Dim Msg As String

        xmlDoc = New XmlDocument()
        Try
            'Check CPI
            Try
                ' body is loaded as a file path. It counts as a valid declaration only if it holds
                ' exactly one element whose local name is DatiMittente, in any namespace. A parse
                ' error or any other count sets the flag to False.
                bIsUniEm = True
                xDocCheck = New XmlDocument()
                xDocCheck.Load(body)

                nodesCheck = xDocCheck.SelectNodes("//*[local-name()='DatiMittente']")

                bIsUniEm = (nodesCheck.Count = 1)
            Catch ex As Exception
                bIsUniEm = False
            End Try

            ' The exception thrown here goes to the outer Catch, which logs it and raises it
            ' again, so the caller gets an error and not just a False result.
            If Not bIsUniEm Then
                Msg = "ATTENZIONE: a causa di un problema interno al software il file non può essere generato: si prega di ripetere l'operazione."
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, Msg)
                GeneraUEmensRicevuta = False
                Throw New Exception(Msg)
            End If


            ' The receipt step runs only if the zip file exists after this call. Otherwise the
            ' function returns its default False without raising.
            ZipHelper.ZipFile(body, File_FileToTransmitPath, "")

            If File.Exists(File_FileToTransmitPath) Then
                'Carica il file di ricevuta
                xmlDoc.Load(NomefileReplaceOK)

                'Recupera il blocco di dati su cui inserire il file
                If Not m_IsEMens Then
                    ' The node is chosen from the m_IsEMens field, not from the isEmens parameter.
                    ' If the receipt has no such node, xmlRoot is Nothing and the assignment of
                    ' InnerText fails into the outer Catch.
                    xmlRoot = xmlDoc.DocumentElement.SelectSingleNode("//DenunceMensili")
                Else
                    xmlRoot = xmlDoc.DocumentElement.SelectSingleNode("//DenunceRetributiveMensili")
                End If

                'Legge il contenuto del file da trasmettere  
                Dim fsFileToTransmitStream As System.IO.FileInfo = New System.IO.FileInfo(NomeFileDaTrasmettere)
                fsFileToTransmit = fsFileToTransmitStream.OpenRead()
                iFileLength = fsFileToTransmit.Length()

                ' For an empty file, ReDim with upper bound -1 gives a zero-length array, so the
                ' node receives an empty string.
                ReDim bFileData(iFileLength - 1)
                If iFileLength > 0 Then
                    ' The whole file is read with a single Read call sized to its length.
                    fsFileToTransmit.Read(bFileData, 0, iFileLength)
                    fsFileToTransmit.Close()
                End If

                'Codifica in base64 il contenuto del file da trasmettere  
                sValueEncoded = Convert.ToBase64String(bFileData, 0, bFileData.Length)
                ' Setting InnerText replaces any child content of the node with the base64 text.
                ' For example, 3 bytes become 4 characters.
                xmlRoot.InnerText = sValueEncoded

                ' The receipt is saved over its own file, so the validation below and the
                ' encryption both read the version that holds the payload.
                xmlDoc.Save(NomefileReplaceOK)
                ' The schema follows the same m_IsEMens choice as the node. Its result becomes the
                ' return value and also gates the encryption.
                GeneraUEmensRicevuta = ValidaOK(IIf(Not m_IsEMens, File_XSDLocalRicevuta_Path, File_XSDLocalRicevutaEMens_Path), NomefileReplaceOK, True, "")

                If GeneraUEmensRicevuta Then

                    FileToTransmitEncript = New CryptoHelper()
                    streamToTransmit = File.OpenRead(NomefileReplaceOK)
                    ' Encrypt returns Nothing on failure. In that case the archive is not written,
                    ' but the return value keeps the True from validation.
                    FileToTransmitEncriptMem = FileToTransmitEncript.Encrypt(streamToTransmit, iDataFromEncrypt)
                    If Not FileToTransmitEncriptMem Is Nothing Then
                        streamToTransmit.Flush()
                        streamToTransmit.Close()
                        FileToTransmitEncript = Nothing

                        ' The signature is computed over the encrypted stream, not over the plain
                        ' receipt.
                        FileToTransmitSgn = SignHelper.ExecuteSign(FileToTransmitEncriptMem)

                        If Not FileToTransmitSgn Is Nothing Then
                            filesign = New StreamFile
                            fileEncript = New StreamFile
                            listFile = New List(Of StreamFile)

                            ' Both entries take their names from the archive's base name. For
                            ' fRicevutaZIP "Ric.zip" they are "Ric.cry" and "Ric.sgn".
                            fileEncript.FileName = IO.Path.GetFileNameWithoutExtension(fRicevutaZIP) & ".cry"
                            fileEncript.Stream = FileToTransmitEncriptMem
                            ' Positions are reset to 0 so the zip step reads each stream from its
                            ' start.
                            fileEncript.Stream.Position = 0

                            filesign.FileName = IO.Path.GetFileNameWithoutExtension(fRicevutaZIP) & ".sgn"
                            filesign.Stream = FileToTransmitSgn
                            filesign.Stream.Position = 0

                            listFile.Add(fileEncript)
                            listFile.Add(filesign)

                            Dim FileToTransmitZip As MemoryStream
                            FileToTransmitZip = ZipHelper.Zip(listFile)

                            ' The StreamReader is not used for reading. The Using only closes the
                            ' zip stream at the end.
                            Using txtReader As New StreamReader(FileToTransmitZip)
                                'Crea un array della size dello stream Zip per salvare i dati.
                                Dim iData(CInt(FileToTransmitZip.Length) - 1) As Byte
                                ' Reads from the stream's current position, so this relies on
                                ' ZipHelper.Zip returning the stream positioned at its start. CInt
                                ' limits the archive to Integer size.
                                FileToTransmitZip.Read(iData, 0, iData.Length)
                                If File.Exists(fRicevutaZIP) Then
                                    ' The old file is deleted first because OpenOrCreate on a
                                    ' longer existing file would leave its trailing bytes after
                                    ' the new data.
                                    File.Delete(fRicevutaZIP)
                                End If

                                Using fStream As New FileStream(fRicevutaZIP, FileMode.OpenOrCreate)
                                    fStream.Write(iData, 0, iData.Length)
                                    fStream.Flush()
                                End Using
                            End Using
                        End If

                        FileToTransmitSgn.Close()

                    End If
                    FileToTransmitEncriptMem.Close()
                End If
            End If
        Catch ex As Exception
            'se qualcosa è andato storto annullo 
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, ex)
            GeneraUEmensRicevuta = False
            ' Raises again with the same number and description, adding this method's name in
            ' front of Err.Source to show the call chain.
            Err.Raise(Err.Number, "GeneraUEmensRicevuta-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo: esito={0}", GeneraUEmensRicevuta)
    End Function

#End Region

    ''' <summary>
    ''' Applica all'uemens individuale l'ultimo XSL e genera il File
    ''' </summary>
    ''' <returns>T/F a secona dei casi.</returns>
    ''' OK nel metodo di ritorno da info aggiuntive
    Private Function ImpostaFileOutput() As Boolean
        ' Transforms File_CheckControlliEstesiPath with the output stylesheet into
        ' File_FileOKPath. Returns True only when TransformXML reports success; any other case or
        ' an exception gives False.
        Const METHOD_NAME As String = "ImpostaFileOutput"
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo")

        Dim argType As Validatore.XSLTArgument
        Dim Ora As Date
        Dim xmlWriter As System.Xml.XmlWriter = Nothing
        Dim argList As New Xsl.XsltArgumentList

        Dim xslFile As String = String.Empty

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' The stylesheet comes from the UniEMens or the EMens XSLT folder, following m_IsEMens.
        If (Not m_IsEMens) Then
            xslFile = System.IO.Path.Combine(FilesManager.Folder_XSLTLocalPath, "UniEMens_Output.xslt")
        Else
            xslFile = System.IO.Path.Combine(FilesManager.Folder_XSLTLocalEMensPath, "EMens_Output.xslt")
        End If

        Try
            Try
                'Argomenti dello stylesheet
                Ora = Date.Now
                ' Parameters are added with an empty namespace URI, so the stylesheet must declare
                ' oggi, vers and versprot as parameters with no namespace.
                argType.Name = "oggi"
                ' "T" is not a date format specifier, so it is copied literally and gives a
                ' timestamp in the ISO pattern.
                argType.Value = Format(Date.Now, "yyyy-MM-ddTHH:mm:ss")
                argList.AddParam(argType.Name, "", argType.Value.ToString)

                argType.Name = "vers"
                argType.Value = m_VersCtrl
                argList.AddParam(argType.Name, "", argType.Value)

                argType.Name = "versprot"
                argType.Value = m_VersProt
                PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "VersProt Log: arg.Name=""{0}"" arg.Value=""{1}""", argType.Name, argType.Value)

                argList.AddParam(argType.Name, "", argType.Value)

                'Crea writer XML su stream di output
                Dim currSettings As New System.Xml.XmlWriterSettings
                With currSettings
                    .Indent = True
                    .IndentChars = ControlChars.Tab
                    .OmitXmlDeclaration = False
                    .Encoding = System.Text.Encoding.UTF8
                End With
                ' Output is tab-indented UTF-8 with an XML declaration. Creating the writer
                ' creates or overwrites File_FileOKPath at once, even if the transform then fails.
                xmlWriter = System.Xml.XmlWriter.Create(File_FileOKPath, currSettings)
                m_TR = New Validatore.New2005.Transform(xslFile)
                If Not IsNothing(m_TR) Then
                    If m_TR.TransformXML(File_CheckControlliEstesiPath, xmlWriter, argList) Then
                        ImpostaFileOutput = True
                        ' The writer is closed here and set to Nothing, so the Finally block does
                        ' not close it a second time.
                        xmlWriter.Close()
                        xmlWriter = Nothing
                    Else
                        ImpostaFileOutput = False
                    End If
                End If

            Catch exc As Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, exc)
                ImpostaFileOutput = False
                ' Handler.Raise receives the Err values filled in from the caught exception, with
                ' this method's name added in front of the source.
                Handler.Raise(True, Err.Number, "ImpostaFileOutput-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            End Try
        Finally
            ' Closes the writer when the transform failed or threw, which releases the output
            ' file.
            If xmlWriter IsNot Nothing Then
                xmlWriter.Close()
            End If
            If m_TR IsNot Nothing Then
                ' m_TR is disposed on every path, so each call must create a new Transform.
                m_TR.Dispose()
            End If
        End Try


        Me.Refresh()

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Fine metodo")

    End Function

    ''' <summary>
    ''' Metodo che salva file da trasmettere
    ''' </summary>
    ''' <history>
    ''' 21/02/2007 Controlli utenti sul path del file
    ''' </history>
    ''' <returns>Booleano</returns> 
    ''' OK nel metodo di ritorno da info aggiuntive
    Private Function SalvafileDaTrasmettere(ByRef Nomefile As String) As Boolean
        ' Lets the user pick a folder for the produced file while keeping its name. The caller's
        ' Nomefile is updated, through ByRef, to the saved copy's path.
        Const METHOD_NAME As String = "SalvafileDaTrasmettere"

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo: Nomefile={0}", Nomefile)

        Dim bcontinua As Boolean = False

        SaveFileDialog1.CheckPathExists = True
        SaveFileDialog1.ValidateNames = True
        ' OverwritePrompt is off, and the filter allows only *.UniEM.
        SaveFileDialog1.OverwritePrompt = False
        SaveFileDialog1.Title = "Salvataggio file UniEMens Individuale elaborato "
        SaveFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(Nomefile)
        SaveFileDialog1.FileName = Nomefile
        SaveFileDialog1.Filter = "Tutti i files (*.UniEM)|*.UniEM"
        SaveFileDialog1.RestoreDirectory = True

        Try
            Dim dr As System.Windows.Forms.DialogResult
            dr = SaveFileDialog1.ShowDialog(Me)
            If dr = DialogResult.OK Then
                File_SavedFilePath = SaveFileDialog1.FileName
            Else
                ' If the first dialog is not confirmed, it is shown again without an owner. A
                ' second Cancel sets Handler.RaisedError and leaves the method with the default
                ' False.
                dr = SaveFileDialog1.ShowDialog()
                If dr = Windows.Forms.DialogResult.Cancel Then
                    bcontinua = False
                    Handler.RaisedError = True
                    Exit Function
                End If
            End If
        Catch exc As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.WARNING, exc)
            ' A dialog error empties the saved path, so the name check below fails and the user is
            ' asked again.
            File_SavedFilePath = ""
        End Try

        ' Only the file names are compared, ignoring case, so the folder may change but the name
        ' may not. For example, "C:\Temp\A.UniEM" against "D:\Out\a.uniem" matches and leads to a
        ' copy.
        If Path.GetFileName(File_SavedFilePath).ToUpper = Path.GetFileName(Nomefile).ToUpper Then
            'Ok. costringe a cambiare il nome del file
            If Nomefile.ToUpper <> File_SavedFilePath.ToUpper Then
                System.IO.File.Copy(Nomefile, File_SavedFilePath)
                If System.IO.File.Exists(File_SavedFilePath) Then
                    Nomefile = File_SavedFilePath
                    lbl_Trasm.Text = "  File prodotto:      " & File_SavedFilePath & vbCrLf
                    ' The label also shows the folder of File_BackupPath as a second location of
                    ' the file.
                    lbl_Trasm.Text &= "  salvato anche in:      " & System.IO.Path.GetDirectoryName(File_BackupPath) & vbCrLf
                    bcontinua = True
                Else
                    bcontinua = False
                    MsgBox("Non è stato possibile copiare il file da trasmettere", vbCritical)
                End If
            Else
                lbl_Trasm.Text = "  File prodotto:      " & File_SavedFilePath & vbCrLf
                lbl_Trasm.Text &= "  salvato anche in:      " & System.IO.Path.GetDirectoryName(File_BackupPath) & vbCrLf
                bcontinua = True
            End If
        Else
            bcontinua = False
            MsgBox("Lasciare invariato il nome del file da trasmettere", vbCritical)
            SaveFileDialog1.Dispose()
            ' After a changed name, the dialog is disposed and the method calls itself to ask
            ' again. If that call fails, this one falls through and returns False.
            If SalvafileDaTrasmettere(Nomefile) Then
                PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo: bcontinua={0}", True)
                Return True
            End If
        End If

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo: bcontinua={0}", bcontinua)

        Return bcontinua
    End Function


    ''' <summary>
    ''' Controlla che il file contenga una determinata informazione
    ''' </summary>
    ''' <param name="inputFilePath">Percorso del file su cui effettuare la ricerca</param>
    ''' <param name="nodePath">Path del nodo su cui verificare l'esistenza</param>
    ''' <returns>T/F</returns>
    ''' OK nel metodo di ritorno da info aggiuntive
    Protected Function HasCC(ByVal inputFilePath As String, ByVal nodePath As String) As Boolean
        ' Returns True when the XPath nodePath selects at least one node in the file. A load error
        ' or an invalid expression is logged and passed to Handler.Raise, and the result stays
        ' False.
        Const METHOD_NAME As String = "HasCC"

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo")

        Try

            ' XPathDocument gives a read-only tree, which is enough for a single lookup.
            Dim xpathdocCCOK As New XPath.XPathDocument(inputFilePath)
            Dim xpathdocNavCCOK As XPath.XPathNavigator = xpathdocCCOK.CreateNavigator()
            Dim myNode As XPath.XPathNavigator = xpathdocNavCCOK.SelectSingleNode(nodePath)

            HasCC = myNode IsNot Nothing
        Catch exc As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, exc)
            Handler.Raise(True, Err.Number, "CCOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo")

    End Function


    ''' <summary>
    ''' Reimposta il nome del file in caso di gravità 1 o 2
    ''' </summary>
    ''' <param name="nomefile">Nome del file prodotto</param>
    ''' <returns>Nome del file impostato correttamente</returns>
    ''' OK nel metodo di ritorno da info aggiuntive
    Private Function ImpostaNomeFile(ByVal nomefile As String) As String
        ' Builds a file name from the given one and a timestamp, taking the form used for severity
        ' 2 when m_Gravita is 2.
        Const METHOD_NAME As String = "ImpostaFileName"

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo: nomeFile={0}", nomefile)

        Dim i As Integer, s As String = ""
        ' The allowed set holds all 26 letters, the digits, '-' and '_'. Each character is tested
        ' by its uppercase form but kept in its original case.
        Dim cval As String, strval As String = "ABCDEFGHKIJLMNOPQRSTUVZWXY0123456789-_"
        For i = 1 To nomefile.Length
            cval = UCase(Mid(nomefile, i, 1))
            If InStr(strval, cval) > 0 Then
                ' Dots, spaces and accented letters are dropped, so any extension merges into the
                ' name. For example, "Den 01.xml" becomes "Den01xml".
                s = s & Mid(nomefile, i, 1)
            End If
        Next
        If m_Gravita = 2 Then
            ' Appends "_FZ_" and then year, month, day, hour and minute as 12 digits. The other
            ' branch uses just "_".
            s = s & "_FZ_" & Year(Now) & Format(Month(Now), "00") & Format(Microsoft.VisualBasic.DateAndTime.Day(Now), "00") & Format(Hour(Now), "00") & Format(Microsoft.VisualBasic.DateAndTime.Minute(Now), "00")
        Else
            s = s & "_" & Year(Now) & Format(Month(Now), "00") & Format(Microsoft.VisualBasic.DateAndTime.Day(Now), "00") & Format(Hour(Now), "00") & Format(Microsoft.VisualBasic.DateAndTime.Minute(Now), "00")
        End If
        ImpostaNomeFile = s

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Fine metodo: s={0}", s)
    End Function


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Const METHOD_NAME As String = "btnOK_Click"

        ' The button is hidden before the Try, so it stays hidden even if the start fails.
        btnOK.Visible = False
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo")
        Try
            PicNomeFile.Visible = True

            ImpostaPausa()
            ' Response files from earlier runs must be gone before validation starts, or the phase
            ' could read outdated external-service results.
            If Not DeleteServiceResponseFiles() Then
                Throw New Exception("Non è stato possibile eliminare preventivamente uno o più file di dati per il recupero delle caratteristiche contributive. Si prega di riavviare l'applicazione e tentare nuovamente il processo.")
            End If

            ' Resets m_CCViewed so the new run starts with it False before phase 1 begins.
            m_CCViewed = False
            Elaborazione(FaseEsecutivaEnum.Phase1_ValidazioneDiConformita)
        Catch exc As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, exc)
            MessageBox.Show(exc.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Fine metodo")
    End Sub

    Private Sub btn_V_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_V.Click
        Dim Log As Log
        Log = New Log()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Continua is disabled while the validation-phase log viewer is open and enabled again
        ' afterwards.
        btnContinua.Enabled = False

        Log.Text = "INPS - UNIEMENS Individuale     Visualizzazione errori presenti nel file " & File_UNIEMENSInputFilePath

        Log.Display(File_LOGPath, cstFaseValidazione, False, IsEMens, "")
        If Not Log Is Nothing Then
            Log.Dispose()
        End If
        btnContinua.Enabled = True
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub btn_CC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CC.Click
        Const METHOD_NAME As String = "btn_CC_Click"
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Inizio metodo")

        btnContinua.Visible = False
        btn_CC.Visible = False

        Dim ElaborazioneConCC As Boolean = False
        Dim ErroreServizioEsterno As ErroreServiziEsterniEnum
        ' Only one error source is handled, checked in this priority: DMA, then contributive
        ' characteristics, then Enpals. If no file exists, the variable keeps the enum's zero
        ' value, and the Select runs a case only if that value matches one.
        If System.IO.File.Exists(File_DMAErrorResponsePath) Then
            ErroreServizioEsterno = ErroreServiziEsterniEnum.DMA
        ElseIf System.IO.File.Exists(File_CCErrorResponsePath) Then
            ErroreServizioEsterno = ErroreServiziEsterniEnum.CaratteristicheContributive
        ElseIf System.IO.File.Exists(File_CCEnpalsErrorResponsePath) Then
            ErroreServizioEsterno = ErroreServiziEsterniEnum.Enpals
        End If

        Select Case ErroreServizioEsterno
            Case ErroreServiziEsterniEnum.CaratteristicheContributive
                Dim frmAziende As New AzSenzaCC()
                frmAziende.Display(FilesManager.File_CCErrorResponsePath)
                ElaborazioneConCC = frmAziende.ContinuaElaborazione
            Case ErroreServiziEsterniEnum.DMA
                ' Late binding through Object is used to reach the navigator. The node text is
                ' read from the interrogation request file.
                Dim oXPd As Object = New XPath.XPathDocument(FilesManager.File_InterrogazioneCCPath)
                Dim oXPn As Object = oXPd.CreateNavigator()
                Dim myNode As XPath.XPathNavigator = oXPn.SelectSingleNode("/RootCall/WS_PosPA_Oracle")

                Dim dmaErrorsByCarComp As Boolean = False
                If myNode IsNot Nothing Then
                    ' Convert.ToBoolean accepts "true" or "false" in any case. Any other text
                    ' raises a FormatException, which this handler does not catch.
                    dmaErrorsByCarComp = Convert.ToBoolean(myNode.Value)
                End If

                If dmaErrorsByCarComp Then
                    ' When the DMA errors come from the contributive characteristics, phase 3 is
                    ' redirected to read the PosPA file in place of the previous controls file.
                    FilesManager.File_CheckControlliEstesiPath = FilesManager.File_CarContrPosPAXMLPath
                End If
                Dim frmDMAErrors As New ErroriListaPosPA()
                frmDMAErrors.Display(FilesManager.File_DMAResponsePath, Not dmaErrorsByCarComp)
                ElaborazioneConCC = frmDMAErrors.ContinuaElaborazione
            Case ErroreServiziEsterniEnum.Enpals
                Dim frmCCEnpals As New ErroriEnpals()
                frmCCEnpals.Display(FilesManager.File_CCEnpalsErrorResponsePath)
                ElaborazioneConCC = frmCCEnpals.ContinuaElaborazione
        End Select

        btnContinua.Visible = True
        btn_CC.Visible = True

        If ElaborazioneConCC Then
            ' Phase 3 runs again only if the shown form reports that the user chose to continue.
            Elaborazione(FaseEsecutivaEnum.Phase3_ControlliEstesi)
        End If

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Fine metodo")
    End Sub

    Private Sub btn_ctrl1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ctrl1.Click
        Dim Log As LogGravita
        Log = New LogGravita
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' The main form is hidden while the severity log is shown. btn_Gest1 is enabled only if
        ' the user chose to continue there.
        Me.Visible = False
        Log.Display(File_LOGPath, IsEMens, m_Gravita)
        If Not Log Is Nothing Then
            If Log.Continua Then
                btn_Gest1.Enabled = True
            End If
            Log.Dispose()
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Me.Visible = True
    End Sub

    Private Sub btn_Gest1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Gest1.Click
        Dim FormGest As GestGravita
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Severity 1 goes straight to phase 4. Severity 2 lets the user decide through
        ' GestGravita. Other values do nothing here.
        Select Case m_Gravita

            Case 1
                DisplayFase(FaseEsecutivaEnum.Phase3_ControlliEstesi, 5)
                Elaborazione(FaseEsecutivaEnum.Phase4_ZippaturaCrittografiaFirma)
            Case 2
                FormGest = New GestGravita()
                Me.Visible = False
                FormGest.CaricaErrori(File_LOGPath, File_CheckControlliEstesiPath)
                Me.Visible = True
                If Not FormGest Is Nothing Then
                    ' Continua 0 leaves things unchanged, and 1 proceeds like severity 1. Any
                    ' other value sets severity 3, hides both severity buttons and marks phase 3
                    ' as failed.
                    Select Case FormGest.Continua
                        Case 0
                            Exit Select
                        Case 1
                            DisplayFase(FaseEsecutivaEnum.Phase3_ControlliEstesi, 5)
                            Elaborazione(FaseEsecutivaEnum.Phase4_ZippaturaCrittografiaFirma)
                        Case Else
                            m_Gravita = 3
                            btn_ctrl1.Visible = False
                            btn_Gest1.Visible = False
                            DisplayFase(FaseEsecutivaEnum.Phase3_ControlliEstesi, FasesEsecutiveStateEnum.Failed)
                    End Select
                End If
        End Select

        System.Windows.Forms.Cursor.Current = Cursors.Default
        btnContinua.Enabled = True
    End Sub

    Private Sub btn_ctrl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ctrl.Click
        Dim Log As Log
        Log = New Log()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Log.Text = "INPS - UNIEMENS Individuale     Visualizzazione errori presenti nel file " & File_UNIEMENSInputFilePath
        Me.Visible = False
        ' Same viewer as the validation log, but opened on the controls phase and with the main
        ' form hidden.
        Log.Display(File_LOGPath, cstFaseControlli, False, IsEMens, "")
        If Not Log Is Nothing Then
            Log.Dispose()
        End If
        Me.Visible = True
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub btn_ZipOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ZipOK.Click
        Dim Log As Log
        Log = New Log()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Log.Text = "INPS  - UNIEMENS Individuale       Distinta del contenuto del file  " & File_FileToTransmitPath
        ' Shows the content summary of File_CheckControlliEstesiPath. The title names the file to
        ' transmit.
        Log.Display(File_CheckControlliEstesiPath, cstFaseDistinta, False, IsEMens, "")
        If Not Log Is Nothing Then
            Log = Nothing
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub



    Private Sub GestUniEMensIndiv_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A visible btnSaveUniEMAs marks a produced file that has not yet been saved outside the
        ' temporary folder.
        If btnSaveUniEMAs.Visible Then
            ' DefaultButton2 makes No the default, and No cancels the closing.
            Dim msgBRoutput As MsgBoxResult = MsgBox("Il file UniEM prodotto non è stato ancora salvato con l'apposito comando ""Salva file come..."" e si trova solo nella cartella temporanea." & vbCrLf & "Continuare ugualmente con la chiusura dell'applicazione?" & vbCrLf & vbCrLf & "IMPORTANTE: Se si clicca su ""Sì"" verrà perso il file prodotto", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Conferma uscita")
            If msgBRoutput = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub


    Private Sub GestUniEMensIndiv_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim H As Integer
        H = Me.Height - Panel1.Height
        Panel1.Top = Testata.Top + Testata.Height + 20
        ' Keeps a minimum size of the panel plus 26 pixels wide and 80 pixels high. Changing the
        ' size here raises Resize again, and that second pass then passes these checks.
        If Me.Width < Panel1.Width + 26 Then Me.Width = Panel1.Width + 26
        If Me.Height < Panel1.Height + 80 Then Me.Height = Panel1.Height + 80
        ' Centres Panel1 and the header. The "/" gives a Double that is rounded on assignment, so
        ' width 826 with panel 800 gives 13.
        Panel1.Left = (Me.Width - Panel1.Width) / 2
        Testata.Left = (Me.Width - Testata.Width) / 2
    End Sub

    Private Sub btn_XMl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_XMl.Click
        Dim Log As Log
        Log = New Log()
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Log.Text = "INPS  - UNIEMENS Individuale       Distinta del contenuto del file  " & File_FileToTransmitPath
        ' Same summary viewer as btn_ZipOK, but opened with mode 99.
        Log.Display(File_CheckControlliEstesiPath, 99, False, IsEMens, "")
        If Not Log Is Nothing Then
            Log = Nothing
        End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnContinua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinua.Click
        Dim msgBRoutput As MsgBoxResult
        Dim bRitorno As Boolean = True
        If btnSaveUniEMAs.Visible Then
            msgBRoutput = MsgBox("Il file UniEM prodotto non è stato ancora salvato con l'apposito comando ""Salva file come..."" e si trova solo nella cartella temporanea." & vbCrLf & "Continuare ugualmente con il ritorno alla schermata principale dell'applicazione?" & vbCrLf & vbCrLf & "IMPORTANTE: Se si clicca su ""Sì"" verrà perso il file prodotto", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Conferma uscita")
            If msgBRoutput = MsgBoxResult.No Then
                bRitorno = False
            End If
        End If

        If bRitorno Then
            ' Hiding the save button clears the unsaved-file marker, so the FormClosing handler
            ' does not ask a second time.
            btnSaveUniEMAs.Visible = False
            ' End stops the whole application at once without raising closing events; otherwise
            ' only this form is closed.
            If m_bDaErroreDisplay Then
                End
            Else
                Me.Close()
            End If
        End If
    End Sub

End Class
