' Fills in missing contributory characteristics for an EMens declaration. CarContrOK is the entry
' point and runs two steps in order. First, CaricaFileCarContr collects every Matricola that has
' no CSC, asks the WCF service for its data through CallCCService, and writes the successful
' results to CarContr.xml. Second, InserisciCarContr_Uni applies the XSLT to the input file to
' produce nomefileCC. The _ccErrMsg list is shared by the loading step and the service call: it is
' cleared before each load, and any entry in it stops the run with a CCLog file and an exception.
' If the transform fails, GetNodesAssenti and GetDataSetErrori list the declarations still lacking
' a CSC in the output file, and that list is saved to CCErrorResponsePath.
Imports Validatore.New2005
Imports PlainLogger.PlainLogger
Imports UniEMensIndiv.ErrorHandler
Imports UniEMensIndiv.WS_CC
Imports System.ServiceModel
Imports System.Xml
Imports System.Xml.XPath
Imports System.Net
Imports System.Security.Cryptography
Imports System.Web.Services
Imports System.IO
Imports System.Threading

Namespace ExtServices.CarContrEMens2

    Partial Friend Class CarContrEmens2
        Inherits CarContrEMens2Base

#Region "Declarations and properties"

        ''' <summary>
        ''' Technical error lines filled by CaricaFileCarContr and CallCCService. Each entry has the
        ''' form "timestamp/method -- message". A non-empty list after the service call makes
        ''' CaricaFileCarContr write the CCLog file and throw.
        ''' </summary>
        Private _ccErrMsg As New List(Of String)

        ''' <summary>
        ''' Returns the list itself rather than a copy, so anything a caller adds or removes changes
        ''' what CaricaFileCarContr checks. The list is cleared at the start of every load.
        ''' </summary>
        Public ReadOnly Property CCErrMsg() As List(Of String)
            Get
                Return _ccErrMsg
            End Get
        End Property
#End Region

#Region "Public methods"

        ''' <summary>
        ''' Returns True when the file holds at least one ListaDenunceIndividuali without a
        ''' CaratteristicheContributive/CSC, at any depth under the root element. It uses the same
        ''' XPath as GetNodesAssenti.
        ''' </summary>
        Public Overrides Function AssentiCC(ByVal inputFilePath As String) As Boolean
            Dim iterator As XPathNodeIterator = Me.GetNodesAssenti(inputFilePath)
            If iterator.Count > 0 Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Runs the load and then the transform. When the load returns False (for example nothing
        ''' needs to be requested, or the support folder is missing), nomefileCC is set to the input
        ''' path and the result is True, so the caller goes on with the unchanged file. Only a
        ''' failed transform gives False, and in that case an error list is also saved.
        ''' </summary>
        Public Overrides Function CarContrOK(ByVal inputFilePath As String, ByRef nomefileCC As String) As Boolean

            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Inizio metodo (inputFilePath={inputFilePath}, nomefileCC={nomefileCC})")

            Dim esito As Boolean
            Dim serviceResponsePath As String = ""

            ' The response path is filled by CaricaFileCarContr, but this method does not use it
            ' afterwards.
            esito = Me.CaricaFileCarContr(inputFilePath, serviceResponsePath)

            If esito Then
                'Chiama XSLTEmensCCPath
                'In uscita dovremmo avere $FileCCUni
                esito = Me.InserisciCarContr_Uni(nomefileCC, XSLTEmensCCPath, inputFilePath)
            Else
                ' Pass-through case: the validated input file stands in as the output, and the
                ' step counts as successful.
                nomefileCC = inputFilePath
                esito = True
            End If

            If esito = False Then
                ' Reads nomefileCC, which after a transform attempt is the XSLT output, to list
                ' the Matricola/month pairs that still lack a CSC.
                Dim dsErrori As DataSet = Me.GetDataSetErrori(nomefileCC)
                Me.SaveDataSetNodiAssenti(dsErrori, CCErrorResponsePath)
            End If

            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Fine metodo (esito={esito}, nomefileCC={nomefileCC})")

            Return esito

        End Function

#End Region

#Region "Nuova gestione"

        ''' <summary>
        ''' Writes the XSLT result of fileValidato into nomefileCC as tab-indented UTF-8 XML with a
        ''' declaration. The result is True only when TransformXML reports success. Any exception is
        ''' logged, sets the result to False and is passed to Handler.Raise.
        ''' </summary>
        Private Function InserisciCarContr_Uni(ByVal nomefileCC As String, ByVal nomefileXSLTCC As String, ByVal fileValidato As String) As Boolean
            Dim _rc As Boolean
            Dim oTF As Transform = Nothing
            Dim wX As XmlWriter = Nothing
            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Inizio metodo (nomefileCC={nomefileCC}, nomefileXSLTCC={nomefileXSLTCC}, fileValidato={fileValidato})")

            Try
                Dim sX As XmlWriterSettings = New XmlWriterSettings()
                With sX
                    .Indent = True
                    .IndentChars = vbTab
                    .OmitXmlDeclaration = False
                    .Encoding = System.Text.Encoding.UTF8
                End With

                ' XmlWriter.Create creates the output file, or overwrites it if it exists, before
                ' the transform runs.
                wX = XmlWriter.Create(nomefileCC, sX)
                oTF = New Transform(nomefileXSLTCC)

                If Not IsNothing(oTF) Then
                    If oTF.TransformXML(fileValidato, wX) Then
                        _rc = True
                    Else
                        _rc = False
                    End If
                End If

                ' The writer is closed and cleared here, so the Finally block closes it only if an
                ' exception struck earlier.
                wX.Close()
                wX = Nothing

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                _rc = False
                Call Handler.Raise(True, Err().Number, "InserisciCarContr_Uni-->" & Err().Source, Err().Description, Err().HelpFile, Err().HelpContext)
            Finally
                ' The Finally block guarantees the output file handle is released and the
                ' Transform is disposed on every path.
                If wX IsNot Nothing Then wX.Close()
                If oTF IsNot Nothing Then oTF.Dispose()
            End Try

            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Fine metodo (esito={_rc})")
            Return _rc

        End Function

        ''' <summary>
        ''' Builds the service request from the validated file, calls the service, and writes the
        ''' successful results to CarContr.xml under the application folder. The ByRef argument
        ''' receives that file path. The method returns True only when that file exists at the end.
        ''' Any collected error message causes a CCLog file to be written and an exception to be
        ''' thrown, which the outer Catch routes to Handler.Raise.
        ''' </summary>
        Private Function CaricaFileCarContr(ByVal fileValidato As String, ByRef serviceResponsePath As String) As Boolean

            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Inizio metodo (fileValidato={fileValidato}, serviceResponsePath={serviceResponsePath})")

            Dim _rc As Boolean

            Dim request As New GetCaratteristicheContributiveRequest2
            ' Keyed by "Matricola|start|end", so the same company and month found in several
            ' declarations is requested only once.
            Dim dicTrip As New Dictionary(Of String, CaratteristicheContributiveData2)

            Dim dicResult As Dictionary(Of String, CaratteristicheContributiveData2).KeyCollection

            ' Asks the service to include suspension details, which BuildDettaglioSospensioni
            ' later turns into the PeriodiInterruzione column.
            request.RichiestaDettaglioSospensioni = True

            ' Clears messages from any earlier run, so that the check on _ccErrMsg further down
            ' only sees errors from this call.
            Me._ccErrMsg.Clear()

            Try
                'variabili x impostazione sequenziale richiesta CC
                Dim ccDataSeq As CaratteristicheContributiveData2
                Dim key As String
                Dim i As Integer
                Dim dicr As String


                Dim appPath As String
                Dim myTB As DataTable
                Dim myDC As DataColumn
                Dim xDoc As XPathDocument
                Dim xPathExpr As XPathExpression
                Dim xpathIterator As XPathNodeIterator
                Dim anno As String
                Dim meseDen As String
                Dim annoMeseDen As String
                Dim matricola As String
                Dim xNav As XPathNavigator

                appPath = Path.Combine(FilesManager.Folder_AppPath, "CarContr")
                serviceResponsePath = Path.Combine(appPath, "CarContr.xml")

                ' The folder is only checked for existence, not created. If it is missing, a
                ' message box is shown and the method returns False, which CarContrOK treats as
                ' pass-through.
                If Directory.Exists(appPath) Then
                    _rc = True
                Else
                    _rc = False
                    MsgBox("Impossibile creare la cartella di appoggio" & appPath, MsgBoxStyle.Critical)
                End If

                If _rc Then
                    xDoc = New XPathDocument(fileValidato)
                    xNav = xDoc.CreateNavigator()
                    ' Unlike GetNodesAssenti, this XPath only looks at declarations directly under
                    ' an Azienda element. It selects the Matricola of each ListaDenunceIndividuali
                    ' that has no CSC yet.
                    xPathExpr = xNav.Compile("*//Azienda/ListaDenunceIndividuali[not(CaratteristicheContributive/CSC)]/Matricola")
                    xpathIterator = xNav.Select(xPathExpr)
                    ' A count of zero leaves _rc unchanged. That empty case ends later, because
                    ' DataList then has length 0 and _rc is reset to False.
                    If Not (xpathIterator Is Nothing) AndAlso xpathIterator.Count > 0 Then _rc = True
                End If

                If _rc Then
                    Do While xpathIterator.MoveNext()
                        matricola = xpathIterator.Current.ToString
                        ' Goes from Matricola up through ListaDenunceIndividuali to its Azienda,
                        ' and reads AnnoMeseDenuncia there.
                        annoMeseDen = xpathIterator.Current.SelectSingleNode("../../AnnoMeseDenuncia").ToString
                        If matricola <> "" And annoMeseDen <> "" Then
                            ' AnnoMeseDenuncia is expected in the form yyyy-MM. Characters 1–4
                            ' give the year and characters 6–7 give the month, skipping the dash.
                            anno = Mid$(annoMeseDen, 1, 4)
                            meseDen = Mid$(annoMeseDen, 6, 2)
                            ' Turns the period into yyyyMM01, the first day of the month. The
                            ' service period runs from that day to the month's last day, which
                            ' UltimoGiornoDelMese computes, both as yyyyMMdd integers.
                            annoMeseDen = anno & meseDen & "01"
                            ccDataSeq = New CaratteristicheContributiveData2
                            ccDataSeq.Matricola = matricola
                            ccDataSeq.PeriodoCompetenzaInizio = Convert.ToInt32(annoMeseDen)
                            ccDataSeq.PeriodoCompetenzaFine = Convert.ToInt32(UltimoGiornoDelMese(annoMeseDen))
                            dicr = ccDataSeq.Matricola & "|" & ccDataSeq.PeriodoCompetenzaInizio.ToString & "|" & ccDataSeq.PeriodoCompetenzaFine.ToString
                            ' Keeps only the first occurrence of each key, so repeated
                            ' company/month pairs add no duplicate entries to the request.
                            If Not dicTrip.ContainsKey(dicr) Then dicTrip.Add(dicr, ccDataSeq)
                        End If
                    Loop
                End If

                If _rc Then

                    With request

                        ' Sizes DataList to the number of unique keys. With zero keys the upper
                        ' bound is -1, which gives an empty array rather than Nothing.
                        ReDim Preserve .DataList(dicTrip.Count - 1)

                        i = 0
                        ' Copies the dictionary values into the array in the order the dictionary
                        ' enumerates its keys.
                        For Each key In dicTrip.Keys
                            request.DataList(i) = dicTrip(key)
                            i += 1
                        Next

                    End With

                End If

                If _rc Then
                    If (request.DataList IsNot Nothing) AndAlso request.DataList.Count > 0 Then
                        _rc = True
                    End If
                End If

                If _rc Then

                    ' _rc is reset here and becomes True again only when CarContr.xml has been
                    ' written. An empty request, a null response or an empty response list
                    ' therefore all return False.
                    _rc = False

                    If request.DataList.Length > 0 Then

                        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"{request.DataList.Length} CC da richiedere")

                        '########INIZIO CHIAMATA AL WS
                        Dim myResp As GetCaratteristicheContributiveResponse2

                        Dim doCall As Boolean = True
                        Dim countRetry As Integer = 0

                        Try
                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Chiamata a CallCCService (DB2)")
                            ' countRetry is passed ByRef and comes back with the number of
                            ' attempts CallCCService made, for use in the error messages.
                            myResp = CallCCService(request, countRetry)
                            ' A null response, whether from exhausted retries or a failed call,
                            ' adds a message to the list. That message forces the CCLog file and
                            ' the exception further down.
                            If (myResp Is Nothing) Then
                                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, $"CallCCService ha tornato dati nulli dopo {countRetry} tentativi")
                                CCErrMsg.Add(String.Concat(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff"), "/", New System.Diagnostics.StackFrame().GetMethod().Name, " -- ", "La chiamata al metodo WS_CC.GetCaratteristicheContributive2 ha tornato dati nulli (dopo ", countRetry.ToString, " tentativi)."))
                            End If
                        Catch ex As Exception
                            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                            CCErrMsg.Add(String.Concat(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff"), "/", New System.Diagnostics.StackFrame().GetMethod().Name, " -- ", ex.Message, " (dopo ", countRetry.ToString, " tentativi)"))
                        End Try

                        '########FINE CHIAMATA AL WS
                        If Not (myResp Is Nothing) Then

                            ' The three nested checks log separately a null response, a null
                            ' DataList and an empty DataList. None of these writes CarContr.xml,
                            ' so _rc stays False.
                            If Not (myResp.DataList Is Nothing) Then

                                If myResp.DataList.Count > 0 Then

                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"{myResp.DataList.Count} CC ritornate")

                                    ' The column names define the element names in CarContr.xml,
                                    ' so renaming a column changes the XML that the XSLT step can
                                    ' read.
                                    myTB = New DataTable

                                    myDC = New DataColumn
                                    myDC.ColumnName = "Matricola"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "AnnoMese"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "CSC"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "StringaCA"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "SedeCompetente"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "RaccUL"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "CodiceFiscaleAzienda"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "DataInizioAttivita"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "DataPrelievoCarContrPC"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "DataVariazioneStato"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "TipoCessazione"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "PresenzaSospensioni"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "PeriodiInterruzione"
                                    myTB.Columns.Add(myDC)

                                    myDC = New DataColumn
                                    myDC.ColumnName = "UnitaProduttive"
                                    myTB.Columns.Add(myDC)

                                    Dim myDR As DataRow

                                    For i0 As Integer = 0 To myResp.DataList.Count - 1
                                        ' Only entries with Esito 0 become rows. Other entries are
                                        ' only logged with their message, so those company/month
                                        ' pairs are missing from CarContr.xml.
                                        If myResp.DataList(i0).Esito = 0 Then    'vuol dire ok
                                            myDR = myTB.NewRow
                                            myDR("Matricola") = myResp.DataList(i0).Matricola
                                            ' Turns the yyyyMMdd start integer back into yyyy-MM,
                                            ' the same form as AnnoMeseDenuncia. For example, a
                                            ' start of yyyy0501 becomes "yyyy-05".
                                            myDR("AnnoMese") = String.Format("{0}-{1}", myResp.DataList(i0).PeriodoCompetenzaInizio.ToString.Substring(0, 4), myResp.DataList(i0).PeriodoCompetenzaInizio.ToString.Substring(4, 2))
                                            myDR("CSC") = myResp.DataList(i0).CSC
                                            ' UpdateCA keeps only the valid two-character codes
                                            ' from the returned string, joined by commas.
                                            myDR("StringaCA") = UpdateCA(myResp.DataList(i0).StringaCA)
                                            myDR("SedeCompetente") = myResp.DataList(i0).SedeCompetente
                                            myDR("RaccUL") = myResp.DataList(i0).UnitaOperative
                                            myDR("CodiceFiscaleAzienda") = myResp.DataList(i0).CodiceFiscaleAzienda
                                            myDR("DataInizioAttivita") = myResp.DataList(i0).DataInizioAttivita
                                            myDR("DataPrelievoCarContrPC") = myResp.DataList(i0).DataPrelievoCarContrPC
                                            myDR("DataVariazioneStato") = myResp.DataList(i0).DataVariazioneStato
                                            myDR("TipoCessazione") = myResp.DataList(i0).CodiceStato
                                            ' The boolean becomes "S" for True and "N" otherwise.
                                            myDR("PresenzaSospensioni") = IIf(myResp.DataList(i0).PresenzaSospensioni = True, "S", "N")
                                            myDR("PeriodiInterruzione") = Me.BuildDettaglioSospensioni(myResp.DataList(i0).DettaglioSospensioni)
                                            myDR("UnitaProduttive") = myResp.DataList(i0).UnitaProduttive

                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"CC #{i0 + 1}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  Matricola={myDR("Matricola")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  AnnoMese={myDR("AnnoMese")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  CSC={myDR("CSC")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  StringaCA={myDR("StringaCA")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  SedeCompetente={myDR("SedeCompetente")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  RaccUL={myDR("RaccUL")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  CodiceFiscaleAzienda={myDR("CodiceFiscaleAzienda")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  DataInizioAttivita={myDR("DataInizioAttivita")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  DataPrelievoCarContrPC={myDR("DataPrelievoCarContrPC")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  DataVariazioneStato={myDR("DataVariazioneStato")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  TipoCessazione={myDR("TipoCessazione")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  PresenzaSospensioni={myDR("PresenzaSospensioni")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  PeriodiInterruzione={myDR("PeriodiInterruzione")}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  UnitaProduttive={myDR("UnitaProduttive")}")

                                            myTB.Rows.Add(myDR)
                                        Else
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"CC #{i0 + 1}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  Matricola={myResp.DataList(i0).Matricola}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  AnnoMese={String.Format("{0}-{1}", myResp.DataList(i0).PeriodoCompetenzaInizio.ToString.Substring(0, 4), myResp.DataList(i0).PeriodoCompetenzaInizio.ToString.Substring(4, 2))}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  Esito={myResp.DataList(i0).Esito}")
                                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"  Messaggio={myResp.DataList(i0).Messaggio}")
                                        End If
                                    Next


                                    ' The table name becomes the element name of each row in the
                                    ' written XML.
                                    myTB.TableName = "PosContributiva"
                                    myTB.WriteXml(serviceResponsePath)

                                    ' Success is judged by whether the file exists after WriteXml,
                                    ' not by how many rows it holds. A file with zero rows still
                                    ' counts as written.
                                    _rc = File.Exists(serviceResponsePath)
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Dataset con i risultati scritto sul file {serviceResponsePath}")

                                Else
                                    ' 0 CC tornate nella lista
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, $"Il web service ha risposto correttamente, ma nessuna CC è stata trovata a fronte dei dati forniti")
                                End If

                            Else
                                ' Oggetto lista nullo
                                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, $"Il web service ha tornato una response, ma la relativa struttura CC è nulla")
                            End If

                        Else
                            ' Oggetto response nullo
                            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, $"Il web service ha tornato una response nulla")
                        End If

                        ' Any message from the service call, including one raised on a later
                        ' retry, stops processing here, even if CarContr.xml was already written.
                        If Me._ccErrMsg.Count > 0 Then
                            Dim errorDescription As String = "Si è verificato un problema nel recupero delle Caratteristiche Contributive. L'elaborazione non può continuare. Si prega di ripetere l'operazione."

                            Try
                                ' The CCLog file carries a fixed description for the user, plus
                                ' one TechnicalErrorDescription element per collected message. A
                                ' failure while writing it is only logged, so the exception below
                                ' is still thrown.
                                Dim writer As New System.Xml.XmlTextWriter(FilesManager.File_CCLOGPath, System.Text.Encoding.UTF8)
                                writer.WriteStartDocument()
                                writer.WriteStartElement("CCLog")
                                writer.WriteAttributeString("CCSource", New System.Diagnostics.StackFrame().GetMethod().Name)
                                writer.WriteElementString("ErrorDescription", errorDescription)
                                For Each exMessage As String In Me._ccErrMsg
                                    writer.WriteElementString("TechnicalErrorDescription", exMessage)
                                Next
                                writer.WriteEndElement()
                                writer.WriteEndDocument()
                                writer.Flush()
                                writer.Close()
                            Catch ex As Exception
                                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                            End Try

                            ' The thrown exception is caught by the outer Catch below, so the
                            ' method ends through Handler.Raise with _rc False.
                            Throw (New Exception(errorDescription))
                        End If

                    End If

                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                _rc = False
                ' The error is reported with the method name prefixed to its source, in the same
                ' way as InserisciCarContr_Uni.
                Call Handler.Raise(True, Err().Number, "CaricaFileCarContr-->" & Err().Source, Err().Description, Err().HelpFile, Err().HelpContext)
            Finally

            End Try

            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Fine metodo (bContinua={_rc})")
            Return _rc

        End Function

        ''' <summary>
        ''' Makes up to three direct calls, 3 seconds apart, and stops at the first non-null
        ''' response. A ProtocolException on the third direct call starts up to three more calls,
        ''' with the process default proxy replaced by an empty WebProxy. outcRetry reports the
        ''' proxy attempt count if that fallback ran, and the direct count otherwise. For example,
        ''' three direct failures followed by a proxy success on the first try give 1.
        ''' </summary>
        Private Function CallCCService(ByVal request As GetCaratteristicheContributiveRequest2, ByRef outcRetry As Integer) As GetCaratteristicheContributiveResponse2

            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Inizio metodo")

            Dim response As GetCaratteristicheContributiveResponse2 = Nothing
            Dim certificato As New ResponseCert

            ' The ByRef counter is reset, so a value left by the caller never carries into the
            ' result.
            outcRetry = 0
            Dim maxRetry As Integer = 3
            Dim callRetry As Integer = 0
            Dim callRetryProxy As Integer = 0
            Dim doCall As Boolean = True

            'Condizione iniziale prevede che doCall sia True quindi partiamo subito con le prime chiamate
            While doCall And callRetry < maxRetry

                Try
                    callRetry += 1
                    ' ServicePointManager's callback is process-wide, so setting it here affects
                    ' every HTTPS connection the process makes, not just this client.
                    ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)

                    ' The endpoint configuration name comes from the BindingWCF application
                    ' setting. A new client is created and disposed on each attempt.
                    Using comunicaRegClient = New UniEMensIndiv.WS_CC.CaratteristicheContributiveClient(System.Configuration.ConfigurationManager.AppSettings.Get("BindingWCF"))

                        ' The client certificate comes from ResponseCert.Response and is attached
                        ' before every call.
                        comunicaRegClient.ClientCredentials.ClientCertificate.Certificate = certificato.Response

                        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Chiamata #{callRetry} a GetCaratteristicheContributive2")
                        response = comunicaRegClient.GetCaratteristicheContributive2(request)
                        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Chiamata a GetCaratteristicheContributive2 effettuata")
                    End Using

                    ' Se la temporary map è valorizzata significa che è andata bene e quindi non bisogna fare altre chiamate
                    ' Se la response è nulla ed è il terzo retry si potrebbe effettuare un'altra chiamata. Non ero sicuro di farlo perchè la response in quel caso è sempre nulla
                    If Not response Is Nothing Or (response Is Nothing And callRetry = maxRetry) Then doCall = False

                Catch exPE As ProtocolException
                    ' A ProtocolException on the first or second attempt only logs and lets the
                    ' loop retry. The proxy fallback starts only once the direct attempts are used
                    ' up.
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, exPE)
                    'Alla ProtocolException è associata l'impossibilità di utilizzare le quotazioni
                    If callRetry = maxRetry Then
                        ' Exceptions raised inside this fallback are not caught by the Catch
                        ' below. They leave CallCCService and are handled by the caller's Try.
                        callRetryProxy = 0
                        Dim doCallProxy = True

                        ' maxRetry è raggiungo nella chiamata senza proxy. Se il proxy ha problemi (SOLO PER PROTOCOLLO HTTP) questa eccezione viene lanciata
                        While doCallProxy And callRetryProxy < maxRetry
                            callRetryProxy += 1
                            Using comunicaRegClientProxy = New UniEMensIndiv.WS_CC.CaratteristicheContributiveClient(System.Configuration.ConfigurationManager.AppSettings.Get("BindingWCF"))
                                ' The current default proxy is saved so the Finally block can put
                                ' it back whatever the call does.
                                Dim defaultProxy As IWebProxy = WebRequest.DefaultWebProxy
                                Try
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Impostazione proxy di default")
                                    ' The replacement WebProxy has no address, and it changes the
                                    ' default for the whole process until it is restored.
                                    WebRequest.DefaultWebProxy = New WebProxy

                                    comunicaRegClientProxy.ClientCredentials.ClientCertificate.Certificate = certificato.Response
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Chiamata #{callRetryProxy} a GetCaratteristicheContributive2")
                                    response = comunicaRegClientProxy.GetCaratteristicheContributive2(request)
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Chiamata a GetCaratteristicheContributive2 effettuata")

                                    ' Se la temporary map è valorizzata significa che è andata bene e quindi non bisogna fare altre chiamate
                                    ' Se la response è nulla ed è il terzo retry si potrebbe effettuare un'altra chiamata. Non ero sicuro di farlo perchè la response in quel caso è sempre nulla
                                    If Not response Is Nothing Or (response Is Nothing And callRetryProxy = maxRetry) Then doCallProxy = False
                                Finally
                                    PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Ripristino proxy precedente")
                                    ' The saved default proxy is restored after every proxy
                                    ' attempt, whether the call succeeded or failed.
                                    WebRequest.DefaultWebProxy = defaultProxy
                                End Try
                            End Using
                            ' Waits 3 seconds between proxy attempts, but not after a success or
                            ' after the last attempt.
                            If doCallProxy And callRetryProxy < maxRetry Then Thread.Sleep(3000)
                        End While
                    End If

                Catch ex As Exception
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                    ' Only a failure on the last direct attempt is recorded for the caller.
                    ' Earlier failures are only logged because they will be retried.
                    If callRetry = maxRetry Then Me._ccErrMsg.Add(String.Concat(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff"), "/", New System.Diagnostics.StackFrame().GetMethod().Name, " -- ", ex.Message))
                End Try

                ' The 3-second pause happens only when another direct attempt will follow.
                If doCall And callRetry < maxRetry Then
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Attesa di 3 secondi prima del prossimo tentativo")
                    Thread.Sleep(3000)
                End If

            End While

            ' Once the proxy loop has run, callRetryProxy is greater than 0. For example, three
            ' direct calls and two proxy calls give 2.
            outcRetry = IIf(callRetryProxy > 0, callRetryProxy, callRetry)
            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Fine metodo (outcRetry={outcRetry})")
            Return response

        End Function

        ''' <summary>
        ''' Accepts the server certificate only when the TLS stack reports no SSL policy error at
        ''' all.
        ''' </summary>
        Private Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean

            Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None

        End Function

        ''' <summary>
        ''' Builds a DataSet with one PosContributiva table of Matricola/Anno/Mese strings. It has
        ''' one row per declaration in nomefileCC that still has no CSC. Entries with an empty
        ''' Matricola or AnnoMeseDenuncia are skipped.
        ''' </summary>
        Private Function GetDataSetErrori(ByVal nomefileCC As String) As DataSet

            Dim rc As New DataSet
            Dim oTB As New DataTable
            Dim iterator As XPathNodeIterator
            Dim anno As String
            Dim meseDen As String
            Dim annoMeseDen As String
            Dim matricola As String

            oTB.TableName = "PosContributiva"
            oTB.Columns.Add("Matricola", GetType(String))
            oTB.Columns.Add("Anno", GetType(String))
            oTB.Columns.Add("Mese", GetType(String))

            ' Reads the transformed output file, not the original input, so only pairs the
            ' transform left without a CSC are listed.
            iterator = Me.GetNodesAssenti(nomefileCC)

            Do While iterator.MoveNext()
                matricola = iterator.Current.ToString
                ' The same relative path as in CaricaFileCarContr: from Matricola up two levels to
                ' AnnoMeseDenuncia.
                annoMeseDen = iterator.Current.SelectSingleNode("../../AnnoMeseDenuncia").ToString
                If matricola <> "" And annoMeseDen <> "" Then
                    anno = Mid$(annoMeseDen, 1, 4)
                    ' Characters 6–7 of a yyyy-MM value give the month as two digits, for example
                    ' "05".
                    meseDen = Mid$(annoMeseDen, 6, 2)
                    oTB.Rows.Add(matricola, anno, meseDen)
                End If
            Loop
            rc.Tables.Add(oTB)

            Return rc

        End Function

        ''' <summary>
        ''' Returns an iterator over the Matricola of every ListaDenunceIndividuali that has no
        ''' CaratteristicheContributive/CSC, at any depth under the root element. The whole file is
        ''' loaded into an XPathDocument for this.
        ''' </summary>
        Private Function GetNodesAssenti(ByVal inputFilePath As String) As XPathNodeIterator

            Dim xDoc As XPathDocument
            Dim xPathExpr As XPathExpression
            Dim xNav As XPathNavigator
            Dim xpathIterator As XPathNodeIterator

            xDoc = New XPathDocument(inputFilePath)
            xNav = xDoc.CreateNavigator
            ' The expression does not require an Azienda parent, so it can match more nodes than
            ' the XPath used when building the request.
            xPathExpr = xNav.Compile("*//ListaDenunceIndividuali[not(CaratteristicheContributive/CSC)]/Matricola")

            xpathIterator = xNav.Select(xPathExpr)
            Return xpathIterator

        End Function

        ''' <summary>
        ''' Writes the DataSet as XML to the given path, replacing any file already there.
        ''' </summary>
        Private Sub SaveDataSetNodiAssenti(ByVal ds As DataSet, ByVal dsPath As String)

            ds.WriteXml(dsPath)

        End Sub

        ''' <summary>
        ''' Joins each suspension period as "start,initial state,end,final state", with dates
        ''' written as yyyy-MM-dd and periods separated by "|". Two periods give "a,b,c,d|e,f,g,h".
        ''' A null or empty list gives an empty string.
        ''' </summary>
        Private Function BuildDettaglioSospensioni(ByVal lista() As PeriodoSospensione) As String

            Dim _rc As String = String.Empty

            If lista IsNot Nothing Then

                Dim ps As PeriodoSospensione
                For Each ps In lista
                    _rc &= String.Format("{0},{1},{2},{3}|", ps.DataInizioInterruzione.ToString("yyyy-MM-dd"), ps.CodiceStatoIniziale, ps.DataFineInterruzione.ToString("yyyy-MM-dd"), ps.CodiceStatoFinale)
                Next

            End If

            ' Removes the trailing "|" that the loop adds after the last period.
            If _rc.Length > 0 Then
                _rc = _rc.Substring(0, _rc.Length - 1)
            End If

            Return _rc

        End Function

        ''' <summary>
        ''' Splits the service's CA string into two-character pairs and keeps a pair only if its
        ''' first character is a digit and its second is a letter from A to Z after upper-casing.
        ''' The kept pairs are joined by commas. For example, "1a2B9!" gives "1A,2B", and an empty
        ''' input gives "".
        ''' </summary>
        Private Function UpdateCA(ByVal stringaCA As String) As String
            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Inizio metodo (stringaCA={stringaCA})")

            Dim rc As String = ""
            Dim appo As String = ""
            Dim isNum As Boolean
            Dim isChar As Boolean


            If stringaCA <> "" Then
                Dim iInd As Integer = 1
                ' The number of pairs comes from the trimmed length, and CInt rounds halves to
                ' even. A length of 5 gives 2 pairs, while a length of 7 gives 4, and the last of
                ' those is only one character long, so it is skipped.
                For i = 1 To CInt(Len(Trim(stringaCA)) / 2)
                    appo = ""
                    ' The pair is read from the untrimmed string and then trimmed. A pair that
                    ' contains a space shrinks below two characters and is dropped.
                    appo = Mid$(stringaCA, iInd, 2).Trim.ToUpper
                    If appo.Length = 2 Then
                        isChar = True
                        ' MyIsNumeric is given a single character here, so in practice only a
                        ' digit passes.
                        isNum = MyIsNumeric(Mid$(appo, 1, 1))

                        ' The second character must sort between "A" and "Z" in a string
                        ' comparison. Digits and punctuation fail this test.
                        If Mid$(appo, 2, 1).ToUpper < "A" Or Mid$(appo, 2, 1).ToUpper > "Z" Then
                            isChar = False
                        End If

                        If isNum = True And isChar = True Then
                            rc = rc & appo & ","
                        End If
                    End If
                    iInd = iInd + 2
                Next
            End If

            ' Removes the comma after the last kept pair.
            If rc.Length > 0 Then
                rc = Left(rc, rc.Length - 1)
            End If

            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, $"Fine metodo (rc={rc})")

            Return rc
        End Function

        ''' <summary>
        ''' Returns True only when IsNumeric accepts the value and the value contains no space,
        ''' period or comma. Decimal and grouped values such as "1.5" or "1,000" are therefore
        ''' rejected.
        ''' </summary>
        Private Function MyIsNumeric(ByVal Valore As Object) As Boolean
            Dim i As Integer
            Dim rc As Boolean = True

            ' The space, period and comma checks run in sequence, and the first character found
            ' sets the result to False.
            If IsNumeric(Valore) Then
                i = InStr(Valore, " ")
                If i = 0 Then
                    i = InStr(Valore, ".")
                    If i = 0 Then
                        i = InStr(Valore, ",")
                        If i > 0 Then
                            rc = False
                        End If
                    Else
                        rc = False
                    End If
                Else
                    rc = False
                End If
            Else
                rc = False
            End If

            Return rc
        End Function

        ''' <summary>
        ''' Reads year and month from the first six characters of a yyyyMM… string and returns the
        ''' last day of that month as yyyyMMdd. The day part of the input is ignored.
        ''' </summary>
        Private Function UltimoGiornoDelMese(ByVal data As String) As String

            Dim anno As Integer = Convert.ToInt32(data.Substring(0, 4))
            Dim mese As Integer = Convert.ToInt32(data.Substring(4, 2))
            Dim giorno As Integer = 1
            Dim d As New DateTime(anno, mese, giorno)

            ' Moving to the first of the next month and stepping back one day handles month
            ' lengths and leap years. For example, February of a leap year ends on day 29.
            d = d.AddMonths(1)
            d = d.AddDays(-1)

            Return d.ToString("yyyyMMdd")

        End Function
#End Region

    End Class

End Namespace
