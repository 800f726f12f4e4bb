Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.Xml.XPath
Imports UniEMensIndiv.WS_CC

Namespace ExtServices.CarContr

    ''' <summary>
    ''' UniEMens contribution characteristics: asks GetCaratteristicheContributive2 for every
    ''' position (Matricola) that the declaration leaves without CSC, writes the answers to
    ''' CarContr\CarContr.xml (rows PosContributiva, read by FenviRio.NodoCC) and merges them into
    ''' the declaration through XSLTUniemensCCPath. Positions still without CSC after the merge are
    ''' saved to CCErrorResponsePath, the list the AzSenzaCC window shows.
    ''' </summary>
    Friend Class CarContr
        Inherits CarContrBase

        ''' <summary>
        ''' Cleared at the start of CaricaFileCarContr; any entry at its end writes the CC log and
        ''' stops the run.
        ''' </summary>
        Private _ccErrMsg As New List(Of String)

        ''' <summary>
        ''' Returns the class's own list, not a copy, so a caller sees the entries that
        ''' CaricaFileCarContr or DeleteServiceResponseFile added, and any change the caller makes
        ''' is seen here too.
        ''' </summary>
        Public ReadOnly Property CCErrMsg() As List(Of String)
            Get
                Return _ccErrMsg
            End Get
        End Property

        ''' <summary>
        ''' True when at least one position in the file has no CSC.
        ''' </summary>
        Public Overrides Function AssentiCC(ByVal inputFilePath As String) As Boolean
            ' Parses the file afresh on every call. CarContrOK calls it on the merged file to
            ' decide whether the merge succeeded.
            Return GetNodesAssenti(inputFilePath).Count > 0
        End Function

        ''' <summary>
        ''' AssentiCC, CaricaFileCarContr and GetDataSetErrori all use this selection. The yes/no
        ''' test, the request and the leftover list therefore agree on which positions lack CSC.
        ''' </summary>
        Protected Overrides Function GetNodesAssenti(ByVal inputFilePath As String) As XPathNodeIterator
            Dim xDoc As New XPathDocument(inputFilePath)
            Dim xNav As XPathNavigator = xDoc.CreateNavigator
            ' Selects the Matricola element itself, not its PosContributiva. Callers climb two
            ' levels from it (Matricola, PosContributiva, Azienda) to reach AnnoMeseDenuncia.
            Return xNav.Select(xNav.Compile("*//Azienda/PosContributiva[not(CaratteristicheContributive/CSC)]/Matricola"))
        End Function

        ''' <summary>
        ''' Fetches the missing characteristics and merges them into nomefileCC. With nothing to
        ''' fetch, nomefileCC becomes the input file and the result is True. The merge counts as
        ''' failed when a position is still without CSC in nomefileCC: those positions are then
        ''' written to CCErrorResponsePath and the result is False.
        ''' </summary>
        Public Overrides Function CarContrOK(ByVal inputFilePath As String, ByRef nomefileCC As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo (inputFilePath={0}, nomefileCC={1})", inputFilePath, nomefileCC))

            Dim esito As Boolean
            Dim serviceResponsePath As String = ""

            ' CaricaFileCarContr raises on a service failure, which leaves this method here. A
            ' False without an error, as when no position needs asking, sends the input file on
            ' unchanged.
            esito = CaricaFileCarContr(inputFilePath, serviceResponsePath)

            If esito Then
                ' Because of AndAlso, the merged file is searched for positions without CSC only
                ' after the transform reports success.
                esito = InserisciCarContr_Uni(nomefileCC, XSLTUniemensCCPath, inputFilePath) AndAlso Not AssentiCC(nomefileCC)
            Else
                nomefileCC = inputFilePath
                esito = True
            End If

            If Not esito Then
                ' The list is taken from the merged output, so it names only the positions the
                ' merge left without CSC.
                SaveDataSetNodiAssenti(GetDataSetErrori(nomefileCC), CCErrorResponsePath)
            End If

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo (esito={0}, nomefileCC={1})", esito, nomefileCC))
            Return esito
        End Function

        ''' <summary>
        ''' Writes the XSLT result of fileValidato to nomefileCC as tab-indented UTF-8.
        ''' </summary>
        Protected Overrides Function InserisciCarContr_Uni(ByVal nomefileCC As String, ByVal nomefileXSLTCC As String, ByVal fileValidato As String) As Boolean
            Dim esito As Boolean = False
            Dim oTF As Validatore.New2005.Transform = Nothing
            Dim wX As XmlWriter = Nothing
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo (nomefileCC={0}, nomefileXSLTCC={1}, fileValidato={2})", nomefileCC, nomefileXSLTCC, fileValidato))
            Try
                Dim sX As New XmlWriterSettings()
                sX.Indent = True
                sX.IndentChars = vbTab
                sX.OmitXmlDeclaration = False
                sX.Encoding = System.Text.Encoding.UTF8

                ' Creating the writer creates or truncates nomefileCC at once, before the
                ' stylesheet is even loaded.
                wX = XmlWriter.Create(nomefileCC, sX)
                oTF = New Validatore.New2005.Transform(nomefileXSLTCC)
                esito = oTF.TransformXML(fileValidato, wX)
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                esito = False
                ' Raise throws through Err.Raise after setting RaisedError. The Finally block
                ' still runs, but the closing log line and Return are reached only without an
                ' exception.
                ErrorHandler.Handler.Raise(True, Err.Number, "InserisciCarContr_Uni-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Finally
                ' Closing the writer flushes the transformed output and releases the file, even on
                ' failure. This must happen before CarContrOK reads nomefileCC again.
                If wX IsNot Nothing Then wX.Close()
                If oTF IsNot Nothing Then oTF.Dispose()
            End Try
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo (esito={0})", esito))
            Return esito
        End Function

        ''' <summary>
        ''' Asks the service for every position without CSC (one item per Matricola and month) and
        ''' writes the found ones (Esito 0) to CarContr\CarContr.xml. Returns True once that file is
        ''' written; False when there is nothing to ask. A call that fails or answers nothing writes
        ''' the CC log and raises the error.
        ''' </summary>
        Protected Overrides Function CaricaFileCarContr(ByVal fileValidato As String, ByRef responsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo (fileValidato={0})", fileValidato))

            Dim rc As Boolean = False
            Dim countRetry As Integer = 0
            Dim request As New GetCaratteristicheContributiveRequest2
            Dim richieste As New Dictionary(Of String, CaratteristicheContributiveData2)

            ' Starts empty, so only this call's errors decide whether the CC log is written and
            ' the run stopped.
            _ccErrMsg.Clear()

            Try
                FilesManager.EnsureFolder(FilesManager.Folder_CarContrPath)
                ' Set before any request, so the caller gets the answer file's path even when
                ' nothing is asked.
                responsePath = FilesManager.File_CarContrPath

                Dim nodes As XPathNodeIterator = GetNodesAssenti(fileValidato)
                While nodes.MoveNext()
                    Dim matricola As String = nodes.Current.ToString
                    Dim annoMese As String = nodes.Current.SelectSingleNode("../../AnnoMeseDenuncia").ToString
                    ' A position with an empty Matricola or month is skipped, not sent.
                    If matricola <> "" And annoMese <> "" Then
                        ' Takes characters 1-4 and 6-7 of the month. For example, "2023-04" gives
                        ' "20230401", the first day of the month.
                        Dim inizio As String = Mid$(annoMese, 1, 4) & Mid$(annoMese, 6, 2) & "01"
                        Dim item As New CaratteristicheContributiveData2
                        item.Matricola = matricola
                        item.PeriodoCompetenzaInizio = Convert.ToInt32(inizio)
                        ' Last day of the month: 20230401 plus one month is 20230501, and one day
                        ' less is 20230430. A month that does not form a valid date makes
                        ' ParseExact throw into the outer Catch.
                        item.PeriodoCompetenzaFine = Convert.ToInt32(DateTime.ParseExact(inizio, "yyyyMMdd", Nothing).AddMonths(1).AddDays(-1).ToString("yyyyMMdd"))
                        ' Matricola plus start date as the key means a position listed twice for
                        ' the same month is asked once. Each other month of that position still
                        ' gets its own item.
                        Dim key As String = matricola & "|" & item.PeriodoCompetenzaInizio
                        If Not richieste.ContainsKey(key) Then richieste.Add(key, item)
                    End If
                End While

                If richieste.Count > 0 Then
                    request.RichiestaDettaglioSospensioni = True
                    request.DataList = richieste.Values.ToArray()
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("{0} CC da richiedere", request.DataList.Length))

                    ' countRetry comes back as the number of calls made, for the null-data
                    ' message.
                    Dim response As GetCaratteristicheContributiveResponse2 = CallCCService(request, countRetry)

                    If response Is Nothing OrElse response.DataList Is Nothing Then
                        ' When the last call threw, CallCCService has already recorded it. The
                        ' generic message is added only when the last call returned Nothing
                        ' without an error.
                        If _ccErrMsg.Count = 0 Then
                            _ccErrMsg.Add(String.Concat(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff"), "/", New System.Diagnostics.StackFrame().GetMethod().Name, " -- ", "La chiamata al metodo WS_CC.GetCaratteristicheContributive2 ha tornato dati nulli (dopo ", countRetry.ToString, " tentativi)."))
                        End If
                    Else
                        Dim myTB As New DataTable("PosContributiva")
                        ' Rows.Add fills columns by position, so this order must match its
                        ' arguments: RaccUL takes UnitaOperative and TipoCessazione takes
                        ' CodiceStato.
                        For Each colonna As String In New String() {"Matricola", "AnnoMese", "CSC", "StringaCA", "SedeCompetente", "RaccUL", "CodiceFiscaleAzienda", "DataInizioAttivita", "DataPrelievoCarContrPC", "DataVariazioneStato", "TipoCessazione", "PresenzaSospensioni", "PeriodiInterruzione", "UnitaProduttive"}
                            myTB.Columns.Add(colonna, GetType(String))
                        Next
                        For Each cc As CaratteristicheContributiveResult2 In response.DataList
                            ' The start comes back as a yyyyMMdd number, so 20230401 becomes the
                            ' AnnoMese "2023-04".
                            Dim periodo As String = cc.PeriodoCompetenzaInizio.ToString
                            ' Only answers with Esito 0 become rows. The others are logged, and
                            ' nothing about them reaches the answer file.
                            If cc.Esito = 0 Then
                                myTB.Rows.Add(cc.Matricola, periodo.Substring(0, 4) & "-" & periodo.Substring(4, 2), cc.CSC, UpdateCA(cc.StringaCA), cc.SedeCompetente, cc.UnitaOperative, cc.CodiceFiscaleAzienda,
                                              cc.DataInizioAttivita, cc.DataPrelievoCarContrPC, cc.DataVariazioneStato, cc.CodiceStato, IIf(cc.PresenzaSospensioni, "S", "N"), BuildDettaglioSospensioni(cc.DettaglioSospensioni), cc.UnitaProduttive)
                            Else
                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("CC non trovata: Matricola={0} Periodo={1} Esito={2} Messaggio={3}", cc.Matricola, periodo, cc.Esito, cc.Messaggio))
                            End If
                        Next
                        ' A table with no rows still produces a file, so rc is True even when no
                        ' position was found.
                        myTB.WriteXml(responsePath)
                        rc = File.Exists(responsePath)
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Dataset con i risultati ({0} CC) scritto sul file {1}", myTB.Rows.Count, responsePath))
                    End If

                    ' Entries exist here only when no answer came back, so no answer file was
                    ' written in this run.
                    If _ccErrMsg.Count > 0 Then
                        Dim errorDescription As String = "Si è verificato un problema nel recupero delle Caratteristiche Contributive. L'elaborazione non può continuare. Si prega di ripetere l'operazione."
                        Try
                            ' A failure while writing the log is only logged, so the exception
                            ' below is still thrown.
                            Dim writer As New XmlTextWriter(FilesManager.File_CCLOGPath, System.Text.Encoding.UTF8)
                            writer.WriteStartDocument()
                            writer.WriteStartElement("CCLog")
                            ' CCSource takes the name of the running method from the current stack
                            ' frame.
                            writer.WriteAttributeString("CCSource", New System.Diagnostics.StackFrame().GetMethod().Name)
                            writer.WriteElementString("ErrorDescription", errorDescription)
                            For Each exMessage As String In _ccErrMsg
                                writer.WriteElementString("TechnicalErrorDescription", exMessage)
                            Next
                            writer.WriteEndElement()
                            writer.WriteEndDocument()
                            writer.Close()
                        Catch ex As Exception
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                        End Try
                        ' Caught by the outer Catch, which logs it and raises it again through
                        ' ErrorHandler with RaisedError set.
                        Throw New Exception(errorDescription)
                    End If
                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                rc = False
                ' Err.Raise throws here, so the closing log line and Return run only when no error
                ' occurred.
                ErrorHandler.Handler.Raise(True, Err.Number, "CaricaFileCarContr-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            End Try

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo (rc={0})", rc))
            Return rc
        End Function

        ''' <summary>
        ''' Up to three calls, 3 seconds apart, with the endpoint named by appSetting BindingWCF and
        ''' the client certificate. The error of the last call is recorded in CCErrMsg.
        ''' </summary>
        Private Function CallCCService(ByVal request As GetCaratteristicheContributiveRequest2, ByRef outcRetry As Integer) As GetCaratteristicheContributiveResponse2
            Dim response As GetCaratteristicheContributiveResponse2 = Nothing
            Dim certificato As New ResponseCert
            Const maxRetry As Integer = 3

            ' Reset here so that, on return, it holds the number of calls made.
            outcRetry = 0
            ' Stops at the first non-Nothing answer or after the third call. An answer of Nothing
            ' without an exception is retried like a failure.
            While response Is Nothing And outcRetry < maxRetry
                outcRetry += 1
                Try
                    ' ServicePointManager is process-wide, so this callback governs every later
                    ' HTTPS connection made through it in the process.
                    ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)
                    ' A new client is built and disposed on each attempt, so no channel from an
                    ' earlier call is reused.
                    Using client As New CaratteristicheContributiveClient(System.Configuration.ConfigurationManager.AppSettings.Get("BindingWCF"))
                        client.ClientCredentials.ClientCertificate.Certificate = certificato.Response
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Chiamata #{0} a GetCaratteristicheContributive2", outcRetry))
                        response = client.GetCaratteristicheContributive2(request)
                    End Using
                Catch ex As Exception
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                    ' Earlier failures are only logged. Only the third reaches _ccErrMsg, which
                    ' makes CaricaFileCarContr write the CC log and stop.
                    If outcRetry = maxRetry Then _ccErrMsg.Add(String.Concat(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff"), "/", New System.Diagnostics.StackFrame().GetMethod().Name, " -- ", ex.Message))
                End Try
                ' Waits only between attempts, never after the last, so three failures add at most
                ' 6 seconds.
                If response Is Nothing And outcRetry < maxRetry Then System.Threading.Thread.Sleep(3000)
            End While

            Return response
        End Function

        Private Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
            ' A server certificate is accepted only when no SSL policy error is reported.
            Return sslPolicyErrors = SslPolicyErrors.None
        End Function

        ''' <summary>
        ''' One PosContributiva row (Matricola, Anno, Mese) per position still without CSC.
        ''' </summary>
        Private Function GetDataSetErrori(ByVal nomefileCC As String) As DataSet
            Dim rc As New DataSet
            Dim oTB As New DataTable("PosContributiva")
            oTB.Columns.Add("Matricola", GetType(String))
            oTB.Columns.Add("Anno", GetType(String))
            oTB.Columns.Add("Mese", GetType(String))

            Dim nodes As XPathNodeIterator = GetNodesAssenti(nomefileCC)
            While nodes.MoveNext()
                Dim matricola As String = nodes.Current.ToString
                Dim annoMese As String = nodes.Current.SelectSingleNode("../../AnnoMeseDenuncia").ToString
                If matricola <> "" And annoMese <> "" Then
                    ' "2023-04" is split into Anno "2023" and Mese "04". The display reads the
                    ' three columns by position.
                    oTB.Rows.Add(matricola, Mid$(annoMese, 1, 4), Mid$(annoMese, 6, 2))
                End If
            End While
            rc.Tables.Add(oTB)
            Return rc
        End Function

        Public Overrides Sub SaveDataSetNodiAssenti(ByVal ds As DataSet, ByVal dsPath As String)
            ' Written without an inline schema, so reading it back through GetDataSetNodiAssenti
            ' infers string columns.
            ds.WriteXml(dsPath)
        End Sub

        Public Overrides Function GetDataSetNodiAssenti(ByVal dsPath As String) As Object
            Dim ds As New DataSet
            ds.ReadXml(dsPath)
            Return ds
        End Function

        ''' <summary>
        ''' Deletes CarContr\CarContr.xml; True when the file is gone afterwards.
        ''' </summary>
        Public Overrides Function DeleteServiceResponseFile() As Boolean
            Dim deleted As Boolean = False
            Try
                ' File.Delete does not fail when the file is absent, so the result is then True.
                File.Delete(FilesManager.File_CarContrPath)
                deleted = Not File.Exists(FilesManager.File_CarContrPath)
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                ' Visible through CCErrMsg until the next CaricaFileCarContr clears the list. The
                ' method then returns False.
                _ccErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New System.Diagnostics.StackFrame().GetMethod().Name & " -- " & "Si è verificato un errore durante il tentativo di cancellazione preventiva del file " & FilesManager.File_CarContrPath & " (" & ex.Message & ")")
            End Try
            Return deleted
        End Function

        ''' <summary>
        ''' Each period becomes "start,initial state,end,final state" (dates yyyy-MM-dd), periods
        ''' joined by "|": the form FenviRio.NodoCC splits.
        ''' </summary>
        Private Function BuildDettaglioSospensioni(ByVal lista() As PeriodoSospensione) As String
            ' A missing list and an empty array both give an empty string.
            If lista Is Nothing Then Return String.Empty
            Dim periodi As New List(Of String)
            For Each ps As PeriodoSospensione In lista
                ' For example, a period from 2023-01-10 to 2023-02-05 gives
                ' "2023-01-10,X,2023-02-05,Y", where X and Y are the initial and final state
                ' codes.
                periodi.Add(String.Format("{0},{1},{2},{3}", ps.DataInizioInterruzione.ToString("yyyy-MM-dd"), ps.CodiceStatoIniziale, ps.DataFineInterruzione.ToString("yyyy-MM-dd"), ps.CodiceStatoFinale))
            Next
            Return String.Join("|", periodi)
        End Function

        ''' <summary>
        ''' Keeps the two-character codes made of a digit and a letter, comma-separated and upper
        ''' case: "1A2b99" gives "1A,2B".
        ''' </summary>
        Private Function UpdateCA(ByVal stringaCA As String) As String
            Dim codici As New List(Of String)
            If stringaCA IsNot Nothing Then
                Dim s As String = stringaCA.Trim.ToUpper
                ' Pairs are read only at even offsets, so a code must be aligned. "12A3" gives
                ' "12" and "A3", neither valid, so the result is empty. An odd last character is
                ' ignored.
                For i As Integer = 0 To s.Length - 2 Step 2
                    ' The string is already upper case, so lower-case input letters pass the
                    ' letter test.
                    If Char.IsDigit(s(i)) AndAlso s(i + 1) >= "A"c AndAlso s(i + 1) <= "Z"c Then codici.Add(s.Substring(i, 2))
                Next
            End If
            ' Nothing as input, or no valid pair, gives an empty string.
            Return String.Join(",", codici)
        End Function

    End Class

End Namespace
