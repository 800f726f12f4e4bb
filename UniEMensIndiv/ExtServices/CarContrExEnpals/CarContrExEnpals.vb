' Fetches contributive characteristics for PosSportSpet positions that lack a Denominazione, and
' merges them into the declaration file. EnpalsServiceOK drives the flow. CaricaFileCarContrEnpals
' finds the incomplete positions with GetNodesAssentiCCEnpals, turns them into a keyed request
' DataSet, calls either a WCF client with retries or an older service, and saves a non-empty
' response to FilesManager.File_CarContrEnpalsPath. InserisciCarContr_Uni then runs an XSLT over
' the validated file into nomefileCC, and any position still incomplete is written to an error
' file. Error texts gather in the instance list mCCErrMsg; CaricaFileCarContrEnpals clears it on
' entry and, when it is non-empty, turns it into a CCLog file and a thrown exception.
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.Xml.XPath
Imports INPS.ErroreApplicativo.generator
Imports System.Net.Security
Imports Utilities.SerializationHelper

Namespace ExtServices.CarContrExEnpals
    Friend Class CarContrExEnpals
        Inherits CarContrExEnpalsBase

        Public Sub New()
            ' Each instance gets one list, and DeleteServiceResponseFile and
            ' CaricaFileCarContrEnpals both append to it; CaricaFileCarContrEnpals empties it on
            ' entry, so callers must read it before the next load.
            mCCErrMsg = New List(Of String)

        End Sub

        Private mCCErrMsg As List(Of String)
        Public ReadOnly Property CCErrMsg As List(Of String)
            Get
                Return mCCErrMsg
            End Get

        End Property
        ''' <summary>
        ''' True when at least one PosSportSpet sits directly under /DenunceMensili/Azienda; an
        ''' unreadable file goes to HasNode's error handling.
        ''' </summary>
        Public Overrides Function HasPosSportSpet(inputFilePath As String) As Boolean
            Return MyBase.HasNode(inputFilePath, "/DenunceMensili/Azienda/PosSportSpet")
        End Function

        ''' <summary>
        ''' Builds the request table with one row per incomplete position: its CodiceGruppo, its
        ''' NumeroAttivita, and the AnnoMeseDenuncia of its parent element as Periodo. The three
        ''' columns form the primary key, so two positions with the same group and activity under
        ''' the same parent make Rows.Add throw a ConstraintException, which the caller's catch
        ''' turns into an error message.
        ''' </summary>
        Private Function GetRequestDataSet(nodes As XPathNodeIterator) As DataSet

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Inizio metodo")

            Dim dsRet As New DataSet

            dsRet.Tables.Add(ImpostaTabella())

            Dim codiceGruppo As String
            Dim numeroAttivita As String
            Dim AnnoMeseDenuncia

            While (nodes.MoveNext())

                ' Each matched node must have these children, because ToString is called on the
                ' result of SelectSingleNode; XPathNavigator.ToString yields the node's text
                ' value.
                codiceGruppo = nodes.Current.SelectSingleNode("CodiceGruppo").ToString()
                numeroAttivita = nodes.Current.SelectSingleNode("NumeroAttivita").ToString()
                ' The period is read from the parent of the PosSportSpet, so all positions under
                ' one parent share it.
                AnnoMeseDenuncia = nodes.Current.SelectSingleNode("../AnnoMeseDenuncia").ToString()

                dsRet.Tables(0).Rows.Add(New Object() {codiceGruppo, numeroAttivita, AnnoMeseDenuncia})

            End While

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Fine metodo")

            Return dsRet

        End Function

        ''' <summary>
        ''' File.Delete does not throw for a missing file, so an absent response file still gives
        ''' True; a failure gives False and adds to CCErrMsg a timestamped message naming this
        ''' method.
        ''' </summary>
        Public Overrides Function DeleteServiceResponseFile() As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Inizio metodo")

            Dim ret As Boolean = False

            Dim fileResponsePath As String = FilesManager.File_CarContrEnpalsPath
            Try

                IO.File.Delete(fileResponsePath)

                ret = Not File.Exists(fileResponsePath)

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                CCErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New System.Diagnostics.StackFrame().GetMethod().Name &
                                                    " -- Si è verificato un errore durante il tentativo di cancellazione preventiva del file " & fileResponsePath & " (" & ex.Message & ")")
            End Try

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Fine metodo")

            Return ret
        End Function


        ''' <summary>
        ''' Returns False only when no position needs characteristics; True means a non-null
        ''' response was received. Every error, including a null response, ends in a CCLog file and
        ''' a thrown exception.
        ''' </summary>
        Private Function CaricaFileCarContrEnpals(inputFilePath As String, ByRef serviceResponsePath As String) As Boolean

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo (inputFilePath={0}, serviceResponsePath={1})", inputFilePath, serviceResponsePath))

            Dim serviceUsed = Nothing

            Dim bReturn As Boolean = False

            Dim errorMessage As String = ""
            Dim certificate As ResponseCert

            Dim WSMaxTries As Integer = 3
            Dim WSTries As Integer = 0
            Dim bCallWS As Boolean = True
            Dim dsRequest As DataSet
            Dim dsResponse As DataSet

            Dim timeoutSeconds = 300

            ' The current proxy is captured here and restored at the end of a run that does not
            ' throw.
            Dim webproxy As IWebProxy = Network.ProxyManager.GetProxy

            Dim nodiAssenti As XPathNodeIterator

            dsResponse = Nothing

            dsRequest = Nothing

            ' Messages left by earlier calls, including DeleteServiceResponseFile, are dropped so
            ' that only this run's errors decide whether it throws.
            mCCErrMsg.Clear()

            'Preparo l'oggetto ResponseCert
            certificate = New ResponseCert

            Try

                FilesManager.EnsureFolder(FilesManager.Folder_CarContrEnpalsPath)

                nodiAssenti = GetNodesAssentiCCEnpals(inputFilePath)

                ' XPathNodeIterator.Count works on a clone, so the iterator is still before its
                ' first node when GetRequestDataSet walks it.
                If nodiAssenti IsNot Nothing AndAlso nodiAssenti.Count > 0 Then

                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("{0} CC da richiedere", nodiAssenti.Count))
                    bReturn = True

                End If

                If bReturn Then

                    dsRequest = GetRequestDataSet(nodiAssenti)

                    dsResponse = Nothing

                    If bReturn Then
                        bReturn = False

                        Dim doCallWS As Boolean = True

                        If doCallWS Then
                            ' The presence of RootCall/WS_PosSportSpet in the interrogation file
                            ' selects the WCF client with retries; otherwise the older service is
                            ' called once, with no retry.
                            Dim usesNewWS = HasNode(FilesManager.File_InterrogazioneCCPath, "RootCall/WS_PosSportSpet")

                            If usesNewWS Then

                                ' Allows up to three attempts. For example, a null result on
                                ' attempt one or two waits 3 s and retries, and a null on the
                                ' third ends the loop and is reported below. An exception on
                                ' attempt one or two is logged and retried; on the third it is
                                ' rethrown to the outer catch, which records it with the try
                                ' count.
                                While bCallWS And WSTries < WSMaxTries

                                    Try
                                        WSTries += 1
                                        ' The callback is process-wide through ServicePointManager
                                        ' and accepts a server certificate only when it has no SSL
                                        ' policy errors.
                                        ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)
                                        ' The AppSettings value BindingWCF is passed to the
                                        ' generated client as the name of its endpoint
                                        ' configuration.
                                        Dim conf As String = System.Configuration.ConfigurationManager.AppSettings.Get("BindingWCF")

                                        Using service As New WS_CC.CaratteristicheContributiveClient(conf)
                                            ' The client certificate comes from ResponseCert and
                                            ' is set before the call, inside the Using block that
                                            ' disposes the client after each attempt.
                                            service.ClientCredentials.ClientCertificate.Certificate = certificate.Response()
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Chiamata #{0} a CarContrPosSportSpett (WCF)", WSTries))
                                            dsResponse = service.CarContrPosSportSpett(dsRequest)
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Chiamata a CarContrPosSportSpett effettuata")
                                        End Using
                                        ' Stops once a result arrives or after the last attempt; a
                                        ' null result before the last attempt keeps the loop
                                        ' going.
                                        If dsResponse IsNot Nothing Or (dsResponse Is Nothing And WSTries = WSMaxTries) Then
                                            bCallWS = False
                                        End If

                                    Catch ex As Exception
                                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                                        If WSTries = WSMaxTries Then
                                            Throw ex
                                        End If
                                    End Try

                                    If bCallWS And WSTries < WSMaxTries Then
                                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Attesa di 3 secondi prima del prossimo tentativo")
                                        System.Threading.Thread.Sleep(3000)
                                    End If

                                End While

                                ' A null after all attempts is only recorded here; the recorded
                                ' message makes the method write CCLog and throw further down.
                                If dsResponse Is Nothing Then
                                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, String.Format("WS_CC.CarContrPosSportSpett ha tornato dati nulli dopo {0} tentativi", WSTries))
                                    CCErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New System.Diagnostics.StackFrame().GetMethod().Name & " -- La chiamata al metodo WS_CC.CarContrPosSportSpett ha tornato dati nulli (dopo " & WSTries.ToString() & " tentativi).")
                                End If
                            Else

                                Dim service = New CCUniEMens.WS_UniEMensCC
                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Chiamata a CarContrPosSportSpett (OLD WS)"))
                                dsResponse = service.CarContrPosSportSpett(dsRequest)
                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Chiamata a CarContrPosSportSpett (OLD WS) effettuata")
                                If dsResponse Is Nothing Then
                                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, String.Format("WS_UniEMensCC.CarContrPosSportSpett ha tornato dati nulli"))
                                    CCErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New System.Diagnostics.StackFrame().GetMethod().Name & " -- La chiamata al metodo WS_UniEMensCC.CarContrPosSportSpett ha tornato dati nulli.")
                                End If
                            End If


                        End If


                        ' This line is reached only when no exception escaped, so False here means
                        ' the service returned null.
                        bReturn = dsResponse IsNot Nothing
                    End If

                    If dsResponse IsNot Nothing Then

                        ' The response must carry at least one table; an empty first table still
                        ' returns True but writes no response file.
                        If dsResponse.Tables(0).Rows.Count > 0 Then
                            'Salvo la risposta su file
                            SaveDataSet(dsResponse, FilesManager.File_CarContrEnpalsPath)
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Dataset con i risultati scritto sul file {0}", FilesManager.File_CarContrEnpalsPath))
                        End If
                    End If

                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                CCErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New System.Diagnostics.StackFrame().GetMethod().Name & " -- " & ex.Message & " (dopo " & WSTries.ToString() & " tentativi)")
            End Try

            ' Any message, whether from this run's catch blocks or its null-result checks, writes
            ' CCLog to FilesManager.File_CCLOGPath with the general description and one
            ' TechnicalErrorDescription per message. A failure while writing it is only logged,
            ' and the exception is thrown either way.
            If CCErrMsg.Count > 0 Then
                Dim sErrorDescription = "Si è verificato un problema nel recupero delle Caratteristiche Contributive. L'elaborazione non può continuare. Si prega di ripetere l'operazione."

                Try

                    Dim writer As XmlTextWriter

                    writer = New XmlTextWriter(FilesManager.File_CCLOGPath, System.Text.Encoding.UTF8)
                    With writer
                        .WriteStartDocument()
                        .WriteStartElement("CCLog")
                        ' StackFrame without arguments reports the current method, so CCSource
                        ' names this method.
                        .WriteAttributeString("CCSource", New System.Diagnostics.StackFrame().GetMethod().Name)
                        .WriteElementString("ErrorDescription", sErrorDescription)
                        For Each errMsg In CCErrMsg
                            .WriteElementString("TechnicalErrorDescription", errMsg)
                        Next
                        .WriteEndElement()
                        .WriteEndDocument()
                        .Flush()
                        .Close()
                    End With

                Catch ex As Exception
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                End Try

                Throw New Exception(sErrorDescription)

            End If


            Network.ProxyManager.SetProxy(webproxy)

            Return bReturn
        End Function

        ''' <summary>
        ''' Installed as the server-certificate callback before each WCF attempt; returning False
        ''' rejects the TLS connection.
        ''' </summary>
        Private Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean

            Return sslPolicyErrors = SslPolicyErrors.None

        End Function

        ''' <summary>
        ''' Lists the positions in the given file that still lack Denominazione, in a PosSportSpet
        ''' table with the same three columns as the request. This table has no primary key, so
        ''' duplicates are kept.
        ''' </summary>
        Private Function GetDataSetErrori(nomefileCC As String) As DataSet
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo"))

            Dim dsRet As New DataSet

            Dim dtErrors As New DataTable
            dtErrors.TableName = "PosSportSpet"
            dtErrors.Columns.Add("CodiceGruppo", GetType(String))
            dtErrors.Columns.Add("NumeroAttivita", GetType(String))
            dtErrors.Columns.Add("Periodo", GetType(String))

            Dim nodiAssenti = GetNodesAssentiCCEnpals(nomefileCC)
            Dim codiceGruppo As String
            Dim numeroAttivita As String
            Dim annoMeseDenuncia As String

            While (nodiAssenti.MoveNext())

                codiceGruppo = nodiAssenti.Current.SelectSingleNode("CodiceGruppo").ToString()
                numeroAttivita = nodiAssenti.Current.SelectSingleNode("NumeroAttivita").ToString()
                annoMeseDenuncia = nodiAssenti.Current.SelectSingleNode("../AnnoMeseDenuncia").ToString()

                dtErrors.Rows.Add(New Object() {codiceGruppo, numeroAttivita, annoMeseDenuncia})

            End While

            dsRet.Tables.Add(dtErrors)
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo"))
            Return dsRet
        End Function

        ''' <summary>
        ''' Returns True both after a merge that leaves no PosSportSpet without Denominazione and when
        ''' there is nothing to request; in the second case nomefileCC is set to the input file. A
        ''' service error is thrown out of here.
        ''' </summary>
        Public Overrides Function EnpalsServiceOK(inputFilePath As String, ByRef nomefileCC As String, nomefileXSLTCC_Local As String) As Boolean

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo (inputFilePath={0}, nomefileCC={1}, nomefileXSLTCC_Local = {2})", inputFilePath, nomefileCC, nomefileXSLTCC_Local))

            Dim bReturn As Boolean = True
            Dim bCallWS As Boolean = False

            Dim serviceCallReturn As String = ""
            Dim respCalcoliFileName As String

            ' CaricaFileCarContrEnpals throws on any service failure, so execution continues only
            ' after a saved response (True) or when there was nothing to request (False).
            bReturn = CaricaFileCarContrEnpals(inputFilePath, serviceCallReturn)

            If bReturn Then
                'servizio di interrogazione CC OK: effettuo l'inserimento CC nel file validato
                bReturn = InserisciCarContr_Uni(nomefileCC, nomefileXSLTCC_Local, inputFilePath) AndAlso Not AssentiCCEnpals(nomefileCC)
            Else
                'servizio di interrogazione CC KO, nomefileCC viene messo a true perché il controllo OK che viene fatto dopo la chiamata a questo metodo
                'occorre per gestire il caso in cui non ci sono CC da inserire e, a fronte di eventuali errori innestatisi, sarà cura del controllo successivo 
                'disporre SOLO l'invio della contabilizzazione
                nomefileCC = inputFilePath
                bReturn = True
            End If

            ' Reached when positions the service does not know are still without Denominazione
            ' after the merge; the error file lists them.
            If Not bReturn Then
                'Si è verificato un errore nella chiamata al servizio di interrogazione Enpals o nel successivo inserimento delle CC Enpals
                'Genero il file XML con gli errori
                Dim dsErrori = GetDataSetErrori(nomefileCC)
                ' Written with DataSet.WriteXml, the file holds one PosSportSpet element for each
                ' position that the merged file still leaves without Denominazione.
                SaveDataSet(dsErrori, FilesManager.File_CCEnpalsErrorResponsePath)

            End If


            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo (bEsito={0})", bReturn))
            Return bReturn

        End Function

        ''' <summary>
        ''' The pattern starts at the root element and searches all of its descendants. It matches a
        ''' PosSportSpet that has no Denominazione child, or whose Denominazione child has empty
        ''' text. The whole file is loaded into an XPathDocument on each call.
        ''' </summary>
        Public Overrides Function GetNodesAssentiCCEnpals(inputFilePath As String) As XPathNodeIterator

            Dim xp As XPathDocument = New XPathDocument(inputFilePath)

            Dim expr As XPathExpression
            Dim nav As XPathNavigator = xp.CreateNavigator

            ' per Enpals
            expr = nav.Compile("*//PosSportSpet[not(Denominazione) or (Denominazione='')]")

            Dim nodes As XPathNodeIterator = nav.Select(expr)
            Return nodes

        End Function

        ''' <summary>
        ''' True when at least one such position remains; EnpalsServiceOK applies it to the merged
        ''' file to decide success.
        ''' </summary>
        Public Overrides Function AssentiCCEnpals(inputFilePath As String) As Boolean

            Dim nodi As XPathNodeIterator = Me.GetNodesAssentiCCEnpals(inputFilePath)

            If nodi.Count > 0 Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' ReadXml infers the schema from the file, since SaveDataSet writes data without one; the
        ''' result is returned as Object.
        ''' </summary>
        Public Overrides Function GetDataSet(dsPath As String) As Object

            Dim ds As New DataSet
            ds.ReadXml(dsPath)

            Return ds
        End Function

        Public Overrides Sub SaveDataSet(ds As DataSet, dsPath As String)

            ds.WriteXml(dsPath)

        End Sub

        ''' <summary>
        ''' Applies the XSLT at nomefileXSLTCC to fileValidato and writes the result over nomefileCC
        ''' as tab-indented UTF-8 with a declaration. Returns True only when TransformXML reports
        ''' success.
        ''' </summary>
        Public Overrides Function InserisciCarContr_Uni(nomefileCC As String, nomefileXSLTCC As String, fileValidato As String) As Boolean

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo (nomefileCC={0}, nomefileXSLTCC={1}, fileValidato={2})", nomefileCC, nomefileXSLTCC, fileValidato))

            'Inserimento Car. Contr.
            Dim objXMLTransform As Validatore.New2005.Transform = Nothing
            Dim xwXMLwriterSerpFile As Xml.XmlWriter = Nothing

            Dim bEsito As Boolean
            Try

                Dim xwsSerpFile As New Xml.XmlWriterSettings
                With xwsSerpFile
                    .Indent = True
                    .IndentChars = vbTab
                    .OmitXmlDeclaration = False
                    .Encoding = Text.Encoding.UTF8
                End With

                xwXMLwriterSerpFile = Xml.XmlWriter.Create(nomefileCC, xwsSerpFile)

                objXMLTransform = New Validatore.New2005.Transform(nomefileXSLTCC)
                If IsNothing(objXMLTransform) = False Then
                    If objXMLTransform.TransformXML(fileValidato, xwXMLwriterSerpFile, Nothing) = True Then
                        bEsito = True
                    Else
                        bEsito = False
                    End If
                End If

                'Chiudo XmlWriter
                xwXMLwriterSerpFile.Close()
                ' Cleared after closing so that the Finally block does not close it a second time.
                xwXMLwriterSerpFile = Nothing

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                bEsito = False
                ErrorHandler.Handler.Raise(True, Err.Number, "InserisciCarContr_Uni-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Finally
                If objXMLTransform IsNot Nothing Then
                    objXMLTransform.Dispose()
                End If
                If xwXMLwriterSerpFile IsNot Nothing Then
                    xwXMLwriterSerpFile.Close()
                End If
            End Try

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo (esito={0})", bEsito))

            Return bEsito

        End Function

        ''' <summary>
        ''' Builds the request table with three string columns, CodiceGruppo, NumeroAttivita and
        ''' Periodo, which together form the primary key.
        ''' </summary>
        Private Function ImpostaTabella() As DataTable

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo"))

            Dim dt As DataTable = New DataTable
            Dim xCol1 As DataColumn
            ' VB array bounds are inclusive, so this array holds three columns, at indexes 0 to 2.
            Dim aChiave(2) As DataColumn

            Try

                xCol1 = New DataColumn
                xCol1.DataType = System.Type.GetType("System.String")
                xCol1.ColumnName = "CodiceGruppo"
                dt.Columns.Add(xCol1)
                aChiave(0) = xCol1

                xCol1 = New DataColumn
                xCol1.DataType = System.Type.GetType("System.String")
                xCol1.ColumnName = "NumeroAttivita"
                dt.Columns.Add(xCol1)
                aChiave(1) = xCol1

                xCol1 = New DataColumn
                xCol1.DataType = System.Type.GetType("System.String")
                xCol1.ColumnName = "Periodo"
                dt.Columns.Add(xCol1)
                aChiave(2) = xCol1

                dt.PrimaryKey = aChiave

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                dt = Nothing
                ErrorHandler.Handler.Raise(True, Err.Number, "ImpostaTabella-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            End Try

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo"))

            Return dt

        End Function


    End Class
End Namespace
