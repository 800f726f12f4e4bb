' Lets the user pick a signed archive, verify its signature and decrypt it, pull a declaration
' section out of the XML, decode and unzip it, and pass the resulting file to a viewer form. It
' can also edit connection settings and pack the application's log files into a ZIP. Control runs
' from btnDistinta_Click, which initialises components once and shows the choice panel, through
' cmdSfoglia_Click and btnOK_Click to MostraDistinta, which chooses EmensDistinta or
' EmensDistintaOldFormat by a checkbox. Each of those unzips the input and runs its own Verify
' routine before decrypting; m_bComponentiInizializzati keeps environment set-up from repeating,
' and btnPreparaLOG_Click gathers files through AddFileToZip and MakeRelativePath.
Imports System.Xml
Imports System.IO
Imports System.Security
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports Utilities
Imports System.Web
Imports System.Web.Services
Imports PlainLogger.PlainLogger

''' <summary>
''' Form logic for the utility dialog: btnDistinta_Click and btnConn_Click hide the five main
''' buttons while they work, and btnConn_Click, MostraDistinta and btnSceltaEsc_Click show them
''' again, so the user cannot click them while an operation is still running.
''' </summary>
Public Class Utility
    ''' <summary>
    ''' Passed to Log.Display as its phase argument when the content listing is shown.
    ''' </summary>
    Private Const cstFaseDistinta As Integer = 2
    ''' <summary>
    ''' Set from the caller in Display or from GestAmbiente after a set-up attempt; once True,
    ''' btnDistinta_Click skips the set-up.
    ''' </summary>
    Private m_bComponentiInizializzati As Boolean
    ''' <summary>
    ''' Written by Utility_Resize only while it is still 0, so it keeps the first non-zero height
    ''' seen.
    ''' </summary>
    Private m_Height As Integer = 0
    ''' <summary>
    ''' Same rule as m_Height: it keeps the first width seen on Resize.
    ''' </summary>
    Private m_Width As Integer = 0
    ''' <summary>
    ''' Holds the path that btnOK_Click has checked for existence before it is passed to
    ''' MostraDistinta.
    ''' </summary>
    Private m_NomeFile As String = ""

    ''' <summary>
    ''' Stores the caller's initialisation flag before ShowDialog, so btnDistinta_Click knows
    ''' whether set-up is still needed; ShowDialog blocks until the form closes.
    ''' </summary>
    Public Function Display(ByVal bComponentiIniazializzati As Boolean) As Boolean
        m_bComponentiInizializzati = bComponentiIniazializzati
        ShowDialog()
    End Function

    ''' <summary>
    ''' Lets the caller read the flag after the dialog closes, including a change made by
    ''' btnDistinta_Click.
    ''' </summary>
    Public ReadOnly Property ComponentiInizializzati() As Boolean
        Get
            ComponentiInizializzati = m_bComponentiInizializzati
        End Get
    End Property

    ''' <summary>
    ''' Hides the main buttons, runs environment set-up if it has not succeeded yet, then shows
    ''' either the file choice panel or the buttons again.
    ''' </summary>
    Private Sub btnDistinta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDistinta.Click
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo"))
        Me.btnConn.Visible = False
        Me.btnDistinta.Visible = False
        Me.btnPreparaLOG.Visible = False
        Me.btnEsci.Visible = False
        Me.btnTorna.Visible = False
        ' GestAmbiente receives this form through Init, and its result is copied into the field
        ' before Dispose, so a failed attempt is retried on the next click.
        If Not m_bComponentiInizializzati Then
            Me.lblCaricamento.Visible = True
            Dim GestAmb As New GestAmbiente()
            GestAmb.Init(Me)
            m_bComponentiInizializzati = GestAmb.ComponentiInizializzati
            GestAmb.Dispose()
        End If

        ' On success the main buttons stay hidden behind the choice panel until MostraDistinta or
        ' btnSceltaEsc_Click restores them; on failure they come back at once and the loading
        ' label is hidden.
        If m_bComponentiInizializzati Then
            Me.pnlScelta.Visible = True
            Me.lblScelta.Visible = True
        Else
            Me.lblCaricamento.Visible = False
            Me.btnConn.Visible = True
            Me.btnDistinta.Visible = True
            Me.btnPreparaLOG.Visible = True
            Me.btnEsci.Visible = True
            Me.btnTorna.Visible = True
            Me.Refresh()
        End If
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Fine metodo"))
    End Sub

    ''' <summary>
    ''' Takes the first entry whose name ends in "cry" and the first ending in "sgn" (List.Find
    ''' returns the first match, and EndsWith here is case-sensitive) and checks one against the
    ''' other with SignHelper.Verify; the result is False when either entry is absent.
    ''' </summary>
    Private Function Verify(ByVal streams As List(Of StreamFile)) As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo"))
        Dim cryStream As System.IO.Stream = Nothing, sgnStream As System.IO.Stream = Nothing, rc As Boolean = False
        If streams IsNot Nothing And streams.Count > 0 Then
            Dim cryEntry As StreamFile = streams.Find(Function(w) w.FileName.EndsWith("cry"))
            Dim sgnEntry As StreamFile = streams.Find(Function(w) w.FileName.EndsWith("sgn"))
            If cryEntry IsNot Nothing Then
                cryStream = cryEntry.Stream
            End If
            If sgnEntry IsNot Nothing Then
                sgnStream = sgnEntry.Stream
            End If
        End If
        ' Both streams are required; if either is missing, rc keeps its initial False and no check
        ' is attempted.
        If cryStream IsNot Nothing And sgnStream IsNot Nothing Then
            rc = Utilities.SignHelper.Verify(cryStream, sgnStream)
        End If
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Fine metodo (rc={0})", rc))
        Return rc
    End Function

    ''' <summary>
    ''' Picks the entries the same way as Verify, but checks them with SignClass.VerifySign, for
    ''' archives handled by EmensDistintaOldFormat.
    ''' </summary>
    Private Function VerifyOldFormat(ByVal streams As List(Of StreamFile)) As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo"))
        Dim cryStream As System.IO.Stream = Nothing, sgnStream As System.IO.Stream = Nothing, rc As Boolean = False
        If streams IsNot Nothing And streams.Count > 0 Then
            Dim cryEntry As StreamFile = streams.Find(Function(w) w.FileName.EndsWith("cry"))
            Dim sgnEntry As StreamFile = streams.Find(Function(w) w.FileName.EndsWith("sgn"))
            If cryEntry IsNot Nothing Then
                cryStream = cryEntry.Stream
            End If
            If sgnEntry IsNot Nothing Then
                sgnStream = sgnEntry.Stream
            End If

        End If
        If cryStream IsNot Nothing And sgnStream IsNot Nothing Then
            Dim sc As New SignClass()
            rc = sc.VerifySign(cryStream, sgnStream)
        End If
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Fine metodo (rc={0})", rc))
        Return rc
    End Function

    ''' <summary>
    ''' Reads the whole input file as ASCII text, treats it as base64, and writes the decoded bytes
    ''' to the output file; errors are logged and shown but not rethrown, so a caller continues as
    ''' if the call had finished.
    ''' </summary>
    Public Sub DecodeWithCharArray(ByVal InputFileName As String, ByVal OutputFileName As String)
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo (InputFileName={0}, OutputFileName={1})", InputFileName, OutputFileName))
        Dim charArr() As Char

        Try
            Dim stReader As System.IO.StreamReader
            stReader = New System.IO.StreamReader(InputFileName, System.Text.Encoding.ASCII)
            ' The array is sized from the byte length, which equals the character count because
            ' ASCII maps one byte to one char; a 12-byte file gives a 12-char array.
            ReDim charArr(stReader.BaseStream.Length - 1)
            stReader.Read(charArr, 0, stReader.BaseStream.Length)
            stReader.Close()

            Dim byteArr() As Byte
            ' Every 4 base64 characters decode to at most 3 bytes, so 12 chars give at most 9
            ' bytes; text that is not valid base64 throws and lands in the Catch.
            byteArr = System.Convert.FromBase64CharArray(charArr, 0, charArr.Length)


            Dim oFileStream As FileStream
            ' FileMode.Create truncates an existing output file, so no bytes from an earlier,
            ' longer output remain.
            oFileStream = New FileStream(OutputFileName, FileMode.Create, FileAccess.Write)
            oFileStream.Write(byteArr, 0, byteArr.Length)

            oFileStream.Flush()
            oFileStream.Close()
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            ' The Err object is filled from the caught exception, so its number and description
            ' describe ex.
            MsgBox("DecodeWithCharArray: Err.Number: " & Err.Number & " Err.Description: " & Err.Description & " Err.Source : " & Err.Source & " Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
        End Try
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Fine metodo"))
    End Sub

    ''' <summary>
    ''' Unzips the archive, checks its signature, decrypts the first "cry" entry and looks for one
    ''' of two XML sections; the section text is decoded into a ZIP whose first entry is extracted
    ''' as NomeFileDaVisualizzare. It returns True only when a section was found and processed, and
    ''' sets isEmens to True only for the second section kind.
    ''' </summary>
    Private Function EmensDistinta(ByVal filePath As String, ByVal NomeFileTemp As String, ByVal NomeFileDaVisualizzare As String, ByVal NomeFileDaVisualizzareTemp As String, ByRef isEmens As Boolean) As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo (filePath={0}, NomeFileTemp={1}, NomeFileDaVisualizzare={2}, NomeFileDaVisualizzareTemp={3})", filePath, NomeFileTemp, NomeFileDaVisualizzare, NomeFileDaVisualizzareTemp))
        Dim streams As New List(Of StreamFile)
        Try
            ' Each StreamFile holds one archive entry's name and stream; Verify and the loop below
            ' work on the same list.
            streams = ZipHelper.Unzip(filePath)
            ' AndAlso makes Verify run only when entries exist, and decryption happens only after
            ' the signature check has passed; otherwise the function ends with its default False.
            If streams IsNot Nothing And streams.Count > 0 AndAlso Verify(streams) Then
                For Each entry In streams
                    ' Only entries ending in "cry" are processed; every path inside the Using
                    ' blocks exits the function, so at most the first such entry is decrypted.
                    If entry.FileName.EndsWith("cry") Then
                        Dim cryStream = entry.Stream
                        If cryStream Is Nothing Then
                            Exit For
                        End If
                        ' Verify has already used this stream and may have left it at the end, so
                        ' it is rewound before decryption.
                        cryStream.Position = 0

                        Using Cry As Utilities.CryptoHelper = New Utilities.CryptoHelper()
                            Dim resultdec As Byte()
                            ' The decrypted stream is disposed when this Using block ends,
                            ' including on the Exit Function paths.
                            Using resultsrmDec As System.IO.Stream = Cry.Decrypt(cryStream, resultdec)
                                resultsrmDec.Seek(0, SeekOrigin.Begin)

                                resultsrmDec.Seek(0, SeekOrigin.Begin)

                                'carica il documento
                                Dim docUniemens As XPathDocument = New XPathDocument(resultsrmDec)

                                'recupera la sezione di ricevuta dal file UniEMens
                                Dim nav As XPathNavigator = docUniemens.CreateNavigator()
                                ' The leading "//" matches the path anywhere in the document; this
                                ' section is tried before the one for individual declarations.
                                Dim xpathUniem As String = "//UniemensEnvelope/UniemensBody/DenunceMensili"
                                Dim xpathUniemens As XPathNavigator = nav.SelectSingleNode(xpathUniem)


                                If Not xpathUniemens Is Nothing Then
                                    ' The element's inner markup is expected to be base64 text; it
                                    ' is written to NomeFileDaVisualizzareTemp and decoded by
                                    ' DecodeWithCharArray into NomeFileTemp.
                                    Dim strReplacement As String = xpathUniemens.InnerXml
                                    ' The folder of NomeFileTemp is created here because
                                    ' DecodeWithCharArray writes there and does not create
                                    ' folders.
                                    If Not Directory.Exists(IO.Path.GetDirectoryName(NomeFileTemp)) Then
                                        Directory.CreateDirectory(IO.Path.GetDirectoryName(NomeFileTemp))
                                    End If
                                    ' File.Create followed by Close leaves an empty file, and the
                                    ' StreamWriter then overwrites it with the section text in
                                    ' UTF-8.
                                    Dim fs As FileStream = File.Create(NomeFileDaVisualizzareTemp)
                                    fs.Close()
                                    Dim sW As StreamWriter = New StreamWriter(NomeFileDaVisualizzareTemp)

                                    sW.Write(strReplacement)
                                    sW.Flush()
                                    sW.Close()

                                    ' Facciamo un mezzo hack: decodifichiamo il contenuto per rinominare il file XML (ricavandolo dall'informazione sul nome dell'output contenuto nello ZIP)
                                    DecodeWithCharArray(NomeFileDaVisualizzareTemp, NomeFileTemp)
                                    ' The decoded content is a ZIP archive; its entries are
                                    ' extracted next to NomeFileDaVisualizzare.
                                    ZipHelper.Unzip(NomeFileTemp, IO.Path.GetDirectoryName(NomeFileDaVisualizzare))

                                    ' Verifichiamo che il nome del file decodificato sia identico a quello fornito: se cosi non fosse, il file verra' rinominato per corrispondere alle informazioni nell'archivio ricevuto
                                    Dim oBuf As System.Collections.Specialized.StringCollection = Nothing
                                    ' Fills oBuf with the archive's entry names; only oBuf(0), the
                                    ' first entry, is used below.
                                    ZipHelper.ZipContents(NomeFileTemp, oBuf)

                                    ' Names are compared without extension and in lower case; for
                                    ' example NomeFileDaVisualizzare "Temp\ABC.xml" and entry
                                    ' "abc.xml" match, while entry "XYZ.xml" causes "Temp\XYZ.xml"
                                    ' to be moved to "Temp\ABC.xml".
                                    Dim strFileBuffer As String = System.IO.Path.GetFileNameWithoutExtension(NomeFileDaVisualizzare)
                                    Dim strFileExtracted As String = System.IO.Path.GetFileNameWithoutExtension(oBuf(0))
                                    If strFileExtracted.ToLower() <> strFileBuffer.ToLower() Then
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.WARNING, String.Format("Il file UniEM fornito è stato rinominato da {0} a {1}: si adegua il processo di conseguenza", strFileExtracted, strFileBuffer))
                                        Dim strFileDecodedRealName As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(NomeFileDaVisualizzare), oBuf(0))
                                        Dim strFileDestination As String = NomeFileDaVisualizzare
                                        ' File.Move throws if the destination already exists, so
                                        ' any file with the wanted name is deleted first.
                                        If System.IO.File.Exists(NomeFileDaVisualizzare) = True Then
                                            System.IO.File.Delete(NomeFileDaVisualizzare)
                                        End If
                                        System.IO.File.Move(strFileDecodedRealName, strFileDestination)
                                    End If
                                    ' Exiting here skips the closing log line at the end of the
                                    ' function.
                                    EmensDistinta = True
                                    Exit Function
                                End If


                                ' DENUNCIA INDIVIDUALE
                                xpathUniem = "//EmensEnvelope/EmensBody/DenunceRetributiveMensili"
                                ' Second section kind, tried only when the first was not found; it
                                ' follows the same write, decode, extract and rename steps.
                                xpathUniemens = nav.SelectSingleNode(xpathUniem)
                                If xpathUniemens IsNot Nothing Then
                                    ' Tells MostraDistinta which namespace to strip and
                                    ' Log.Display which format the file has.
                                    isEmens = True
                                    Dim strReplacement As String = xpathUniemens.InnerXml
                                    If Not Directory.Exists(IO.Path.GetDirectoryName(NomeFileTemp)) Then
                                        Directory.CreateDirectory(IO.Path.GetDirectoryName(NomeFileTemp))
                                    End If
                                    Dim fs As FileStream = File.Create(NomeFileDaVisualizzareTemp)
                                    fs.Close()
                                    Dim sW As StreamWriter = New StreamWriter(NomeFileDaVisualizzareTemp)

                                    sW.Write(strReplacement)
                                    sW.Flush()
                                    sW.Close()

                                    ' Facciamo un mezzo hack: decodifichiamo il contenuto per rinominare il file XML (ricavandolo dall'informazione sul nome dell'output contenuto nello ZIP)
                                    DecodeWithCharArray(NomeFileDaVisualizzareTemp, NomeFileTemp)
                                    ' Extracts the decoded archive next to NomeFileDaVisualizzare,
                                    ' as in the first branch.
                                    ZipHelper.Unzip(NomeFileTemp, IO.Path.GetDirectoryName(NomeFileDaVisualizzare))

                                    ' Verifichiamo che il nome del file decodificato sia identico a quello fornito: se cosi non fosse, il file verra' rinominato per corrispondere alle informazioni nell'archivio ricevuto
                                    Dim oBuf As System.Collections.Specialized.StringCollection = Nothing
                                    ' Only the first entry name is compared below, as in the first
                                    ' branch.
                                    ZipHelper.ZipContents(NomeFileTemp, oBuf)

                                    Dim strFileBuffer As String = System.IO.Path.GetFileNameWithoutExtension(NomeFileDaVisualizzare)
                                    Dim strFileExtracted As String = System.IO.Path.GetFileNameWithoutExtension(oBuf(0))
                                    ' Same case-insensitive comparison as above; on a mismatch the
                                    ' extracted file is moved to the requested name.
                                    If strFileExtracted.ToLower() <> strFileBuffer.ToLower() Then
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.WARNING, String.Format("Il file EMens fornito è stato rinominato da {0} a {1}: si adegua il processo di conseguenza", strFileExtracted, strFileBuffer))
                                        Dim strFileDecodedRealName As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(NomeFileDaVisualizzare), oBuf(0))
                                        Dim strFileDestination As String = NomeFileDaVisualizzare
                                        If System.IO.File.Exists(NomeFileDaVisualizzare) = True Then
                                            System.IO.File.Delete(NomeFileDaVisualizzare)
                                        End If
                                        System.IO.File.Move(strFileDecodedRealName, strFileDestination)
                                    End If
                                    EmensDistinta = True
                                    Exit Function
                                End If

                                ' Neither section was found in the first "cry" entry, so no other
                                ' entry is tried.
                                EmensDistinta = False
                                Exit Function
                            End Using
                        End Using
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure in unzipping, verifying, decrypting, parsing or file handling is logged
            ' and turns into False.
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            EmensDistinta = False
            Exit Function
        End Try
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Fine metodo"))
    End Function

    ''' <summary>
    ''' Old-format path: checks the signature with VerifyOldFormat, decrypts the first "cry" entry
    ''' into memory with CryptClass, unzips that result, and writes the whole markup of its first
    ''' entry to NomeFileDaVisualizzareTemp. There is no base64 decoding or renaming step, and
    ''' NomeFileTemp is used only to create its folder.
    ''' </summary>
    Private Function EmensDistintaOldFormat(ByVal filePath As String, ByVal NomeFileTemp As String, ByVal NomeFileDaVisualizzare As String, ByVal NomeFileDaVisualizzareTemp As String) As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo (filePath={0}, NomeFileTemp={1}, NomeFileDaVisualizzare={2}, NomeFileDaVisualizzareTemp={3})", filePath, NomeFileTemp, NomeFileDaVisualizzare, NomeFileDaVisualizzareTemp))
        Dim streams As New List(Of StreamFile)
        Try
            streams = ZipHelper.Unzip(filePath)
            If streams IsNot Nothing And streams.Count > 0 AndAlso VerifyOldFormat(streams) Then
                For Each entry In streams
                    If entry.FileName.EndsWith("cry") Then
                        Dim cryStream = entry.Stream
                        If cryStream Is Nothing Then
                            Exit For
                        End If
                        ' The entry stream was read during verification, so it is rewound before
                        ' decryption.
                        cryStream.Position = 0

                        Dim Cry As New CryptClass()
                        Dim outfile As New System.IO.MemoryStream
                        ' Decryption writes into the memory stream; its content is treated as a
                        ' ZIP archive below.
                        Cry.ExecuteDecrypt(cryStream, outfile)
                        Dim bytesCryDec(outfile.Length - 1) As Byte
                        outfile.Seek(0, IO.SeekOrigin.Begin)
                        outfile.Read(bytesCryDec, 0, outfile.Length)

                        ' The Using block disposes outfile once the XML has been read, including
                        ' on the Exit Function path.
                        Using ms As System.IO.Stream = outfile
                            ' Only the first entry of the decrypted archive is read; an empty
                            ' archive throws here and the Catch returns False.
                            Dim streamsTemp = ZipHelper.Unzip(ms)
                            Dim resultsrmDec As System.IO.Stream = streamsTemp(0).Stream
                            resultsrmDec.Seek(0, SeekOrigin.Begin)

                            'carica il documento
                            Dim docUniemens As XPathDocument = New XPathDocument(resultsrmDec)

                            'recupera la sezione di ricevuta dal file UniEMens
                            Dim nav As XPathNavigator = docUniemens.CreateNavigator()
                            ' "/" selects the document root, so the match is found for any
                            ' document that loads, and InnerXml then returns the whole document's
                            ' markup.
                            Dim xpathUniem As String = "/"
                            Dim xpathUniemens As XPathNavigator = nav.SelectSingleNode(xpathUniem)


                            If Not xpathUniemens Is Nothing Then
                                Dim strReplacement As String = xpathUniemens.InnerXml
                                If Not Directory.Exists(IO.Path.GetDirectoryName(NomeFileTemp)) Then
                                    Directory.CreateDirectory(IO.Path.GetDirectoryName(NomeFileTemp))
                                End If
                                Dim fs As FileStream = File.Create(NomeFileDaVisualizzareTemp)
                                fs.Close()
                                Dim sW As StreamWriter = New StreamWriter(NomeFileDaVisualizzareTemp)

                                sW.Write(strReplacement)
                                sW.Flush()
                                sW.Close()
                                EmensDistintaOldFormat = True
                                Exit Function
                            End If
                        End Using
                        ' Only the first "cry" entry is tried, whether or not it produced output.
                        Exit For
                    End If
                Next entry
            End If
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            EmensDistintaOldFormat = False
            Exit Function
        End Try
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Fine metodo"))
    End Function

    ''' <summary>
    ''' Works out the temp and output file names from the chosen file, runs the selected extraction,
    ''' strips the default namespace from the result, and opens the Log form on it. Whatever the
    ''' outcome, it then restores the main buttons and clears the choice panel; the return value
    ''' reports whether the viewer was reached.
    ''' </summary>
    Private Function MostraDistinta(ByVal nomeFile As String) As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo (m_nomefile={0})", nomeFile))
        Dim gestSec As New Security

        MostraDistinta = False

        Dim m_nomepath As String = IO.Path.GetDirectoryName(nomeFile)
        ' Working files go under the Temp and Output subfolders of the application folder.
        Dim strPathTmp As String = Path.Combine(FilesManager.Folder_AppPath, "Temp")
        Dim strPathVal As String = Path.Combine(FilesManager.Folder_AppPath, "Output")

        Cursor.Current = Cursors.WaitCursor
        MostraDistinta = File.Exists(nomeFile)
        If MostraDistinta Then
            ' The file name without extension is used, after removing "Ricevuta_OK_"; for
            ' "C:\in\Ricevuta_OK_ABC.UniEM" this gives Output\ABC.xml here, Temp\ABC.xml for
            ' NomeFileDaVisualizzare, and Temp\Ricevuta_OK_ABC.xml for m_acc below.
            Dim strDestFileLogo As String = Path.Combine(strPathVal, Path.GetFileNameWithoutExtension(nomeFile.Replace("Ricevuta_OK_", "")) & ".xml")
            Dim NomeFileDaVisualizzare As String = Path.Combine(strPathTmp, Path.GetFileNameWithoutExtension(nomeFile.Replace("Ricevuta_OK_", "")) & ".xml")
            Dim m_acc As String


            m_acc = Path.Combine(strPathTmp, Path.GetFileNameWithoutExtension(nomeFile) & ".xml")
            Try
                ' Results from earlier runs are deleted first, so a failed extraction cannot leave
                ' an old file to be displayed; deletion errors are only logged.
                If File.Exists(NomeFileDaVisualizzare) Then
                    File.Delete(NomeFileDaVisualizzare)
                End If

                If File.Exists(m_acc) Then
                    File.Delete(m_acc)
                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.WARNING, ex)
                ' Resets the VB Err object so the error is not reported again by the later message
                ' boxes, which read Err.
                Err.Clear()
            End Try


            Try
                Dim isEmens As Boolean = False
                ' The checkbox chooses the pipeline; the arguments map strDestFileLogo to the
                ' decoded ZIP path, NomeFileDaVisualizzare to the final XML, and m_acc to the
                ' intermediate text file.
                If chkOldUniemFormat.Checked Then
                    MostraDistinta = EmensDistintaOldFormat(nomeFile, strDestFileLogo, NomeFileDaVisualizzare, m_acc)
                Else
                    MostraDistinta = EmensDistinta(nomeFile, strDestFileLogo, NomeFileDaVisualizzare, m_acc, isEmens)
                End If

                If MostraDistinta Then
                    Dim myOBJReader As System.IO.StreamReader
                    ' The raw text is kept so the namespace declaration can be removed with a
                    ' string replace before the file is written back.
                    myOBJReader = System.IO.File.OpenText(NomeFileDaVisualizzare)

                    Dim strFile As String = myOBJReader.ReadToEnd().ToString()
                    myOBJReader.Close()
                    myOBJReader.Dispose()

                    Dim objDoc As New XmlDocument()
                    ' With no resolver, Load does not fetch external DTDs or entities referenced
                    ' by the file.
                    objDoc.XmlResolver = Nothing
                    objDoc.Load(NomeFileDaVisualizzare)

                    Dim dataXmlEle As XmlElement = objDoc.DocumentElement

                    ' Reset so that only a root element carrying VersProt lets processing
                    ' continue.
                    MostraDistinta = False

                    If dataXmlEle IsNot Nothing Then
                        If dataXmlEle.Attributes("VersProt") IsNot Nothing Then
                            If Not isEmens Then
                                ' Removes the default namespace declaration built from the schema
                                ' base address and the VersProt value; for VersProt="V" the
                                ' declaration ending in "/uniemens/V" is deleted, so the rewritten
                                ' file has elements with no namespace.
                                strFile = strFile.Replace("xmlns=""http://schemas.inps.it/uniemens/" & dataXmlEle.Attributes("VersProt").Value & """", "")
                            Else
                                ' Same removal for individual declarations, which use the
                                ' "/emens/" schema base instead.
                                strFile = strFile.Replace("xmlns=""http://schemas.inps.it/emens/" & dataXmlEle.Attributes("VersProt").Value & """", "")
                            End If
                            PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("VersProt Log: strFile=""{0}""", strFile))
                            MostraDistinta = True
                        Else
                            MsgBox("File non prodotto con il software di controllo dell'INPS, oppure versione del file non corretta", MsgBoxStyle.Critical)
                        End If
                    End If


                    ' Exit Try skips writing the file and opening the viewer; the screen is still
                    ' restored below.
                    If Not MostraDistinta Then
                        Exit Try
                    End If

                    ' Overwrites the extracted file with the namespace-free text that the viewer
                    ' will read.
                    System.IO.File.WriteAllText(NomeFileDaVisualizzare, strFile)

                    Dim m_log As Log = New Log()
                    ' This form is hidden while Log.Display runs and shown again afterwards; the
                    ' viewer receives the cleaned file, the phase constant, both format flags and
                    ' the original path.
                    Me.Visible = False
                    Me.Refresh()
                    m_log.Text = "INPS - UniEMens Individuale       " & "Distinta del contenuto del file " & nomeFile
                    m_log.Display(NomeFileDaVisualizzare, cstFaseDistinta, chkOldUniemFormat.Checked, isEmens, nomeFile)
                    If m_log IsNot Nothing Then m_log.Dispose()

                    Cursor.Current = Cursors.Default
                    Me.Visible = True
                    Me.Refresh()
                Else
                    MsgBox("File non prodotto con il software di controllo dell'INPS, oppure versione del file non corretta", MsgBoxStyle.Critical)
                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                MostraDistinta = False
                MsgBox("MostraDistinta: Err.Number: " & Err.Number & " Err.Description: " & Err.Description & " Err.Source : " & Err.Source & " Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
            Finally
            End Try
        Else
            MsgBox("File non trovato", MsgBoxStyle.Critical)
        End If

        ' Runs on every outcome and restores the same state as btnSceltaEsc_Click.
        pnlScelta.Visible = False
        Me.lblScelta.Visible = False
        Me.lblCaricamento.Visible = False
        Me.btnConn.Visible = True
        Me.btnDistinta.Visible = True
        Me.btnPreparaLOG.Visible = True
        Me.btnEsci.Visible = True
        Me.btnTorna.Visible = True
        Me.lblMsgErr.Text = ""
        Me.txtNomeFile.Text = ""
        Me.pnlFineElab.Visible = False
        Cursor.Current = Cursors.Default
        Me.Refresh()
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Fine metodo"))
    End Function

    ''' <summary>
    ''' Any exception from ImpostaParametriConnessione is swallowed and its return value is ignored;
    ''' the buttons are always restored.
    ''' </summary>
    Private Sub btnConn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConn.Click
        Me.btnConn.Visible = False
        Me.btnDistinta.Visible = False
        Me.btnPreparaLOG.Visible = False
        Me.btnTorna.Visible = False
        Me.btnEsci.Visible = False
        Try
            ImpostaParametriConnessione()
        Catch
        End Try
        Me.btnConn.Visible = True
        Me.btnDistinta.Visible = True
        Me.btnPreparaLOG.Visible = True
        Me.btnEsci.Visible = True
        Me.btnTorna.Visible = True
    End Sub

    ''' <summary>
    ''' Opens GestConn on Conn.xml in the application folder and, if the dialog is confirmed and the
    ''' file exists, reads user, domain, server and port from its Connessione element. The password
    ''' comes from the dialog, and the result is False only when all five values are empty.
    ''' </summary>
    Private Function ImpostaParametriConnessione() As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo"))
        Cursor.Current = Cursors.Default

        Dim strUser As String = ""
        Dim strDom As String = ""
        Dim strServer As String = ""
        Dim strPorta As String = ""
        Dim strPw As String = ""
        Dim bRet As Boolean
        Dim gc As GestConn
        Dim m_acc As String
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        bRet = True
        Try
            ' An exception here is logged, shown and rethrown; btnConn_Click then swallows it.
            m_acc = IO.Path.Combine(FilesManager.Folder_AppPath, "Conn.xml")

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, "Un programma correntemente aperto impedisce la pulizia preventiva delle cartelle locali.")
            bRet = False
            MsgBox("Un programma correntemente aperto impedisce la pulizia preventiva delle cartelle locali." & vbCrLf & "Si prega di controllare e riprovare l'operazione.", MsgBoxStyle.Critical)
            Throw
        End Try
        Me.Cursor = Cursors.Default
        If bRet Then
            gc = New GestConn
            gc.Display(m_acc, True)
            ' Values are read only when the dialog reports Continua and the settings file exists;
            ' otherwise all strings stay empty and the result is False.
            If Not gc Is Nothing AndAlso gc.Continua AndAlso IO.File.Exists(m_acc) Then
                strPw = gc.Password

                Dim doc As New XPathDocument(m_acc)
                Dim nav As XPathNavigator = doc.CreateNavigator()

                Dim expr As XPathExpression
                expr = nav.Compile("/Connessione")

                ' Query the XML.
                Dim iterator As XPathNodeIterator = nav.Select(expr)


                ' MoveNext places the iterator on the first Connessione element; later matches are
                ' ignored.
                If iterator.Count > 0 Then
                    With iterator
                        .MoveNext()

                        ' The first child's value is stored as the user whatever its name, and the
                        ' loop starts from the second child; with children Utente, Dominio,
                        ' NomeServer and NumeroPorta, each field is set once.
                        .Current.MoveToFirstChild()
                        strUser = .Current.Value
                        Do While .Current.MoveToNext
                            Select Case .Current.Name
                                Case "Utente"
                                    strUser = .Current.Value
                                Case "Dominio"
                                    strDom = .Current.Value
                                Case "NomeServer"
                                    strServer = .Current.Value
                                Case "NumeroPorta"
                                    strPorta = .Current.Value
                            End Select
                        Loop
                    End With
                End If
            End If
            If Not gc Is Nothing Then gc.Dispose()

            ' A single non-empty value is enough for True; for example, a password alone gives
            ' True.
            If strUser = "" And strPw = "" And strDom = "" And strServer = "" And strPorta = "" Then
                Return False
            Else
                Return True
            End If
        End If
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Fine metodo"))
    End Function


    ''' <summary>
    ''' End stops the whole application at once, without running the Close handling of other forms.
    ''' </summary>
    Private Sub btnEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsci.Click
        End
    End Sub

    ''' <summary>
    ''' Keeps the first height and width seen, because later resizes do not overwrite non-zero
    ''' values.
    ''' </summary>
    Private Sub Utility_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If m_Height = 0 Then m_Height = Me.Height
        If m_Width = 0 Then m_Width = Me.Width
    End Sub

    ''' <summary>
    ''' Close ends the modal dialog; the caller releases the form.
    ''' </summary>
    Private Sub btnTorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTorna.Click
        Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick a .UniEM file starting from the application folder; if the dialog is
    ''' cancelled, the text box receives whatever FileName already held.
    ''' </summary>
    Private Sub cmdSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSfoglia.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.ValidateNames = True
        OpenFileDialog1.Title = "Apertura file UniEMens Individuale da trasmettere "
        OpenFileDialog1.InitialDirectory = Application.StartupPath
        OpenFileDialog1.Filter = "Tutti i files (*.UniEM)|*.UniEM"
        Try
            OpenFileDialog1.ShowDialog()
            Me.txtNomeFile.Text = OpenFileDialog1.FileName
        Catch
            txtNomeFile.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Checks that a path was entered and that the file exists, stores it in m_NomeFile and runs
    ''' MostraDistinta; the return value of MostraDistinta is not used here.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo"))
        Dim bRet As Boolean = False

        'recepisce il nome file
        If Trim(txtNomeFile.Text) <> "" Then
            If File.Exists(txtNomeFile.Text) Then
                m_NomeFile = txtNomeFile.Text
                bRet = True
            Else
                MsgBox("File non trovato ", MsgBoxStyle.Critical)
                Exit Sub
            End If
        Else
            MsgBox("Scegliere il file da elaborare ", MsgBoxStyle.Critical)
            Exit Sub
        End If

        If bRet Then

            Cursor.Current = Cursors.WaitCursor
            MostraDistinta(m_NomeFile)
        Else
            Me.btnEsci.Visible = True
            Me.btnTorna.Visible = True
        End If
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Fine metodo"))
    End Sub

    ''' <summary>
    ''' Closes the choice panel and returns to the main buttons with the inputs cleared, as
    ''' MostraDistinta does when it ends.
    ''' </summary>
    Private Sub btnSceltaEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSceltaEsc.Click
        Me.pnlScelta.Visible = False
        Me.lblScelta.Visible = False
        Me.lblCaricamento.Visible = False
        Me.btnConn.Visible = True
        Me.btnDistinta.Visible = True
        Me.btnPreparaLOG.Visible = True
        Me.btnEsci.Visible = True
        Me.btnTorna.Visible = True
        Me.lblMsgErr.Text = ""
        Me.txtNomeFile.Text = ""
        Me.pnlFineElab.Visible = False
        Cursor.Current = Cursors.Default
        Me.Refresh()
    End Sub

    ' Metodo che provvede alla generazione di invio/riepilogo LOG ad uso di eventuale Supporto Informatico
    Private Sub btnPreparaLOG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreparaLOG.Click
        ' Nothing is collected unless the user confirms with OK.
        Dim res As DialogResult = MessageBox.Show(
            "Questa funzione di utilità provvede a creare un archivio ZIP contenente tutti i LOG generati dall'applicazione." & vbCrLf &
            "Sarà chiesto di specificare un percorso ed un nome file locali per il salvataggio, ad uso del successivo invio al Supporto Informatico." & vbCrLf & vbCrLf &
            "Si intende proseguire?", "Preparazione LOG", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        If res <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        'Acquisizione del pathname su cui salvare il file ZIP prodotto
        SaveFileDialog1.DefaultExt = "zip"
        ' With OverwritePrompt the dialog asks before an existing file is replaced, which is why
        ' the existing file is deleted below without asking again.
        SaveFileDialog1.Filter = "Archivio compresso ZIP (*.zip)|*.zip"
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.ShowHelp = False
        SaveFileDialog1.Title = "Preparazione LOG - Selezionare la destinazione desiderata"
        res = SaveFileDialog1.ShowDialog()
        If res <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Try

            Me.Cursor = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()

            Dim files As List(Of StreamFile) = New List(Of StreamFile)
            Dim errorDescription As String = String.Empty

            ' Ricerca file di LOG sulla cartella principale dell'applicazione, aggiunta nello ZIP se trovati e preparazione archivio
            Dim arFiles() As String = System.IO.Directory.GetFiles(FilesManager.Folder_AppPath, "*.log", System.IO.SearchOption.TopDirectoryOnly)
            For Each strFilename In arFiles
                AddFileToZip(strFilename, files, errorDescription)
            Next

            ' Ricerca file di LOG storici nella cartella "OldLogs", aggiunta nello ZIP se trovati
            If System.IO.Directory.Exists(FilesManager.Folder_AppPath & "OldLogs") = True Then
                ' The path is built by concatenation, so it points inside the application folder
                ' only when Folder_AppPath ends in a separator; only .zip files there are added.
                arFiles = System.IO.Directory.GetFiles(FilesManager.Folder_AppPath & "OldLogs", "*.zip", System.IO.SearchOption.TopDirectoryOnly)
                For Each strFilename In arFiles
                    AddFileToZip(strFilename, files, errorDescription)
                Next
            End If

            ' Inserimento di file specifici di log
            If System.IO.File.Exists(System.IO.Path.Combine(FilesManager.Folder_TempPath, "LogVal.xml")) = True Then
                ' LogVal.xml and CCLog.xml in the temp folder are added only when present.
                AddFileToZip(System.IO.Path.Combine(FilesManager.Folder_TempPath, "LogVal.xml"), files, errorDescription)
            End If
            If System.IO.File.Exists(System.IO.Path.Combine(FilesManager.Folder_TempPath, "CCLog.xml")) = True Then
                AddFileToZip(System.IO.Path.Combine(FilesManager.Folder_TempPath, "CCLog.xml"), files, errorDescription)
            End If

            ' Preparazione ZIP distinte per log
            Dim zip As IO.MemoryStream = ZipHelper.Zip(files)
            ' Disposing the reader at the end of this block also closes the zip memory stream.
            Using reader As StreamReader = New StreamReader(zip)

                ' Salvataggio su file fisico
                Dim binRaw As Byte()
                ' The buffer covers the whole stream, but Read starts at the current position, so
                ' this relies on ZipHelper.Zip returning the stream positioned at 0.
                ReDim binRaw(zip.Length - 1)
                zip.Read(binRaw, 0, binRaw.Length)
                ' Deleting first makes OpenOrCreate start from an empty file, so no tail from an
                ' older, longer archive remains.
                If System.IO.File.Exists(SaveFileDialog1.FileName) = True Then
                    System.IO.File.Delete(SaveFileDialog1.FileName)
                End If
                Using output As New IO.FileStream(SaveFileDialog1.FileName, IO.FileMode.OpenOrCreate)
                    output.Write(binRaw, 0, binRaw.Length)
                    output.Flush()
                End Using

            End Using

            Dim res1 As DialogResult = MessageBox.Show("L'archivio con i file di LOG dell'applicazione è stato creato come richiesto: " & _
                                                       "è ora possibile inviarlo al Supporto Informatico secondo i canali prestabiliti." & vbCrLf & vbCrLf & _
                                                       "Si desidera aprire automaticamente la cartella contenente l'archivio creato?", _
                                                       "Operazione completata correttamente", _
                                                       MessageBoxButtons.YesNo, MessageBoxIcon.Information)

            If res1 = Windows.Forms.DialogResult.Yes Then
                ' Starting a process on a folder path opens it in the Windows shell.
                System.Diagnostics.Process.Start(System.IO.Path.GetDirectoryName(SaveFileDialog1.FileName))
            End If
        Catch ex As Exception
            ' Any failure during collection, zipping or saving ends up here, and the user sees the
            ' exception message and stack trace.
            MessageBox.Show("Si è verificato un problema durante la preparazione dell'archivio con i file di LOG." & vbCrLf & _
                            "Si prega di verificare che il percorso selezionato sia accessibile e che si possiedano i permessi di scrittura." & vbCrLf & vbCrLf & _
                            "Dettagli tecnici dell'errore: " & ex.Message & " " & ex.StackTrace, _
                            "Attenzione", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Adds one file to the list as a StreamFile named by its path relative to the application
    ''' folder. Its FileStream is left open for ZipHelper.Zip to read. It returns False, with a
    ''' message in errorDescription, when the file is missing or cannot be read; errorDescription is
    ''' reset on every call.
    ''' </summary>
    Private Function AddFileToZip(ByVal fileName As String, ByRef streams As List(Of StreamFile), ByRef errorDescription As String) As Boolean
        Dim result As Boolean = False
        errorDescription = String.Empty
        Try
            If System.IO.File.Exists(fileName) Then
                Dim bytes As Byte()
                Dim binary As System.IO.BinaryReader = New BinaryReader(File.OpenRead(fileName))
                bytes = binary.ReadBytes(binary.BaseStream.Length)
                Dim fstream = File.OpenRead(fileName)
                Dim sf As New StreamFile()
                ' Keeps the folder layout in the archive; with app folder "C:\App\" and file
                ' "C:\App\OldLogs\a.zip" the entry name is "OldLogs\a.zip", and files outside the
                ' app folder get "..\" prefixes.
                sf.FileName = MakeRelativePath(FilesManager.Folder_AppPath, fileName)
                sf.Stream = fstream
                ' The stream is set to position 0 so the ZIP builder reads the file from its
                ' start.
                sf.Stream.Position = 0
                streams.Add(sf)
                result = True
            Else
                errorDescription = String.Format("Il file {0} non è stato trovato o non è accessibile", fileName)
            End If
        Catch ex As Exception
            errorDescription = ex.ToString()
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Builds a relative path using Uri.MakeRelativeUri; a base without a trailing separator counts
    ''' as a file, so From "C:\App" and To "C:\App\x.log" give "App\x.log", while From "C:\App\"
    ''' gives "x.log". Empty arguments throw ArgumentNullException.
    ''' </summary>
    Private Function MakeRelativePath(ByVal FromPath As String, ByVal ToPath As String) As String
        If String.IsNullOrEmpty(FromPath) Then Throw New ArgumentNullException("FromPath")
        If String.IsNullOrEmpty(ToPath) Then Throw New ArgumentNullException("ToPath")
        Dim fromUri As Uri = New Uri(FromPath)
        Dim toUri As Uri = New Uri(ToPath)

        ' When the schemes differ, for example a file path against an http address, no relative
        ' form exists and ToPath is returned as it is.
        If fromUri.Scheme <> toUri.Scheme Then Return ToPath ' path can't be made relative.

        Dim relativeUri As Uri = fromUri.MakeRelativeUri(toUri)
        ' MakeRelativeUri escapes characters such as spaces as %20; unescaping turns them back
        ' into normal characters.
        Dim relativePath As String = Uri.UnescapeDataString(relativeUri.ToString())

        ' Uri results use forward slashes, so for file paths they are changed to the platform
        ' separator, turning "OldLogs/a.zip" into "OldLogs\a.zip".
        If toUri.Scheme.ToUpperInvariant() = "FILE" Then
            relativePath = relativePath.Replace(Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar)
        End If

        Return relativePath
    End Function

End Class
