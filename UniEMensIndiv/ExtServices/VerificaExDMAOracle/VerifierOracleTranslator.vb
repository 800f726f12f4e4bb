' Calls a remote contribution-characteristics service for the companies listed in an input
' declaration file, writes the outcome to XML files and reads those files back. DMAServiceOK reads
' a flag from the query configuration file and runs one of two service methods. Each one turns the
' input file into a DatiDMA object through an XSLT stylesheet, maps it into the service's request
' types and calls the service with retries. It then picks the response path, writes files through
' the Build* helpers and throws if _ccErrMsg collected any message. During retries the
' process-wide certificate callback and default web proxy are changed.
Imports System.IO
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.Schema
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports Utilities
Imports FENVIRIO
Imports System.Collections.Generic
Imports UniEMensIndiv.WS_CC
Imports System.Net
Imports System.Configuration
Imports Validatore

Namespace ExtServices.VerificaExDMAOracle
    Partial Friend Class VerifierOracleTranslator
        Inherits VerifierOracleTranslatorBase

        ''' <summary>
        ''' Holds timestamped technical messages for one service call. Each message has the form
        ''' "yyyyMMdd-HHmmss.fff/&lt;method&gt; -- &lt;text&gt;". Both service methods clear it on
        ''' entry and throw at exit when it is non-empty, so it only ever describes the latest call.
        ''' </summary>
        Private _ccErrMsg As New List(Of String)
        ''' <summary>
        ''' Returns the field itself, so a caller that catches the exception thrown by a service
        ''' method can read the messages that caused it.
        ''' </summary>
        Public ReadOnly Property CCErrMsg() As List(Of String)
            Get
                Return _ccErrMsg
            End Get
        End Property

        ''' <summary>
        ''' True only when the input file has a ListaPosPA element at
        ''' /DenunceMensili/Azienda/ListaPosPA. HasNode does the actual lookup, and this method only
        ''' logs around it.
        ''' </summary>
        Public Overrides Function HasListaPosPA(ByVal inputFilePath As String) As Boolean

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio metodo"))
            Dim retValue As Boolean = HasNode(inputFilePath, "/DenunceMensili/Azienda/ListaPosPA")
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo (ret={0})", retValue))
            Return retValue

        End Function
        ''' <summary>
        ''' Reads back a file in the layout written by BuildErrorContentXML or BuildDataContentXML,
        ''' whose root is CaratteristicheContributivePubblicoResult. It does not read the layout
        ''' written by BuildContentXML.
        ''' </summary>
        Public Overrides Function GetDMAResponse(ByVal serviceResponsePath As String) As CCPubblicoResponse
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Chiamata a GetContent (serviceResponsePath={0})", serviceResponsePath))
            Return RetrieveContentXML(serviceResponsePath)
        End Function
        ''' <summary>
        ''' Counterpart of GetDMAResponse for files written by BuildContentXML, whose root is
        ''' VerificaAnagraficaExINPDAPResult.
        ''' </summary>
        Public Overrides Function GetDMAResponse_OLD(ByVal serviceResponsePath As String) As VerificaAnagraficaExINPDAPResult
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Chiamata a GetContent (serviceResponsePath={0})", serviceResponsePath))
            Return RetrieveContentXML_OLD(serviceResponsePath)
        End Function

        ''' <summary>
        ''' Rebuilds a CCPubblicoResponse from the Esito attribute of the root and from every
        ''' RigaErrore element in the file. Failures are logged and never thrown, so callers always
        ''' get an object, possibly half filled. For example, a file written by the Esito "-1"
        ''' branch of BuildErrorContentXML yields Esito "-1" and one CCRigaErrore whose text fields
        ''' are all Nothing.
        ''' </summary>
        Private Function RetrieveContentXML(ByVal serviceResponsePath As String) As CCPubblicoResponse
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Chiamata a GetContent (serviceResponsePath={0})", serviceResponsePath))
            Dim rc As New CCPubblicoResponse
            Try
                'Ricostruzione di un CCPubblicoResponse da inserire nel file di risposta temporaneo

                Dim doc As XDocument = XDocument.Load(serviceResponsePath)

                ' Element looks only at the root. A file whose root has another name, or whose
                ' root lacks Esito, raises NullReferenceException here, which the Catch logs. The
                ' returned object then has no Esito and Errori stays unset.
                rc.Esito = doc.Element("CaratteristicheContributivePubblicoResult").Attribute("Esito").Value
                Dim errorRecords As List(Of XElement) = doc.Descendants("RigaErrore").ToList
                ' With zero RigaErrore elements, "0 To -1" gives an empty array rather than
                ' Nothing, so callers can test Errori.Length safely after a successful read.
                ReDim rc.Errori(0 To errorRecords.Count - 1)
                Dim idx As Integer = 0
                For Each errorRecord As XElement In errorRecords
                    rc.Errori(idx) = New CCRigaErrore
                    ' The VB XML Value property on a Descendants sequence returns the text of the
                    ' first match, or Nothing when the element is absent. Because it takes the
                    ' first descendant, a nested element of the same name inside the row would
                    ' also count.
                    rc.Errori(idx).Anno = errorRecord.Descendants("Anno").Value
                    rc.Errori(idx).Mese = errorRecord.Descendants("Mese").Value
                    rc.Errori(idx).CFAzienda_DICH = errorRecord.Descendants("CFAzienda_DICH").Value
                    rc.Errori(idx).PRGAZIENDA_DICH = errorRecord.Descendants("PRGAZIENDA_DICH").Value
                    rc.Errori(idx).CFAzienda_APP = errorRecord.Descendants("CFAzienda_APP").Value
                    rc.Errori(idx).PRGAZIENDA_APP = errorRecord.Descendants("PRGAZIENDA_APP").Value
                    Dim dataInizio As Date
                    ' TryParse uses the current culture and returns False for Nothing. A missing
                    ' or unreadable DataInizio leaves the field at its default Date instead of
                    ' failing the whole read. BuildErrorContentXML never writes this element, so
                    ' rows read from its files keep default dates.
                    Dim retval As Boolean = Date.TryParse(errorRecord.Descendants("DataInizio").Value, dataInizio)
                    If retval Then
                        rc.Errori(idx).DataInizio = dataInizio
                    End If
                    Dim dataFine As Date
                    retval = Date.TryParse(errorRecord.Descendants("DataFine").Value, dataFine)
                    If retval Then
                        rc.Errori(idx).DataFine = dataFine
                    End If
                    rc.Errori(idx).MotivoErrore = errorRecord.Descendants("MotivoErrore").Value
                    idx += 1
                Next
            Catch ex As Exception
                ' Any load or parse error ends the loop early. Rows already filled stay, and later
                ' slots of the preallocated array remain Nothing.
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)
            End Try
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo"))
            Return rc
        End Function
        ''' <summary>
        ''' Same reconstruction as RetrieveContentXML but into VerificaAnagraficaExINPDAPResult. The
        ''' DataInizio and DataFine elements it parses are the ones BuildContentXML writes only for
        ''' non-default dates.
        ''' </summary>
        Private Function RetrieveContentXML_OLD(ByVal serviceResponsePath As String) As VerificaAnagraficaExINPDAPResult
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Chiamata a GetContent (serviceResponsePath={0})", serviceResponsePath))
            Dim rc As New VerificaAnagraficaExINPDAPResult
            Try
                'Ricostruzione di un VerificaAnagraficaExINPDAPResult da inserire nel file di risposta temporaneo

                Dim doc As XDocument = XDocument.Load(serviceResponsePath)

                ' The root must be VerificaAnagraficaExINPDAPResult. Any other root raises
                ' NullReferenceException, which is logged, and the partially built object is
                ' returned.
                rc.Esito = doc.Element("VerificaAnagraficaExINPDAPResult").Attribute("Esito").Value
                Dim errorRecords As List(Of XElement) = doc.Descendants("RigaErrore").ToList
                ' Zero RigaErrore elements produce an empty array. BuildContentXML always writes
                ' at least one RigaErrore, so files it wrote give at least one row, possibly with
                ' every field Nothing.
                ReDim rc.RigaErrore(0 To errorRecords.Count - 1)
                Dim idx As Integer = 0
                For Each errorRecord As XElement In errorRecords
                    rc.RigaErrore(idx) = New EsitoVerificaAnagraficaExINPDAPRigaErrore
                    rc.RigaErrore(idx).Anno = errorRecord.Descendants("Anno").Value
                    rc.RigaErrore(idx).Mese = errorRecord.Descendants("Mese").Value
                    rc.RigaErrore(idx).CFAzienda_DICH = errorRecord.Descendants("CFAzienda_DICH").Value
                    rc.RigaErrore(idx).PRGAZIENDA_DICH = errorRecord.Descendants("PRGAZIENDA_DICH").Value
                    rc.RigaErrore(idx).CFAzienda_APP = errorRecord.Descendants("CFAzienda_APP").Value
                    rc.RigaErrore(idx).PRGAZIENDA_APP = errorRecord.Descendants("PRGAZIENDA_APP").Value
                    Dim dataInizio As Date
                    Dim Retval As Boolean = Date.TryParse(errorRecord.Descendants("DataInizio").Value, dataInizio)
                    If Retval Then
                        rc.RigaErrore(idx).DataInizio = dataInizio
                    End If
                    Dim dataFine As Date
                    Retval = Date.TryParse(errorRecord.Descendants("DataFine").Value, dataFine)
                    If Retval Then
                        rc.RigaErrore(idx).DataFine = dataFine
                    End If
                    rc.RigaErrore(idx).MotivoErrore = errorRecord.Descendants("MotivoErrore").Value
                    idx += 1
                Next
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)
            End Try
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo"))
            Return rc
        End Function

        ''' <summary>
        ''' Chooses the service operation from the WS_PosPA_Oracle element of the query
        ''' configuration file. It returns the chosen method's Boolean together with a flag saying
        ''' which branch ran, and serviceResponsePath comes back set by that method.
        ''' </summary>
        Public Overrides Function DMAServiceOK(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As EsitoChiamata
            Dim rc As New EsitoChiamata
            Try
                'recupero il file di configurazione e determino quale sia il servizio da invocare
                Dim doc = New XPathDocument(FilesManager.File_InterrogazioneCCPath)
                Dim nav As XPathNavigator = doc.CreateNavigator()
                ' A missing node leaves chiamaGetCCPosPA False, so the NewSerValDMA branch is the
                ' default.
                Dim hasPosPA As XPathNavigator = nav.SelectSingleNode("/RootCall/WS_PosPA_Oracle")
                Dim chiamaGetCCPosPA As Boolean = False
                If hasPosPA IsNot Nothing Then
                    ' Convert.ToBoolean on a string accepts "True" or "False" in any letter case
                    ' and ignores surrounding spaces. Any other text throws FormatException, which
                    ' goes to the Catch below, and rc is returned without an Esito.
                    chiamaGetCCPosPA = Convert.ToBoolean(hasPosPA.Value)
                End If
                'true : chiamo il del metodo WS_CC.getCaratteristicheContributivePosPA
                'false: chiamo il metodo WS_CC.NewSerValDMA
                If chiamaGetCCPosPA = True Then
                    ' The two If blocks test the same unchanged variable, so exactly one of them
                    ' runs. ChiamataOracle tells the caller which response layout to expect later:
                    ' True means CCPubblicoResponse files, False means
                    ' VerificaAnagraficaExINPDAPResult files.
                    rc.Esito = DMAServiceOK_GET_CC_POSPA(inputFilePath, serviceResponsePath)
                    rc.ChiamataOracle = True
                End If
                If chiamaGetCCPosPA = False Then
                    rc.Esito = DMAServiceOK_NewSerValDMA(inputFilePath, serviceResponsePath)
                    rc.ChiamataOracle = False
                End If
            Catch
                ' Inside a bare Catch the VB Err object describes the exception just caught. Its
                ' details, with this method's name in front of the source, go to the application's
                ' error handler.
                ErrorHandler.Handler.Raise(True, Err.Number, "DMAServiceOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            End Try
            Return rc
        End Function


        ''' <summary>
        ''' Asks GetCaratteristicheContributivePosPA for the contribution characteristics of each
        ''' company and its member bodies. The return value is True only when the service answers
        ''' with Esito "0". Each recorded technical failure ends the method with an exception after
        ''' a CCLOG file is written. serviceResponsePath is an output: it ends as the normal
        ''' response path or the error response path, depending on the answer.
        ''' </summary>
        Public Overrides Function DMAServiceOK_GET_CC_POSPA(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio metodo (inputFilePath={0}, serviceResponsePath={1})", inputFilePath, serviceResponsePath))
            Dim retValue = False
            ' Clearing here keeps messages left by an earlier call from triggering the throw at
            ' the end of this one.
            Me.CCErrMsg.Clear()
            Dim datiDMA As DatiDMA = Nothing
            Dim certTriesCount As Integer
            Dim methodTriesCount As Integer

            Try

                'Recupero i dati della richiesta dal file UniEmens (PrimaNota.xml) per comporre l'input per la chiamata al servizio per le
                'Caratteristiche contributive dell'Ente
                Using input As New FileStream(inputFilePath, FileMode.Open, IO.FileAccess.Read)
                    Dim xsltPath As String = IO.Path.Combine(FilesManager.Folder_XSLTLocalPath, "UniEMensINPDAPPredisposizioneInputWS.xslt")
                    Dim resolver As New XmlUrlResolver
                    ' The two True arguments turn on the XSLT document() function and embedded
                    ' script in the stylesheet, which the transformation may need to read other
                    ' files or run code.
                    Dim settings As New XsltSettings(True, True)
                    Dim argList As New XsltArgumentList
                    Dim extension As FENVIRIO.FenviRio = New FENVIRIO.FenviRio
                    ' Exposes a FenviRio instance to the stylesheet under the namespace
                    ' urn:INPSExtObjects, so the XSLT can call its public methods as extension
                    ' functions.
                    argList.AddExtensionObject("urn:INPSExtObjects", extension)
                    Using transformedContent As Stream = XsltHelper.TransformXML(input, xsltPath, resolver, settings, argList)
                        ' The transformation leaves the stream positioned at its end. Without
                        ' rewinding, the reader would see no content.
                        transformedContent.Position = 0
                        Using reader As New XmlTextReader(transformedContent)
                            reader.MoveToContent()
                            ' MoveToContent moves past the XML declaration to the root element.
                            ' ReadInnerXml returns only what is inside that root, so the
                            ' stylesheet's root acts as a wrapper and the DatiDMA element must be
                            ' its child. Trim removes the whitespace around it before
                            ' deserialization.
                            Dim transformedContentAsXml As String = reader.ReadInnerXml.Trim
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("transformedContentAsXml={0}", ControlChars.NewLine & transformedContentAsXml))
                            ' If deserialization gives Nothing, skipCopy below makes sure no
                            ' request is built or sent.
                            datiDMA = SerializationHelper.XmlDeserialize(Of DatiDMA)(transformedContentAsXml) 'deserializza il flusso XML
                        End Using
                    End Using
                End Using

                'Se l'azienda viene condensata il servizio prevede in input anche gli attributi
                'RicostruzioneCarriera e lo SpezzamentoRIP colorabile.
                If datiDMA IsNot Nothing Then
                    ' These branches only log. When datiDMA exists but ArrayOfAzienda is Nothing,
                    ' the Count call below throws and the outer Catch handles it.
                    If datiDMA.ArrayOfAzienda IsNot Nothing Then
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio copia di {0} Aziende da DatiDMA (RicostruzioneCarriera=""{1}"")", datiDMA.ArrayOfAzienda.Count, datiDMA.RicostruzioneCarriera))
                    Else
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.WARN, "Copia aziende non possibile su valore DatiDMA nullo")
                    End If
                Else
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.WARN, "Copia aziende non possibile su valore DatiDMA nullo")
                End If

                ' When skipped, CC_Response stays Nothing. The method then records a "null data
                ' after 0 attempts" message, uses the error response path and throws at the end.
                Dim skipCopy As Boolean = False
                If datiDMA Is Nothing Then
                    skipCopy = True
                End If
                Dim input_getCC As New CCPubblicoRequest()
                'inizio copia Aziende e Enti per chiamata al WS_CC
                If Not skipCopy Then
                    ' One request entry per company, in the order of ArrayOfAzienda. An empty list
                    ' gives a zero-length DataList that is still sent.
                    Dim aziendaInputList(datiDMA.ArrayOfAzienda.Count - 1) As WS_CC.AziendaInput
                    input_getCC.DataList = aziendaInputList
                    Dim idx As Integer = 0
                    For Each azienda As Azienda In datiDMA.ArrayOfAzienda
                        Dim nuovaAzienda As New WS_CC.AziendaInput
                        nuovaAzienda.CodFiscEnteDich = azienda.CFAzienda
                        nuovaAzienda.CodInpdapEnteDich = azienda.PRGAZIENDA
                        ' The service takes the declaration month without separators, so a value
                        ' shaped "AAAA-MM" is sent as "AAAAMM". Every hyphen is removed, not just
                        ' the first.
                        nuovaAzienda.AnnoMeseDenuncia = azienda.AnnoMeseDenuncia.Replace("-", "")

                        ' EnteIput is the request type for a member body. A company with no member
                        ' bodies gets an empty Enti array.
                        Dim listaEnti(azienda.ArrayOfEnteAppartenenza.Count - 1) As WS_CC.EnteIput
                        nuovaAzienda.Enti = listaEnti
                        Dim idx2 As Integer = 0
                        For Each enteAppartenenza As EnteAppartenenza In azienda.ArrayOfEnteAppartenenza
                            Dim nuovoEnte As New WS_CC.EnteIput
                            nuovoEnte.CodFiscEnteDich = enteAppartenenza.CFAzienda
                            nuovoEnte.CodInpdapEnteDich = enteAppartenenza.PRGAZIENDA
                            nuovaAzienda.Enti(idx2) = nuovoEnte
                            idx2 += 1
                        Next

                        input_getCC.DataList(idx) = nuovaAzienda
                        idx += 1
                    Next
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Copia di {0} Aziende terminata", datiDMA.ArrayOfAzienda.Count))
                End If

                Dim res = String.Empty

                ' Created once and reused, so every attempt below, including the fallback
                ' attempts, attaches the same certificate from certResp.Response.
                Dim certResp As New ResponseCert()

                Dim CC_Response As CCPubblicoResponse = Nothing

                certTriesCount = 0
                methodTriesCount = 0

                If Not skipCopy Then

                    Dim retry As Boolean = True
                    ' Up to five primary attempts. For example, if attempts 1 and 2 return Nothing
                    ' and attempt 3 returns a response, the loop waits 3 seconds twice and stops
                    ' with certTriesCount = 3. If all five return Nothing, it waits four times, 12
                    ' seconds in total, and exits with CC_Response Nothing.
                    While retry And certTriesCount < 5 'Massimo 5 tentativi prima di indicare il fallimento del servizio

                        Try

                            certTriesCount += 1
                            ' The callback is set on ServicePointManager, so it applies to every
                            ' HTTPS connection in the process and not only to this client. It is
                            ' set again on every attempt.
                            Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate

                            ' The WCF endpoint configuration is chosen by name from the BindingWCF
                            ' application setting. Using disposes the client after each attempt,
                            ' so every retry starts a new channel.
                            Using wsproxy As New WS_CC.CaratteristicheContributiveClient(ConfigurationManager.AppSettings.Get("BindingWCF"))
                                wsproxy.ClientCredentials.ClientCertificate.Certificate = certResp.Response
                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Chiamata #{0} a GetCaratteristicheContributivePosPA (WCF)", certTriesCount))
                                CC_Response = wsproxy.GetCaratteristicheContributivePosPA(input_getCC) ' WS_CCServiceGetCCPosPA
                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Chiamata a GetCaratteristicheContributivePosPA effettuata")
                            End Using

                            ' Stops on any non-null response, or after the fifth attempt even
                            ' without one. An attempt that throws never reaches this line, so
                            ' retry stays True and the wait below runs before the next attempt.
                            If CC_Response IsNot Nothing Or (CC_Response Is Nothing And certTriesCount = 5) Then
                                retry = False
                            End If

                        Catch ex As Exception

                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)

                            'La chiamata ha restituito una eccezione, se le chiamate per il certificato non sono terminate, allora ritento
                            If certTriesCount = 5 Then
                                methodTriesCount = 0
                                Dim retry1 As Boolean = True
                                While retry1 And methodTriesCount < 5 'Massimo 5 tentativi prima di indicare il fallimento del servizio

                                    methodTriesCount += 1
                                    Using wsproxy As New WS_CC.CaratteristicheContributiveClient(ConfigurationManager.AppSettings.Get("BindingWCF"))
                                        ' The current process-wide default proxy is kept so the
                                        ' Finally block can put it back even if the call throws.
                                        Dim currentDefaultProxy As IWebProxy = WebRequest.DefaultWebProxy
                                        Try

                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Impostazione proxy di default")
                                            ' A WebProxy built without an address sends requests
                                            ' directly. Each fallback attempt therefore goes out
                                            ' without the proxy that was configured before.
                                            WebRequest.DefaultWebProxy = New WebProxy

                                            wsproxy.ClientCredentials.ClientCertificate.Certificate = certResp.Response
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Chiamata #{0} a GetCaratteristicheContributivePosPA (WCF)", certTriesCount))
                                            CC_Response = wsproxy.GetCaratteristicheContributivePosPA(input_getCC)
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Chiamata a GetCaratteristicheContributivePosPA effettuata")
                                            ' An attempt that throws skips this line and leaves
                                            ' retry1 True. The loop then goes on until
                                            ' methodTriesCount reaches 5.
                                            If CC_Response IsNot Nothing Or (CC_Response Is Nothing And methodTriesCount = 5) Then
                                                retry1 = False
                                            End If

                                        Catch ex1 As Exception
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex1)
                                        Finally
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Ripristino proxy precedente")
                                            WebRequest.DefaultWebProxy = currentDefaultProxy
                                            ' The message recorded here is that of the exception
                                            ' from the fifth primary attempt, held by the outer
                                            ' Catch, not that of the fallback attempt. This entry
                                            ' alone is enough to make the method throw at the end.
                                            If methodTriesCount = 5 AndAlso CC_Response Is Nothing Then
                                                _ccErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & ex.Message)
                                            End If
                                        End Try
                                    End Using
                                    ' Waits only when another fallback attempt will follow, so the
                                    ' last attempt does not cause a needless 3-second delay.
                                    If retry1 And methodTriesCount < 5 Then
                                        'se il risultato del servizio è nullo, attendo 3 secondi prima di effettuare il prossimo tentativo
                                        Threading.Thread.Sleep(3000)
                                    End If

                                End While

                            End If

                        End Try

                        ' After the fifth primary attempt certTriesCount is 5, so the loop never
                        ' waits after its last try, whatever the result.
                        If retry And certTriesCount < 5 Then
                            'se il risultato del servizio è nullo, attendo 3 secondi prima di effettuare il prossimo tentativo
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Attesa di 3 secondi prima del prossimo tentativo")
                            Threading.Thread.Sleep(3000)
                        End If

                    End While

                End If

                ' A Nothing response after all attempts is recorded as a technical message. That
                ' makes the method throw at the end, after the error response file has been
                ' chosen.
                If CC_Response Is Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, String.Format("WS_CC.GetCaratteristicheContributivePosPA ha tornato dati nulli dopo {0} tentativi", certTriesCount))
                    _ccErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & String.Format("La chiamata al metodo WS_CC.GetCaratteristicheContributivePosPA ha tornato dati nulli dopo {0} tentativi.", certTriesCount))

                ElseIf CC_Response.Errori IsNot Nothing AndAlso CC_Response.Errori.Length > 0 Then

                End If

                ' Esito "0" and "2" select the normal response path. Any other value, or no
                ' response at all, selects the error response path.
                If CC_Response IsNot Nothing Then
                    If CC_Response.Esito <> "0" And CC_Response.Esito <> "2" Then
                        serviceResponsePath = FilesManager.File_DMAErrorResponsePath
                    Else
                        serviceResponsePath = FilesManager.File_DMAResponsePath
                    End If
                Else
                    serviceResponsePath = FilesManager.File_DMAErrorResponsePath
                End If

                'Il file  Car_Cont.xml viene salvato solo se il servizio AZ165_CC.GetCaratteristiche...
                If Not CC_Response Is Nothing AndAlso (CC_Response.Esito = "0" Or CC_Response.Esito = "2") Then
                    serviceResponsePath = FilesManager.File_DMAResponsePath
                    ' The return value is not checked. An empty DataList still produces a file,
                    ' with Esito "-1" and an empty RigaErrore.
                    BuildDataContentXML(CC_Response, FilesManager.File_CarContrPosPAPath)
                    ' The argument order here is output file, stylesheet, source file. The input
                    ' declaration file is transformed and the result overwrites the normal
                    ' response path.
                    InserisciCarContr_PosPA(serviceResponsePath, XSLTUniemensCCPosPAPath, inputFilePath)
                End If
                ' Error rows take priority over the Esito path choice. For example, Esito "2" with
                ' one error row first writes the data and response files, then switches
                ' serviceResponsePath to the error file and writes the row there. The method
                ' returns False because Esito is not "0".
                If CC_Response IsNot Nothing AndAlso CC_Response.Errori IsNot Nothing AndAlso CC_Response.Errori.Length > 0 Then
                    serviceResponsePath = FilesManager.File_DMAErrorResponsePath
                    BuildErrorContentXML(CC_Response, serviceResponsePath)
                End If

                If CC_Response IsNot Nothing Then
                    ' The logged value is True when the answer has no error rows. It is not the
                    ' Esito itself.
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Esito Verifica Anagrafica: {0} (OK=0)", CC_Response.Errori Is Nothing OrElse CC_Response.Errori.Length <= 0))
                    ' Esito "2" selects the normal response path above but still returns False.
                    ' Only "0" counts as success.
                    retValue = (CC_Response.Esito = "0")
                Else
                    retValue = False
                End If

            Catch ex As Exception
                ' Any exception in the steps above, including a failed transformation or
                ' deserialization, ends here and is recorded. It therefore always ends in the
                ' throw below.
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)
                _ccErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & ex.Message)
                ' Builds a one-row answer with Esito "1" so that the response file still tells the
                ' caller the service could not be reached.
                Dim ccResp As New CCPubblicoResponse
                ccResp.Esito = "1"
                Dim ccRighe(0) As CCRigaErrore
                Dim ccRiga As New CCRigaErrore
                ccRiga.MotivoErrore = "Impossibile contattare il servizio di verifica ListaPosPA"
                ccRighe(0) = ccRiga
                ccResp.Errori = ccRighe
                ' This writes to whatever serviceResponsePath holds at the moment of the failure.
                ' If the failure came before a path was chosen, that is still the value the caller
                ' passed in.
                BuildErrorContentXML(ccResp, serviceResponsePath)
            End Try

            ' Any entry in _ccErrMsg ends the method with an exception instead of a return value.
            ' Entries come from a Nothing response after all attempts, from a fifth fallback
            ' attempt that also gave Nothing, and from the outer Catch. So a plain False return
            ' means the service answered, but with a non-zero Esito. The log file is written
            ' before the throw; if writing it fails, that is only logged and the exception is
            ' still thrown.
            If _ccErrMsg.Count > 0 Then
                ' The exception thrown below carries only this user-facing text. The technical
                ' details stay in the CCLOG file and in CCErrMsg.
                Dim newEx As String = "Si è verificato un problema nel recupero delle Caratteristiche Contributive. L'elaborazione non può continuare. Si prega di ripetere l'operazione."
                Try
                    ' The CCLOG file is UTF-8. Its root CCLog has a CCSource attribute, one
                    ' ErrorDescription element and one TechnicalErrorDescription element per
                    ' collected message, in the order they were added.
                    Dim objStreamWriter As New XmlTextWriter(FilesManager.File_CCLOGPath, System.Text.Encoding.UTF8)
                    objStreamWriter.WriteStartDocument()
                    objStreamWriter.WriteStartElement("CCLog")
                    ' StackFrame() with no arguments is the current frame, so CCSource holds the
                    ' name of the method that is running here.
                    objStreamWriter.WriteAttributeString("CCSource", New StackFrame().GetMethod().Name)
                    objStreamWriter.WriteElementString("ErrorDescription", newEx)
                    For Each m As String In _ccErrMsg
                        objStreamWriter.WriteElementString("TechnicalErrorDescription", m)
                    Next
                    objStreamWriter.WriteEndElement()
                    objStreamWriter.WriteEndDocument()
                    objStreamWriter.Flush()
                    objStreamWriter.Close()
                Catch ex As Exception
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)
                End Try

                Throw New Exception(newEx)
            End If
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo (retValue={0})", retValue))
            Return retValue
        End Function


        ''' <summary>
        ''' Calls VerificaAnagraficaExINPDAP2 with the career-rebuild flag and the companies, with
        ''' their member bodies and periods, taken from the input declaration. It writes the answer
        ''' through BuildDMAResponse_OLD. It returns True only for Esito "0", and it throws after
        ''' writing a CCLOG file when a technical message was collected.
        ''' </summary>
        Public Overrides Function DMAServiceOK_NewSerValDMA(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio metodo (inputFilePath={0}, serviceResponsePath={1})", inputFilePath, serviceResponsePath))
            Dim retValue = False
            Me.CCErrMsg.Clear()
            Dim datiDMA As DatiDMA = Nothing
            Dim certTriesCount As Integer
            Dim methodTriesCount As Integer
            ' Stays Nothing when no DatiDMA could be read. In that case no call is made, because
            ' the call sits inside the same skipCopy guard.
            Dim WSAzArr() As Azienda1

            Try
                'Recupero i dati della richiesta dal file UniEmens (PrimaNota.xml) per comporre l'input per la chiamata al servizio di
                'Verifica anagrafica in ex DMA
                Using input As New FileStream(inputFilePath, FileMode.Open, IO.FileAccess.Read)
                    Dim xsltPath As String = IO.Path.Combine(FilesManager.Folder_XSLTLocalPath, "UniEMensINPDAPPredisposizioneInputWS.xslt")
                    Dim resolver As New XmlUrlResolver
                    Dim settings As New XsltSettings(True, True)
                    Dim argList As New XsltArgumentList
                    Dim extension As FENVIRIO.FenviRio = New FENVIRIO.FenviRio
                    argList.AddExtensionObject("urn:INPSExtObjects", extension)
                    Using transformedContent As Stream = XsltHelper.TransformXML(input, xsltPath, resolver, settings, argList)
                        transformedContent.Position = 0
                        Using reader As New XmlTextReader(transformedContent)
                            reader.MoveToContent()
                            Dim transformedContentAsXml As String = reader.ReadInnerXml.Trim
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("transformedContentAsXml={0}", ControlChars.NewLine & transformedContentAsXml))
                            datiDMA = SerializationHelper.XmlDeserialize(Of DatiDMA)(transformedContentAsXml) 'deserializza il flusso XML
                        End Using
                    End Using
                End Using

                'Se l'azienda viene condensata il servizio prevede in input anche gli attributi
                'RicostruzioneCarriera e lo SpezzamentoRIP colorabile.
                If datiDMA IsNot Nothing Then
                    If datiDMA.ArrayOfAzienda IsNot Nothing Then
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio copia di {0} Aziende da DatiDMA (RicostruzioneCarriera=""{1}"")", datiDMA.ArrayOfAzienda.Count, datiDMA.RicostruzioneCarriera))
                    Else
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.WARN, "Copia aziende non possibile su valore DatiDMA nullo")
                    End If
                Else
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.WARN, "Copia aziende non possibile su valore DatiDMA nullo")
                End If

                Dim skipCopy As Boolean = False
                If datiDMA Is Nothing Then
                    skipCopy = True
                End If

                If Not skipCopy Then
                    ' One Azienda1 per company, in input order. The request objects are filled
                    ' through their backing fields directly, not through properties.
                    ReDim WSAzArr(datiDMA.ArrayOfAzienda.Count - 1)
                    Dim iAz As Integer = 0
                    For Each Az As Azienda In datiDMA.ArrayOfAzienda
                        Dim WSAz As New Azienda1
                        ' Unlike the POSPA request, the declaration month is passed on exactly as
                        ' produced by the stylesheet, hyphen included.
                        WSAz.annoMeseDenunciaField = Az.AnnoMeseDenuncia
                        WSAz.cFAziendaField = Az.CFAzienda
                        WSAz.pRGAZIENDAField = Az.PRGAZIENDA
                        WSAz.motivoNonTrasmissibilitaField = Az.MotivoNonTrasmissibilita
                        WSAz.esitoVerificaTrasmissibilitaField = Az.EsitoVerifica
                        ' Sized from the member bodies of the current company. A company with none
                        ' gets a zero-length array, but as written it never receives it, because
                        ' the assignment to enteAppartenenzaField happens inside the loop over
                        ' member bodies.
                        Dim WSEnteAppartenenzaArr(Az.ArrayOfEnteAppartenenza.Count - 1) As EnteAppartenenza1
                        Dim iEnteAppartenenza As Integer = 0
                        For Each EnteApp As EnteAppartenenza In Az.ArrayOfEnteAppartenenza
                            Dim WSEnteApp As New EnteAppartenenza1
                            WSEnteApp.cFAziendaField = EnteApp.CFAzienda
                            WSEnteApp.motivoNonTrasmissibilitaField = EnteApp.MotivoNonTrasmissibilita
                            WSEnteApp.pRGAZIENDAField = EnteApp.PRGAZIENDA
                            ' A member body with no periods gets a zero-length period array, which
                            ' is still assigned. A Nothing ArrayOfPeriodo makes Count throw and
                            ' sends control to the outer Catch.
                            Dim WSPeriodoArr(EnteApp.ArrayOfPeriodo.Count - 1) As Periodo1
                            Dim iPeriodo As Integer = 0
                            For Each Periodo As Periodo In EnteApp.ArrayOfPeriodo
                                Dim WSPeriodo As New Periodo1
                                WSPeriodo.esitoVerificaTrasmissibilitaField = Periodo.EsitoVerificaTrasmissibilita
                                WSPeriodo.giornoFineField = Periodo.GiornoFine
                                WSPeriodo.giornoInizioField = Periodo.GiornoInizio
                                WSPeriodoArr(iPeriodo) = WSPeriodo
                                iPeriodo += 1
                            Next
                            WSEnteApp.periodoField = WSPeriodoArr
                            WSEnteAppartenenzaArr(iEnteAppartenenza) = WSEnteApp
                            iEnteAppartenenza += 1
                            ' Assigning the same array on each pass is harmless, because the final
                            ' reference is the same and its slots are filled one by one.
                            WSAz.enteAppartenenzaField = WSEnteAppartenenzaArr
                        Next
                        WSAzArr(iAz) = WSAz
                        iAz += 1
                    Next
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Copia di {0} Aziende terminata", datiDMA.ArrayOfAzienda.Count))
                End If

                Dim res = String.Empty


                Dim certResp As New ResponseCert()

                Dim VA_Response As VerificaAnagraficaExINPDAPResult = Nothing

                certTriesCount = 0
                methodTriesCount = 0

                If Not skipCopy Then

                    Dim retry As Boolean = True
                    While retry And certTriesCount < 5 'Massimo 5 tentativi prima di indicare il fallimento del servizio

                        Try

                            certTriesCount += 1
                            Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate

                            Using wsproxy As New WS_CC.CaratteristicheContributiveClient(ConfigurationManager.AppSettings.Get("BindingWCF"))
                                wsproxy.ClientCredentials.ClientCertificate.Certificate = certResp.Response
                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Chiamata #{0} a VerificaAnagraficaExINPDAP2 (WCF)", certTriesCount))
                                ' Same retry shape as the POSPA method. Five primary attempts run
                                ' 3 seconds apart, and five fallback attempts without a proxy
                                ' follow only when the fifth primary attempt throws.
                                VA_Response = wsproxy.VerificaAnagraficaExINPDAP2(datiDMA.RicostruzioneCarriera, WSAzArr, res) ' WS_CCServiceVerificaAnagrafica
                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Chiamata a VerificaAnagraficaExINPDAP2 effettuata")
                            End Using

                            If VA_Response IsNot Nothing Or (VA_Response Is Nothing And certTriesCount = 5) Then
                                retry = False
                            End If

                        Catch ex As Exception

                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)

                            'La chiamata ha restituito una eccezione, se le chiamate per il certificato non sono terminate, allora ritento
                            If certTriesCount = 5 Then
                                methodTriesCount = 0
                                Dim retry1 As Boolean = True
                                While retry1 And methodTriesCount < 5 'Massimo 5 tentativi prima di indicare il fallimento del servizio

                                    methodTriesCount += 1
                                    Using wsproxy As New WS_CC.CaratteristicheContributiveClient(ConfigurationManager.AppSettings.Get("BindingWCF"))
                                        Dim currentDefaultProxy As IWebProxy = WebRequest.DefaultWebProxy
                                        Try

                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Impostazione proxy di default")
                                            WebRequest.DefaultWebProxy = New WebProxy

                                            wsproxy.ClientCredentials.ClientCertificate.Certificate = certResp.Response
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Chiamata #{0} a VerificaAnagraficaExINPDAP2 (WCF)", certTriesCount))
                                            VA_Response = wsproxy.VerificaAnagraficaExINPDAP2(datiDMA.RicostruzioneCarriera, WSAzArr, res)
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Chiamata a VerificaAnagraficaExINPDAP2 effettuata")
                                            If VA_Response IsNot Nothing Or (VA_Response Is Nothing And methodTriesCount = 5) Then
                                                retry1 = False
                                            End If

                                        Catch ex1 As Exception
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex1)
                                        Finally
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Ripristino proxy precedente")
                                            WebRequest.DefaultWebProxy = currentDefaultProxy
                                            If methodTriesCount = 5 AndAlso VA_Response Is Nothing Then
                                                _ccErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & ex.Message)
                                            End If
                                        End Try
                                    End Using
                                    If retry1 And methodTriesCount < 5 Then
                                        'se il risultato del servizio è nullo, attendo 3 secondi prima di effettuare il prossimo tentativo
                                        Threading.Thread.Sleep(3000)
                                    End If

                                End While

                            End If

                        End Try

                        If retry And certTriesCount < 5 Then
                            'se il risultato del servizio è nullo, attendo 3 secondi prima di effettuare il prossimo tentativo
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Attesa di 3 secondi prima del prossimo tentativo")
                            Threading.Thread.Sleep(3000)
                        End If

                    End While

                End If

                If VA_Response Is Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, String.Format("WS_CC.VerificaAnagraficaExINPDAP ha tornato dati nulli dopo {0} tentativi", certTriesCount))
                    _ccErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & String.Format("La chiamata al metodo WS_CC.VerificaAnagraficaExINPDAP ha tornato dati nulli dopo {0} tentativi.", certTriesCount))

                ElseIf VA_Response.Esito Is Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, String.Format("E' stato rilevato un disallineamento SOAP nell'interfaccia verso il servizio AZ164"))
                    _ccErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & "E' stato rilevato un disallineamento SOAP nell'interfaccia verso il servizio AZ164.")

                End If

                ' Unlike the POSPA method, only Esito "0" selects the normal response path. Esito
                ' "2" goes to the error path here.
                If VA_Response IsNot Nothing Then
                    If VA_Response.Esito <> "0" Then
                        serviceResponsePath = FilesManager.File_DMAErrorResponsePath
                    Else
                        serviceResponsePath = FilesManager.File_DMAResponsePath
                    End If
                Else
                    serviceResponsePath = FilesManager.File_DMAErrorResponsePath
                End If

                ' Always called, even with a Nothing response, which produces an Esito "-1" file.
                ' When Esito is Nothing, building the XAttribute throws inside BuildContentXML,
                ' and its wrapped exception reaches the outer Catch below.
                BuildDMAResponse_OLD(VA_Response, serviceResponsePath)
                If VA_Response IsNot Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Esito Verifica Anagrafica: {0} (OK=0)", VA_Response.Esito))
                    retValue = (VA_Response.Esito = "0")
                Else
                    retValue = False
                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)
                _ccErrMsg.Add(DateTime.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & ex.Message)
                Dim VA_Resp As New VerificaAnagraficaExINPDAPResult
                VA_Resp.Esito = "1"
                Dim VA_Righe(0) As EsitoVerificaAnagraficaExINPDAPRigaErrore
                Dim VA_Riga As New EsitoVerificaAnagraficaExINPDAPRigaErrore
                VA_Riga.MotivoErrore = "Impossibile contattare il servizio di verifica ListaPosPA"
                VA_Righe(0) = VA_Riga
                VA_Resp.RigaErrore = VA_Righe
                ' As in the POSPA method, the target is the path held when the failure happened.
                ' That can be the caller's original value.
                BuildDMAResponse_OLD(VA_Resp, serviceResponsePath)
            End Try

            ' Same log-and-throw tail as the POSPA method, with CCSource naming this method.
            If _ccErrMsg.Count > 0 Then
                Dim newEx As String = "Si è verificato un problema nel recupero delle Caratteristiche Contributive. L'elaborazione non può continuare. Si prega di ripetere l'operazione."
                Try
                    Dim objStreamWriter As New XmlTextWriter(FilesManager.File_CCLOGPath, System.Text.Encoding.UTF8)
                    objStreamWriter.WriteStartDocument()
                    objStreamWriter.WriteStartElement("CCLog")
                    objStreamWriter.WriteAttributeString("CCSource", New StackFrame().GetMethod().Name)
                    objStreamWriter.WriteElementString("ErrorDescription", newEx)
                    For Each m As String In _ccErrMsg
                        objStreamWriter.WriteElementString("TechnicalErrorDescription", m)
                    Next
                    objStreamWriter.WriteEndElement()
                    objStreamWriter.WriteEndDocument()
                    objStreamWriter.Flush()
                    objStreamWriter.Close()
                Catch ex As Exception
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)
                End Try

                Throw New Exception(newEx)
            End If
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo (retValue={0})", retValue))
            Return retValue
        End Function




        'Accetta il certificato server SSL (WS-CC) solo se non presenta errori di validazione.
        Private Function ValidateServerCertificate( _
          ByVal sender As Object, _
          ByVal certificate As X509Certificate, _
          ByVal chain As X509Chain, _
          ByVal sslPolicyErrors As SslPolicyErrors _
       ) As Boolean
            ' Any policy error, such as a name mismatch or an untrusted chain, makes this return
            ' False. The TLS handshake then fails, and that failure reaches the retry loops as an
            ' exception.
            Return sslPolicyErrors = SslPolicyErrors.None
        End Function

        ''' <summary>
        ''' Every call throws, so no response is ever saved through this override. Callers must use
        ''' the Build* methods instead.
        ''' </summary>
        Public Overrides Sub SaveDMAResponse(ByVal response As WS_CC.CCPubblicoResponse, ByVal serviceResponsePath As String)
            Throw New Exception("NON USARE QUESTO METODO (SaveDMAResponse)")
        End Sub
        ''' <summary>
        ''' Writes only the Esito and the error rows of the response, through BuildErrorContentXML.
        ''' The data list is not written.
        ''' </summary>
        Public Overrides Function BuildDMAResponse(ByVal response As CCPubblicoResponse, ByVal serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio metodo (serviceResponsePath={0})", serviceResponsePath))
            Return BuildErrorContentXML(response, serviceResponsePath)
        End Function
        ''' <summary>
        ''' Delegates to BuildContentXML and returns its result: True when a response object was
        ''' given, False when it was Nothing.
        ''' </summary>
        Public Overrides Function BuildDMAResponse_OLD(ByVal response As VerificaAnagraficaExINPDAPResult, ByVal serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio metodo (serviceResponsePath={0})", serviceResponsePath))
            Return BuildContentXML(response, serviceResponsePath)
        End Function
        ''' <summary>
        ''' Writes a CCPubblicoResponse error file that RetrieveContentXML can read back. It returns
        ''' True when rows were written and False for the fallback file. Save or build failures are
        ''' rethrown wrapped, not swallowed.
        ''' </summary>
        Protected Function BuildErrorContentXML(ByVal response As CCPubblicoResponse, ByVal serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio metodo (serviceResponsePath={0})", serviceResponsePath))
            Dim rc As Boolean = False
            Try
                'Ricostruzione di un VerificaAnagraficaExINPDAPResult da inserire nel file di risposta temporaneo

                Dim xsi As XNamespace = XNamespace.Get("http://www.w3.org/2001/XMLSchema-instance")
                Dim xsd As XNamespace = XNamespace.Get("http://www.w3.org/2001/XMLSchema")
                ' XDocument.Save(path) uses the encoding named in the declaration, so the file on
                ' disk is UTF-16 even though the other writers in this class use UTF-8.
                Dim doc As XDocument = New XDocument(New XDeclaration("1.0", "utf-16", "yes"))

                Dim parent As XElement = New XElement("CaratteristicheContributivePubblicoResult")
                ' These only declare the xsi and xsd prefixes on the root. No element or attribute
                ' in the document uses them.
                parent.Add(New XAttribute(XNamespace.Xmlns + "xsi", xsi))
                parent.Add(New XAttribute(XNamespace.Xmlns + "xsd", xsd))

                ' The first branch needs a response with at least one error row. A response with
                ' Esito "1" but an empty Errori array goes to the Else branch and is written with
                ' Esito "-1", so the original Esito is lost.
                If Not response Is Nothing And Not response.Errori Is Nothing And response.Errori.Length > 0 Then
                    parent.Add(New XAttribute("Esito", response.Esito))

                    ' Every error row is written. DataInizio and DataFine are never written by this
                    ' method.
                    For Each riga As WS_CC.CCRigaErrore In response.Errori
                        Dim child As XElement = New XElement("RigaErrore")
                        ' IdRiga is always written, even when it is empty. Every other field is
                        ' written only when it has text, so RetrieveContentXML reads missing
                        ' fields as Nothing.
                        child.Add(New XElement("IdRiga", riga.IdRiga))
                        If Not String.IsNullOrEmpty(riga.Anno) Then child.Add(New XElement("Anno", riga.Anno))
                        If Not String.IsNullOrEmpty(riga.Mese) Then child.Add(New XElement("Mese", riga.Mese))
                        If Not String.IsNullOrEmpty(riga.CFAzienda_DICH) Then child.Add(New XElement("CFAzienda_DICH", riga.CFAzienda_DICH))
                        If Not String.IsNullOrEmpty(riga.PRGAZIENDA_DICH) Then child.Add(New XElement("PRGAZIENDA_DICH", riga.PRGAZIENDA_DICH))
                        If Not String.IsNullOrEmpty(riga.CFAzienda_APP) Then child.Add(New XElement("CFAzienda_APP", riga.CFAzienda_APP))
                        If Not String.IsNullOrEmpty(riga.PRGAZIENDA_APP) Then child.Add(New XElement("PRGAZIENDA_APP", riga.PRGAZIENDA_APP))
                        If Not String.IsNullOrEmpty(riga.MotivoErrore) Then child.Add(New XElement("MotivoErrore", riga.MotivoErrore))
                        parent.Add(child)
                    Next

                    doc.Add(parent)
                    doc.Save(serviceResponsePath)
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Dataset con i risultati scritto sul file {0}", serviceResponsePath))
                    rc = True
                Else
                    ' The fallback file has Esito "-1" and one empty RigaErrore. Reading it back
                    ' gives one row with no data, not an empty Errori array.
                    parent.Add(New XAttribute("Esito", "-1"))
                    Dim child As XElement = New XElement("RigaErrore")
                    parent.Add(child)

                    doc.Add(parent)
                    doc.Save(serviceResponsePath)
                    rc = False
                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)
                ' Unlike the readers, the writers propagate failures. In the service methods this
                ' exception reaches their outer Catch and leads to the final throw.
                Throw New Exception("Si è verificato un errore nella decodifica dei risultati della verifica anagrafica Inpdap", ex)
            End Try
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo (rc={0})", rc))
            Return rc
        End Function

        Protected Function BuildDataContentXML(ByVal response As CCPubblicoResponse, ByVal serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio metodo (serviceResponsePath={0})", serviceResponsePath))
            Dim rc As Boolean = False
            Try
                'Ricostruzione di un VerificaAnagraficaExINPDAPResult da inserire nel file di risposta temporaneo

                Dim xsi As XNamespace = XNamespace.Get("http://www.w3.org/2001/XMLSchema-instance")
                Dim xsd As XNamespace = XNamespace.Get("http://www.w3.org/2001/XMLSchema")
                Dim doc As XDocument = New XDocument(New XDeclaration("1.0", "utf-16", "yes"))

                Dim parent As XElement = New XElement("CaratteristicheContributivePubblicoResult")
                parent.Add(New XAttribute(XNamespace.Xmlns + "xsi", xsi))
                parent.Add(New XAttribute(XNamespace.Xmlns + "xsd", xsd))


                ' AndAlso here short-circuits, so a Nothing response or DataList safely reaches
                ' the Else branch.
                If Not response Is Nothing AndAlso Not response.DataList Is Nothing AndAlso response.DataList.Length > 0 Then
                    Dim childAziende As XElement

                    Dim childCodiceEnte As XElement
                    Dim childControlli As XElement

                    For Each azienda As WS_CC.o_azienda In response.DataList
                        childAziende = New XElement("azienda")
                        childAziende.Add(New XElement("codFiscEnteDich", azienda.codFiscEnteDich))
                        childAziende.Add(New XElement("codInpdapEnteDich", azienda.codInpdapEnteDich))
                        childAziende.Add(New XElement("annoMeseDenuncia", azienda.annoMeseDenuncia))


                        Dim child As XElement = New XElement("car_cont_pub")
                        ' dataSistema is not nullable here and is always written as yyyy-MM-dd,
                        ' independent of culture.
                        child.Add(New XElement("dataSistema", azienda.carContPub.dataSistema.ToString("yyyy-MM-dd")))

                        childCodiceEnte = New XElement("cod_ente")
                        childCodiceEnte.Add(New XElement("tipoEnte", azienda.carContPub.codiceEnte.tipoEnte))
                        childCodiceEnte.Add(New XElement("idNaturaGiuridica", azienda.carContPub.codiceEnte.idNaturaGiuridica))
                        childCodiceEnte.Add(New XElement("ancngCodClass", azienda.carContPub.codiceEnte.ancngCodClass))

                        childControlli = New XElement("controlli")

                        Dim childControllo As XElement
                        Dim childAttrs As XElement
                        Dim attr As XElement
                        ' Each controllo is written in the order tipoControllo, descTipoControllo,
                        ' then attrs, no matter where tipoControllo and descTipoControllo sit in
                        ' the source object. A Nothing controlli or attrs collection makes For
                        ' Each throw, which the Catch wraps and rethrows.
                        For Each controllo As WS_CC.o_controllo In azienda.carContPub.codiceEnte.controlli
                            childControllo = New XElement("controllo")
                            childControllo.Add(New XElement("tipoControllo", controllo.tipoControllo))

                            childAttrs = New XElement("attrs")

                            For Each a As WS_CC.o_attr In controllo.attrs
                                attr = New XElement("attr")

                                attr.Add(New XElement("attributo", a.attributo))
                                attr.Add(New XElement("codice", a.codice))

                                ' A date with a value is written as yyyy-MM-dd.
                                If (a.dataInizio.HasValue) Then
                                    attr.Add(New XElement("dataInizio", a.dataInizio.Value.ToString("yyyy-MM-dd")))
                                Else
                                    ' The date has no value on this branch, and ToString on an
                                    ' empty Nullable returns an empty string. The dataInizio
                                    ' element is still written, but empty, so readers always find
                                    ' the element.
                                    attr.Add(New XElement("dataInizio", a.dataInizio.ToString()))
                                End If

                                If (a.dataFine.HasValue) Then
                                    attr.Add(New XElement("dataFine", a.dataFine.Value.ToString("yyyy-MM-dd")))
                                Else
                                    attr.Add(New XElement("dataFine", a.dataFine.ToString()))
                                End If

                                childAttrs.Add(attr)
                                attr = Nothing
                            Next

                            childControllo.Add(New XElement("descTipoControllo", controllo.descTipoControllo))
                            childControllo.Add(childAttrs)

                            childControlli.Add(childControllo)
                            childAttrs = Nothing
                            childControllo = Nothing
                        Next

                        ' In cod_ente the descriptions come after ancngCodClass and before
                        ' controlli, even though controlli was built first.
                        childCodiceEnte.Add(New XElement("descNaturaGiuridica", azienda.carContPub.codiceEnte.descNaturaGiuridica))
                        childCodiceEnte.Add(New XElement("descClassificazione", azienda.carContPub.codiceEnte.descClassificazione))
                        childCodiceEnte.Add(childControlli)

                        child.Add(childCodiceEnte)
                        childAziende.Add(child)

                        childControlli = Nothing
                        childCodiceEnte = Nothing
                        child = Nothing

                        Dim childEnti As XElement = New XElement("enti")

                        Dim childEnte As XElement
                        Dim childCarContrPub As XElement
                        Dim childCodEnte As XElement
                        Dim childControllis As XElement
                        Dim childControllo1 As XElement
                        ' Declared As Object, so the Add calls on it are resolved at run time
                        ' through late binding. At run time it always holds an XElement, so the
                        ' output matches the company-level block.
                        Dim childAttrs1 As Object
                        Dim attr1 As XElement

                        ' Each member body repeats the company's structure: codes, then
                        ' car_cont_pub with dataSistema, cod_ente, its controls and their
                        ' attributes, with the same date rules.
                        For Each ente As WS_CC.o_ente In azienda.enti
                            childEnte = New XElement("ente")
                            childEnte.Add(New XElement("codFiscEnteDich", ente.codFiscEnteDich))
                            childEnte.Add(New XElement("codInpdapEnteDich", ente.codInpdapEnteDich))

                            childCarContrPub = New XElement("car_cont_pub")
                            childCarContrPub.Add(New XElement("dataSistema", ente.carContPub.dataSistema.ToString("yyyy-MM-dd")))

                            childCodEnte = New XElement("cod_ente")
                            childCodEnte.Add(New XElement("tipoEnte", ente.carContPub.codiceEnte.tipoEnte))
                            childCodEnte.Add(New XElement("idNaturaGiuridica", ente.carContPub.codiceEnte.idNaturaGiuridica))
                            childCodEnte.Add(New XElement("ancngCodClass", ente.carContPub.codiceEnte.ancngCodClass))

                            childControllis = New XElement("controlli")


                            For Each controllo As WS_CC.o_controllo In ente.carContPub.codiceEnte.controlli
                                childControllo1 = New XElement("controllo")
                                childControllo1.Add(New XElement("tipoControllo", controllo.tipoControllo))

                                childAttrs1 = New XElement("attrs")

                                For Each a As WS_CC.o_attr In controllo.attrs
                                    attr1 = New XElement("attr")

                                    attr1.Add(New XElement("attributo", a.attributo))
                                    attr1.Add(New XElement("codice", a.codice))

                                    If (a.dataInizio.HasValue) Then
                                        attr1.Add(New XElement("dataInizio", a.dataInizio.Value.ToString("yyyy-MM-dd")))
                                    Else
                                        attr1.Add(New XElement("dataInizio", a.dataInizio.ToString()))
                                    End If

                                    If (a.dataFine.HasValue) Then
                                        attr1.Add(New XElement("dataFine", a.dataFine.Value.ToString("yyyy-MM-dd")))
                                    Else
                                        attr1.Add(New XElement("dataFine", a.dataFine.ToString()))
                                    End If

                                    childAttrs1.Add(attr1)
                                    attr1 = Nothing
                                Next

                                childControllo1.Add(New XElement("descTipoControllo", controllo.descTipoControllo))
                                childControllo1.Add(childAttrs1)

                                childControllis.Add(childControllo1)
                                childAttrs1 = Nothing
                                childControllo1 = Nothing
                            Next

                            childCodEnte.Add(New XElement("descNaturaGiuridica", ente.carContPub.codiceEnte.descNaturaGiuridica))
                            childCodEnte.Add(New XElement("descClassificazione", ente.carContPub.codiceEnte.descClassificazione))
                            childCodEnte.Add(childControllis)

                            childCarContrPub.Add(childCodEnte)
                            childEnte.Add(childCarContrPub)

                            childEnti.Add(childEnte)

                            childControllis = Nothing
                            childCodEnte = Nothing
                            childCarContrPub = Nothing
                            childEnte = Nothing
                        Next
                        childAziende.Add(childEnti)
                        parent.Add(childAziende)
                        childEnti = Nothing
                        childAziende = Nothing
                    Next

                    doc.Add(parent)
                    doc.Save(serviceResponsePath)
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Dataset con i risultati scritto sul file {0}", serviceResponsePath))
                    rc = True
                Else
                    ' Reached for a Nothing response or an empty DataList. Car_Cont then has the
                    ' error layout and the method returns False, a result its caller ignores.
                    parent.Add(New XAttribute("Esito", "-1"))
                    Dim child As XElement = New XElement("RigaErrore")
                    parent.Add(child)

                    doc.Add(parent)
                    doc.Save(serviceResponsePath)
                    rc = False
                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)
                Throw New Exception("Si è verificato un errore nella decodifica dei risultati della verifica anagrafica Inpdap", ex)
            End Try
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo (rc={0})", rc))
            Return rc
        End Function

        '
        ' PARTE RELATIVA ALLA VALIDAZIONE XSLT
        '
        Private Function InserisciCarContr_PosPA(nomefileCC As String, nomefileXSLTCC As String, fileValidato As String) As Boolean

            ' Transforms the source file fileValidato with the stylesheet at nomefileXSLTCC and
            ' writes the result to nomefileCC. It returns True only when TransformXML reports
            ' success.
            Dim esito As Boolean
            Dim xslt As Validatore.New2005.Transform = Nothing
            Dim sw As System.Xml.XmlWriter = Nothing 'E' il TextWriter del file di OutPut

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio metodo (nomefileCC={0}, nomefileXSLTCC={1}, fileValidato={2})", nomefileCC, nomefileXSLTCC, fileValidato))

            Try

                'Create XMLWriter on File-Output
                Dim settings As New System.Xml.XmlWriterSettings
                ' Tab-indented UTF-8 output with an XML declaration. This differs from the UTF-16
                ' files written by the Build* methods.
                settings.Indent = True
                settings.IndentChars = vbTab
                settings.OmitXmlDeclaration = False
                settings.Encoding = System.Text.Encoding.UTF8
                ' XmlWriter.Create on a path creates or overwrites the file, so the earlier
                ' content of the response file is replaced as soon as the writer opens.
                sw = System.Xml.XmlWriter.Create(nomefileCC, settings)

                'Create Transform with XSLT
                xslt = New Validatore.New2005.Transform(nomefileXSLTCC) 'Create Transform Object

                ' The third argument of TransformXML is Nothing, so no stylesheet arguments are
                ' passed.
                If Not IsNothing(xslt) Then
                    ' Transform and flush XmlWriter 
                    If (xslt.TransformXML(fileValidato, sw, Nothing) = True) Then
                        esito = True
                    Else
                        esito = False
                    End If


                End If

                ' Closing here flushes the output. Setting sw to Nothing keeps the Finally block
                ' from closing it a second time.
                sw.Close()
                sw = Nothing

            Catch ex As Exception

                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)
                esito = False
                ' esito is already False here, so the returned value is False if the handler
                ' returns control to this method.
                ErrorHandler.Handler.Raise(True, Err.Number, "InserisciCarContr_PosPA-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

            Finally

                ' The transform object is disposed on both paths. The writer is closed here only
                ' when the Try block did not reach its own close.
                If Not xslt Is Nothing Then
                    xslt.Dispose()
                End If
                If Not sw Is Nothing Then
                    sw.Close()
                End If

            End Try


            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo (esito={0})", esito))

            ' The single caller ignores this value, so a failed transformation leaves the POSPA
            ' method's result unchanged.
            Return esito

        End Function


        ''' <summary>
        ''' Writes a VerificaAnagraficaExINPDAPResult file that RetrieveContentXML_OLD can read
        ''' back. It returns True whenever a response object was given, even with no rows, and False
        ''' only for Nothing.
        ''' </summary>
        Protected Function BuildContentXML(ByVal response As VerificaAnagraficaExINPDAPResult, ByVal serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio metodo (serviceResponsePath={0})", serviceResponsePath))
            Dim rc As Boolean = False
            Try
                'Ricostruzione di un VerificaAnagraficaExINPDAPResult da inserire nel file di risposta temporaneo

                Dim xsi As XNamespace = XNamespace.Get("http://www.w3.org/2001/XMLSchema-instance")
                Dim xsd As XNamespace = XNamespace.Get("http://www.w3.org/2001/XMLSchema")
                Dim doc As XDocument = New XDocument(New XDeclaration("1.0", "utf-16", "yes"))

                Dim parent As XElement = New XElement("VerificaAnagraficaExINPDAPResult")
                parent.Add(New XAttribute(XNamespace.Xmlns + "xsi", xsi))
                parent.Add(New XAttribute(XNamespace.Xmlns + "xsd", xsd))

                If Not response Is Nothing Then
                    ' A Nothing Esito makes the XAttribute constructor throw
                    ' ArgumentNullException, which the Catch wraps and rethrows.
                    parent.Add(New XAttribute("Esito", response.Esito))

                    If response.RigaErrore IsNot Nothing Then
                        For Each riga As EsitoVerificaAnagraficaExINPDAPRigaErrore In response.RigaErrore
                            Dim child As XElement = New XElement("RigaErrore")
                            ' Unlike BuildErrorContentXML, IdRiga is skipped when empty, so every
                            ' field here is optional.
                            If Not String.IsNullOrEmpty(riga.IdRiga) Then child.Add(New XElement("IdRiga", riga.IdRiga))
                            If Not String.IsNullOrEmpty(riga.Anno) Then child.Add(New XElement("Anno", riga.Anno))
                            If Not String.IsNullOrEmpty(riga.Mese) Then child.Add(New XElement("Mese", riga.Mese))
                            If Not String.IsNullOrEmpty(riga.CFAzienda_DICH) Then child.Add(New XElement("CFAzienda_DICH", riga.CFAzienda_DICH))
                            If Not String.IsNullOrEmpty(riga.PRGAZIENDA_DICH) Then child.Add(New XElement("PRGAZIENDA_DICH", riga.PRGAZIENDA_DICH))
                            If Not String.IsNullOrEmpty(riga.CFAzienda_APP) Then child.Add(New XElement("CFAzienda_APP", riga.CFAzienda_APP))
                            If Not String.IsNullOrEmpty(riga.PRGAZIENDA_APP) Then child.Add(New XElement("PRGAZIENDA_APP", riga.PRGAZIENDA_APP))
                            ' The default Date stands for "not set", so only real dates are
                            ' written. XElement stores a Date in XML date-time form, which
                            ' Date.TryParse in RetrieveContentXML_OLD reads back.
                            If Not riga.DataInizio = New Date Then child.Add(New XElement("DataInizio", riga.DataInizio))
                            If Not riga.DataFine = New Date Then child.Add(New XElement("DataFine", riga.DataFine))
                            If Not String.IsNullOrEmpty(riga.MotivoErrore) Then child.Add(New XElement("MotivoErrore", riga.MotivoErrore))
                            parent.Add(child)
                        Next
                    Else
                        ' With no row array the file still gets one empty RigaErrore, and the
                        ' method still returns True with the response's own Esito.
                        Dim child As XElement = New XElement("RigaErrore")
                        parent.Add(child)
                    End If

                    doc.Add(parent)
                    doc.Save(serviceResponsePath)
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Dataset con i risultati scritto sul file {0}", serviceResponsePath))
                    rc = True
                Else
                    parent.Add(New XAttribute("Esito", "-1"))
                    Dim child As XElement = New XElement("RigaErrore")
                    parent.Add(child)

                    doc.Add(parent)
                    doc.Save(serviceResponsePath)
                    rc = False
                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR, ex)
                ' Wraps the original exception so its details stay available as InnerException to
                ' the caller's outer Catch.
                Throw New Exception("Si è verificato un errore nella decodifica dei risultati della verifica anagrafica Inpdap", ex)
            End Try
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo (rc={0})", rc))
            Return rc
        End Function

    End Class
End Namespace
