' Turns an input declaration file into requests for a remote verification service, calls that
' service with retries, and saves the outcome as an XML response file that RetrieveContentXML can
' read back. DMAServiceOK reads a flag and runs one of two near-identical paths: XSLT transform,
' DatiDMA deserialization, copy into WS_CC request objects, WCF call, then BuildDMAResponse.
' CCErrMsg is cleared at the start of each path and collects its technical errors. If any remain
' at the end, a CCLog file is written and the path throws. GetAziende and HasListaPosPA are
' separate helpers over the same kind of XML input.
Imports UniEMensIndiv.ExtServices.UniEMens.Utils
Imports System.Xml

Imports UniEMensIndiv.ExtServices.VerificaExDMA
Imports UniEMensIndiv.ExtServices.DichInps.CaratteristicheContributive
Imports System.IO
Imports System.Xml.Xsl
Imports Utilities


Namespace ExtServices.VerificaExDMA
    Friend Class VerifierTranslator
        Inherits VerifierTranslatorBase

        #Region "Properties"
        ''' <summary>
        ''' Backing list shared by both DMAServiceOK paths. Each path clears it on entry and appends
        ''' messages shaped as timestamp/method name -- text. Any entry still present when the path
        ''' finishes makes it write the CCLog file and throw.
        ''' </summary>
        Private _ccErrMsg As List(Of String) = New List(Of String)
        ''' <summary>
        ''' Returns the field itself, so after a call the caller sees exactly the messages gathered
        ''' by the most recent path that ran.
        ''' </summary>
        Public ReadOnly Property CCErrMsg() As List(Of String)
            Get
                Return _ccErrMsg
            End Get
        End Property

        #End Region 

        #Region "VerifierTranslatorBase Implementation"

        ''' <summary>
        ''' Opens an existing file and hands the stream to the Stream overload. FileMode.Open raises
        ''' if the file is missing instead of creating it. The Using block closes the file even when
        ''' deserialization throws.
        ''' </summary>
        Public Overrides Function GetAziende(ByVal pathArrayAziende As String) As Azienda()
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Inizio metodo (pathArrayAziende={0})", pathArrayAziende))
            Dim retValue As Azienda()

            Using fs As New FileStream(pathArrayAziende, FileMode.Open)
                retValue = Me.GetAziende(fs)
            End Using

            ' Logged after the Using block, so the file is already closed when the count is
            ' written.
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Fine metodo (retValue.Length={0})", retValue.Length))
            Return retValue
        End Function

        ''' <summary>
        ''' Reads the stream into text with StreamToString and passes it to GetAziendeByContent.
        ''' This overload does not dispose the stream, so the caller keeps ownership of it.
        ''' </summary>
        Public Overrides Function GetAziende(ByVal streamAziende As System.IO.Stream) As Azienda()
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Inizio metodo"))
            Dim contentAziende = StreamToString(streamAziende)

            Dim retValue = GetAziendeByContent(contentAziende)
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Fine metodo (retValue.Length={0})", retValue.Length))
            Return retValue
        End Function

        ''' <summary>
        ''' The XPath is absolute, so it matches only when the root element is DenunceMensili with
        ''' Azienda children that contain ListaPosPA. The search itself is done by HasNode.
        ''' </summary>
        Public Overrides Function HasListaPosPA(ByVal inputFilePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Inizio metodo"))
            Dim retValue As Boolean = HasNode(inputFilePath, "/DenunceMensili/Azienda/ListaPosPA")
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Fine metodo (ret={0})", retValue))
            Return retValue
        End Function

        ''' <summary>
        ''' Reads back a response file in the layout written by BuildContentXML. A result object is
        ''' returned even when parsing fails.
        ''' </summary>
        Public Overrides Function GetDMAResponse(ByVal serviceResponsePath As String) As UniEMensIndiv.WS_CC.VerificaAnagraficaExINPDAPResult
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Chiamata a GetContent (serviceResponsePath={0})", serviceResponsePath))
            Return RetrieveContentXML(serviceResponsePath)
        End Function

        ''' <summary>
        ''' Any exception is logged and swallowed: a missing file, a missing root or a missing Esito
        ''' attribute. The caller then receives the object as built up to the failure point, so
        ''' Esito or RigaErrore may still be Nothing.
        ''' </summary>
        Private Function RetrieveContentXML(ByVal serviceResponsePath As String) As UniEMensIndiv.WS_CC.VerificaAnagraficaExINPDAPResult
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Chiamata a GetContent (serviceResponsePath={0})", serviceResponsePath))


            Dim retVAEIDR As New UniEMensIndiv.WS_CC.VerificaAnagraficaExINPDAPResult
            Try

                Dim xDoc As XDocument = System.Xml.Linq.XDocument.Load(serviceResponsePath)


                ' The root must be named VerificaAnagraficaExINPDAPResult and carry Esito. If
                ' either is absent, Element or Attribute returns Nothing, .Value raises, and the
                ' catch returns the object without Esito.
                retVAEIDR.Esito = xDoc.Element("VerificaAnagraficaExINPDAPResult").Attribute("Esito").Value
                ' Descendants searches the whole tree, so RigaErrore elements at any depth are
                ' counted, not only direct children of the root.
                Dim xRows = xDoc.Descendants("RigaErrore").ToList()
                ' One slot per row. Example: three RigaErrore elements give RigaErrore(0) to
                ' RigaErrore(2). Zero rows give ReDim(-1), which is an empty array rather than
                ' Nothing.
                ReDim retVAEIDR.RigaErrore(xRows.Count - 1)
                Dim i As Integer = 0
                Dim retDate As Date
                Dim retDateOK As Boolean
                For Each xRow As XElement In xRows
                    retVAEIDR.RigaErrore(i) = New UniEMensIndiv.WS_CC.EsitoVerificaAnagraficaExINPDAPRigaErrore
                    ' The Value extension on a sequence of elements returns the first match's
                    ' text, or Nothing when the child is absent. BuildContentXML omits empty
                    ' fields, so they come back here as Nothing.
                    retVAEIDR.RigaErrore(i).Anno = xRow.Descendants("Anno").Value
                    retVAEIDR.RigaErrore(i).Mese = xRow.Descendants("Mese").Value
                    retVAEIDR.RigaErrore(i).CFAzienda_DICH = xRow.Descendants("CFAzienda_DICH").Value
                    retVAEIDR.RigaErrore(i).PRGAZIENDA_DICH = xRow.Descendants("PRGAZIENDA_DICH").Value
                    retVAEIDR.RigaErrore(i).CFAzienda_APP = xRow.Descendants("CFAzienda_APP").Value
                    retVAEIDR.RigaErrore(i).PRGAZIENDA_APP = xRow.Descendants("PRGAZIENDA_APP").Value

                    ' Parsed with the current culture. A missing or unparsable date leaves the
                    ' field at its default, and BuildContentXML skips default dates when writing
                    ' again.
                    retDateOK = Date.TryParse(xRow.Descendants("DataInizio").Value, retDate)
                    If retDateOK Then
                        retVAEIDR.RigaErrore(i).DataInizio = retDate

                    End If
                    ' retDate is reused for the end date. The If guard ensures a failed parse
                    ' never copies a value into DataFine.
                    retDateOK = Date.TryParse(xRow.Descendants("DataFine").Value, retDate)
                    If retDateOK Then
                        retVAEIDR.RigaErrore(i).DataFine = retDate

                    End If

                    retVAEIDR.RigaErrore(i).MotivoErrore = xRow.Descendants("MotivoErrore").Value
                    ' The index advances only after a row is filled, so RigaErrore(i) follows the
                    ' document order of the RigaErrore elements.
                    i += 1
                Next
            Catch ex As Exception
                ' Logging is the only handling. Execution continues to the normal return with the
                ' partially filled result.
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
            End Try


            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Fine metodo"))
            Return retVAEIDR
        End Function


        ''' <summary>
        ''' Individua se servizio OK 
        ''' </summary>
        ''' <param name="inputFilePath">File Param Verifica CC</param>
        ''' <param name="serviceResponsePath">Se ok file risposta, sennò path errore</param>
        ''' <returns>Se servizio ha risposto correttamente</returns>
        Public Overrides Function DMAServiceOK(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As Boolean
            ' PosPA_Con_RIC in the interrogation file selects the call. True runs the
            ' VerificaAnagraficaExINPDAP2 path, which also sends RicostruzioneCarriera; False runs
            ' the older VerificaAnagraficaExINPDAP path. Either path sets serviceResponsePath by
            ' reference to the file it wrote.
            Try

                Dim xpd As New Xml.XPath.XPathDocument(FilesManager.File_InterrogazioneCCPath)
                Dim nav As Xml.XPath.XPathNavigator = xpd.CreateNavigator
                ' SelectSingleNode returns Nothing when the node is absent. xpn.Value then raises,
                ' and the error goes to the handler below.
                Dim xpn As Xml.XPath.XPathNavigator = nav.SelectSingleNode("/RootCall/PosPA_Con_RIC")
                ' Convert.ToBoolean on text accepts only True or False, case-insensitive and
                ' trimmed. A value such as 1 raises FormatException, which reaches the handler.
                Dim TipoChiamata As Boolean = Convert.ToBoolean(xpn.Value)
                If TipoChiamata Then
                    DMAServiceOK = DMAServiceOK_NewSerValDMA(inputFilePath, serviceResponsePath)
                Else
                    DMAServiceOK = DMAServiceOK_OldSerValDMA(inputFilePath, serviceResponsePath)
                End If
            Catch
                ' Receives every exception from this dispatch, including the one each path raises
                ' when CCErrMsg is not empty. If Raise returns instead of throwing, the function
                ' result stays at its default of False.
                ErrorHandler.Handler.Raise(True, Err.Number, "DMAServiceOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            End Try
        End Function

        ''' <summary>
        ''' Old path: transform the input, deserialize DatiDMA, copy it into WS_CC.Azienda requests
        ''' and call VerificaAnagraficaExINPDAP with retries. The response is then written to the
        ''' normal or error file. Returns True only for Esito "0" with no collected messages.
        ''' </summary>
        Public Overrides Function DMAServiceOK_OldSerValDMA(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Inizio metodo (inputFilePath={0}, serviceResponsePath={1})", inputFilePath, serviceResponsePath))

            Dim retValue As Boolean = False
            ' Cleared first so the check at the end of the method sees only messages from this
            ' call.
            _ccErrMsg.Clear()

            Try
                'INPDAP SERVICE MANAGEMENT

                'Extract data from dma param file. Too avoid Optimistic calls
                Dim Array_Azienda_DMA() As WS_CC.Azienda

                Dim dmaData As DatiDMA = Nothing

                ' Read-only access. A missing file raises here and goes to the outer catch, which
                ' writes the fallback error response to the serviceResponsePath passed in.
                Using fs As New FileStream(inputFilePath, FileMode.Open, FileAccess.Read)

                    Dim xsltPath As String = System.IO.Path.Combine(FilesManager.Folder_XSLTLocalPath, "UniEMensINPDAPPredisposizioneInputWS.xslt")
                    Dim xsltResolver As New XmlUrlResolver()
                    ' XsltSettings(True, True) enables the document() function and embedded script
                    ' in the stylesheet. The XmlUrlResolver lets the stylesheet load the external
                    ' resources these features reference.
                    Dim xsltSettings As New XsltSettings(True, True)
                    Dim xsltArgs As New XsltArgumentList

                    'Extension Objects
                    Dim extObj As New FENVIRIO.FenviRio
                    ' The extension object is bound to this namespace URI, so the stylesheet can
                    ' call its members through a prefix declared for that URI.
                    xsltArgs.AddExtensionObject("urn:INPSExtObjects", extObj)

                    Using transformedContent As Stream = Utilities.XsltHelper.TransformXML(fs, xsltPath, xsltResolver, xsltSettings, xsltArgs)

                        ' Rewound so the reader starts from the beginning of the transform output,
                        ' whatever position the transform left.
                        transformedContent.Position = 0

                        Using xrsOutput As New XmlTextReader(transformedContent)
                            xrsOutput.MoveToContent()
                            ' MoveToContent skips the declaration and whitespace to reach the root
                            ' element. ReadInnerXml then returns only what is inside that root, so
                            ' the stylesheet's outer element is removed before deserialization.
                            Dim transformedContentAsXml As String = xrsOutput.ReadInnerXml.Trim

                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("transformedContentAsXml={0}", vbCrLf + transformedContentAsXml))

                            ' The resulting DatiDMA supplies ArrayOfAzienda for the request copy
                            ' and RicostruzioneCarriera for logging; the new path also sends
                            ' RicostruzioneCarriera to the service.
                            dmaData = SerializationHelper.XmlDeserialize(Of DatiDMA)(transformedContentAsXml)
                        End Using 'Reader
                    End Using 'transformedContent

                End Using 'fs

                ' These branches only log. The copy below is guarded separately and checks only
                ' that dmaData is not Nothing.
                If dmaData IsNot Nothing Then
                    If dmaData.ArrayOfAzienda IsNot Nothing Then
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Inizio copia di {0} Aziende da DatiDMA (RicostruzioneCarriera=""{1}"")", dmaData.ArrayOfAzienda.Count, dmaData.RicostruzioneCarriera))
                    Else
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.WARN, "Copia aziende non possibile su valore DatiDMA nullo")
                    End If
                Else
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.WARN, "Copia aziende non possibile su valore DatiDMA nullo")
                End If

                If dmaData Is Nothing Then
                Else

                    ' Example: four Aziende give ReDim(3), slots 0 to 3. ArrayOfAzienda is read
                    ' here without its own Nothing check, so if it is absent the outer catch
                    ' handles the exception.
                    ReDim Array_Azienda_DMA(dmaData.ArrayOfAzienda.Count - 1)


                    Dim aziCount As Integer = 0
                    ' Copies each Azienda, its EnteAppartenenza entries and their Periodo entries
                    ' level by level into the WS_CC request types, keeping source order at every
                    ' level.
                    For Each aziDMA As Azienda In dmaData.ArrayOfAzienda
                        Dim aziWS As New WS_CC.Azienda
                        With aziWS
                            .annoMeseDenunciaField = aziDMA.AnnoMeseDenuncia
                            .cFAziendaField = aziDMA.CFAzienda
                            .pRGAZIENDAField = aziDMA.PRGAZIENDA
                            .motivoNonTrasmissibilitaField = aziDMA.MotivoNonTrasmissibilita
                            .esitoVerificaTrasmissibilitaField = CType(aziDMA.EsitoVerifica, WS_CC.EsitoVerificaTrasmissibilita)
                            ' One slot per EnteAppartenenza. An Azienda with none gets an empty
                            ' array from the upper bound of -1.
                            Dim enteAppArray(aziDMA.ArrayOfEnteAppartenenza.Count - 1) As WS_CC.EnteAppartenenza
                            Dim enteAppIdx As Integer = 0

                            For Each enteAppDMA As EnteAppartenenza In aziDMA.ArrayOfEnteAppartenenza
                                Dim enteAppWS As New WS_CC.EnteAppartenenza
                                With enteAppWS
                                    .cFAziendaField = enteAppDMA.CFAzienda
                                    .motivoNonTrasmissibilitaField = enteAppDMA.MotivoNonTrasmissibilita
                                    .pRGAZIENDAField = enteAppDMA.PRGAZIENDA

                                    Dim periodoIdx As Integer = 0
                                    ' Sizes periodoField on the With target to the Periodo count
                                    ' before it is filled by index.
                                    ReDim .periodoField(enteAppDMA.ArrayOfPeriodo.Count - 1)
                                    For Each periodoDMA As Periodo In enteAppDMA.ArrayOfPeriodo
                                        Dim Periodo As New WS_CC.Periodo
                                        With Periodo
                                            .esitoVerificaTrasmissibilitaField = CType(periodoDMA.EsitoVerificaTrasmissibilita, WS_CC.EsitoVerificaTrasmissibilita)
                                            .giornoFineField = CType(periodoDMA.GiornoFine, Date)
                                            .giornoInizioField = CType(periodoDMA.GiornoInizio, Date)
                                        End With
                                        .periodoField(periodoIdx) = Periodo
                                        periodoIdx += 1
                                    Next
                                End With
                                enteAppArray(enteAppIdx) = enteAppWS
                                enteAppIdx += 1
                                ' The same array is assigned on every pass, so after the loop the
                                ' field holds the fully filled array. With no EnteAppartenenza the
                                ' assignment never runs and the field keeps its default.
                                .enteAppartenenzaField = enteAppArray

                            Next
                        End With
                        ' aziCount follows the For Each order, so request slot k matches the k-th
                        ' Azienda of DatiDMA.
                        Array_Azienda_DMA(aziCount) = aziWS

                        aziCount += 1
                    Next
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Copia di {0} Aziende terminata", dmaData.ArrayOfAzienda.Count))
                End If

                ' Sent empty on every attempt of this path, because nothing assigns it afterwards.
                Dim Matricola As String = String.Empty

                ' One certificate holder is created per call, and its Response is attached to
                ' every client created below, including the fallback clients.
                Dim CERT As New ResponseCert

                Dim responseVERDMA As WS_CC.VerificaAnagraficaExINPDAPResult = Nothing
                ' Up to five normal attempts, three seconds apart. Only an exception on the fifth
                ' attempt starts a second loop of up to five attempts through a proxy without an
                ' address. The worst case is ten service calls.
                Dim retryMaxCount As Integer = 5
                Dim retryCount As Integer = 0
                Dim retryWEBPROXREMCount As Integer = 0

                ' Without DatiDMA no call is made. responseVERDMA stays Nothing, which the checks
                ' below turn into a CCErrMsg entry, an error response file and, finally, an
                ' exception.
                If dmaData Is Nothing Then
                Else

                    Dim keepTrying As Boolean = True
                    ' Ends on the first response that is not Nothing, or after retryMaxCount
                    ' attempts.
                    While keepTrying And retryCount < retryMaxCount
                        Try
                            retryCount += 1

                            ' ServicePointManager is process-wide, so this callback decides
                            ' certificate acceptance for every HTTPS connection in the process,
                            ' not only this client.
                            Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate

                            ' A new client is created for each attempt from the endpoint
                            ' configuration named by the BindingWCF app setting, so a channel that
                            ' failed earlier is not reused.
                            Using client As New WS_CC.CaratteristicheContributiveClient(Configuration.ConfigurationManager.AppSettings.Get("BindingWCF"))
                                client.ClientCredentials.ClientCertificate.Certificate = CERT.Response

                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Chiamata #{0} a VerificaAnagraficaExINPDAP (WCF)", retryCount))
                                responseVERDMA = client.VerificaAnagraficaExINPDAP(Array_Azienda_DMA, Matricola)
                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, "Chiamata a VerificaAnagraficaExINPDAP effettuata")

                            End Using

                            ' Any response ends the retries, even one whose Esito reports failure.
                            ' Only Nothing leads to another attempt.
                            keepTrying = Not (responseVERDMA IsNot Nothing)

                            ' A fifth empty response ends the loop here without the fallback. The
                            ' fallback is reached only through an exception.
                            If responseVERDMA Is Nothing And retryCount = retryMaxCount Then
                                keepTrying = False
                            End If

                        Catch ex As Exception
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                            ' Exceptions on attempts one to four only lead to the three-second
                            ' wait and another try. The fallback loop starts only when the fifth
                            ' attempt throws.
                            If retryCount = retryMaxCount Then


                                retryWEBPROXREMCount = 0

                                Dim keepTryingWEBPROXREM As Boolean = True
                                While keepTryingWEBPROXREM And retryWEBPROXREMCount < retryMaxCount
                                    retryWEBPROXREMCount += 1
                                    Using client As New WS_CC.CaratteristicheContributiveClient(Configuration.ConfigurationManager.AppSettings.Get("BindingWCF"))
                                        ' Saves the process-wide default proxy so the Finally
                                        ' block can restore it after each fallback attempt,
                                        ' whether the attempt succeeds or fails.
                                        Dim originalProxy As System.Net.IWebProxy = Net.WebRequest.DefaultWebProxy
                                        Try
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, "Impostazione proxy di default")
                                            ' A WebProxy built without an address sends requests
                                            ' directly. Clients that use the default proxy
                                            ' therefore bypass the configured one during this
                                            ' attempt.
                                            Net.WebRequest.DefaultWebProxy = New System.Net.WebProxy()

                                            client.ClientCredentials.ClientCertificate.Certificate = CERT.Response

                                            ' The logged number is retryCount, which stays at 5
                                            ' for every fallback attempt. Use retryWEBPROXREMCount
                                            ' to tell the fallback attempts apart.
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Chiamata #{0} a VerificaAnagraficaExINPDAP (WCF)", retryCount))
                                            responseVERDMA = client.VerificaAnagraficaExINPDAP(Array_Azienda_DMA, Matricola)
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, "Chiamata a VerificaAnagraficaExINPDAP effettuata")

                                            keepTryingWEBPROXREM = Not (responseVERDMA IsNot Nothing)

                                            If responseVERDMA Is Nothing And retryWEBPROXREMCount = retryMaxCount Then
                                                keepTryingWEBPROXREM = False
                                            End If

                                        Catch ex1 As Exception
                                            ' Fallback failures are only logged. The loop goes on
                                            ' until a response arrives or the fifth fallback
                                            ' attempt ends.
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex1)
                                        Finally
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, "Ripristino proxy precedente")
                                            ' Restoring in Finally ensures the direct-connection
                                            ' proxy never outlives a single fallback attempt, even
                                            ' when the call throws.
                                            Net.WebRequest.DefaultWebProxy = originalProxy
                                            ' After the fifth fallback attempt with still no
                                            ' response, one message is added. It uses ex, the
                                            ' exception from the fifth normal attempt, not the
                                            ' fallback's own exception.
                                            If retryWEBPROXREMCount = retryMaxCount AndAlso responseVERDMA Is Nothing Then
                                                _ccErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & ex.Message)
                                            End If
                                        End Try
                                    End Using
                                    ' Waits three seconds between fallback attempts, but not after
                                    ' a response or after the last attempt.
                                    If keepTryingWEBPROXREM And retryWEBPROXREMCount < retryMaxCount Then
                                        Threading.Thread.Sleep(3000)
                                    End If
                                End While
                            End If
                        End Try

                        ' Sleeps only when another normal attempt will follow. After the fallback,
                        ' retryCount is already 5, so no extra wait occurs.
                        If keepTrying And retryCount < retryMaxCount Then
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, "Attesa di 3 secondi prima del prossimo tentativo")
                            Threading.Thread.Sleep(3000)
                        End If
                    End While
                End If

                ' Either case adds a CCErrMsg entry. The response file is still written below, and
                ' the method then throws at the CCErrMsg check.
                If responseVERDMA Is Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, String.Format("WS_CC.VerificaAnagraficaExINPDAP ha tornato dati nulli dopo {0} tentativi", retryCount))
                    _ccErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & String.Format("La chiamata al metodo WS_CC.VerificaAnagraficaExINPDAP ha tornato dati nulli dopo {0} tentativi.", retryCount))
                ElseIf responseVERDMA.Esito Is Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, String.Format("E' stato rilevato un disallineamento SOAP nell'interfaccia verso il servizio AZ164"))
                    _ccErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & "E' stato rilevato un disallineamento SOAP nell'interfaccia verso il servizio AZ164.")
                End If

                ' Only Esito "0" goes to File_DMAResponsePath. Nothing, a missing Esito, or any
                ' other value such as "2" goes to the error path. A Nothing string compares as
                ' empty with <> in VB, so it differs from "0".
                If responseVERDMA Is Nothing Then
                    serviceResponsePath = FilesManager.File_DMAErrorResponsePath
                ElseIf responseVERDMA.Esito <> "0" Then
                    serviceResponsePath = FilesManager.File_DMAErrorResponsePath
                Else
                    serviceResponsePath = FilesManager.File_DMAResponsePath
                End If
                ' Also called with Nothing, in which case BuildContentXML writes Esito -1 and one
                ' empty RigaErrore. A response whose Esito is Nothing makes BuildContentXML throw,
                ' and the outer catch handles it.
                BuildDMAResponse(responseVERDMA, serviceResponsePath)

                If responseVERDMA IsNot Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Esito Verifica Anagrafica: {0} (OK=0)", responseVERDMA.Esito))
                    ' Only an exact "0" counts as success, so "00" or " 0" give False.
                    retValue = (responseVERDMA.Esito = "0")
                Else
                    retValue = False
                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                ' Covers failures in the transform, the copy or the response writing. A result
                ' with Esito "1" and a single RigaErrore is written so that readers still find a
                ' response file.
                _ccErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & ex.Message)

                Dim dmaErr As New WS_CC.VerificaAnagraficaExINPDAPResult
                dmaErr.Esito = "1"
                Dim esitoVerificaAnagraficaExINPDAPRigaErrore(0) As WS_CC.EsitoVerificaAnagraficaExINPDAPRigaErrore
                Dim esitoVerificaAnagraficaExINPDAPRigaErroreItem As New WS_CC.EsitoVerificaAnagraficaExINPDAPRigaErrore
                esitoVerificaAnagraficaExINPDAPRigaErroreItem.MotivoErrore = "Impossibile contattare il servizio di verifica ListaPosPA"
                esitoVerificaAnagraficaExINPDAPRigaErrore(0) = esitoVerificaAnagraficaExINPDAPRigaErroreItem
                dmaErr.RigaErrore = esitoVerificaAnagraficaExINPDAPRigaErrore
                ' serviceResponsePath holds its value at the moment of failure. If the exception
                ' occurred before the file selection above, this is the path the caller passed in.
                BuildDMAResponse(dmaErr, serviceResponsePath)
            End Try


            ' Any collected message throws, even after a successful Esito and a written response
            ' file. retValue is returned only when the list is empty.
            If CCErrMsg.Count > 0 Then
                Dim csMsg As String = "Si è verificato un problema nel recupero delle Caratteristiche Contributive. L'elaborazione non può continuare. Si prega di ripetere l'operazione."

                ' Failures while writing the log file are only logged. The exception below is
                ' raised either way.
                Try
                    Dim xWriter As New XmlTextWriter(FilesManager.File_CCLOGPath, System.Text.Encoding.UTF8)
                    xWriter.WriteStartDocument()
                    xWriter.WriteStartElement("CCLog")
                    ' New StackFrame() describes the current frame, so CCSource records the name
                    ' of the running method.
                    xWriter.WriteAttributeString("CCSource", New StackFrame().GetMethod().Name)
                    xWriter.WriteElementString("ErrorDescription", csMsg)
                    For Each msg As String In CCErrMsg
                        ' One TechnicalErrorDescription element per collected message, in the
                        ' order the messages were added.
                        xWriter.WriteElementString("TechnicalErrorDescription", msg)
                    Next
                    xWriter.WriteEndElement()
                    xWriter.WriteEndDocument()
                    xWriter.Flush()
                    xWriter.Close()
                Catch ex As Exception
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                End Try
                Throw New Exception(csMsg)
            End If
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Fine metodo (retValue={0})", retValue))
            Return retValue
        End Function

        ''' <summary>
        ''' Same flow as the old path, but it uses the WS_CC types ending in 1 and
        ''' VerificaAnagraficaExINPDAP2, which also receives RicostruzioneCarriera. Retry counts,
        ''' proxy fallback, file selection and CCLog handling are the same.
        ''' </summary>
        Public Overrides Function DMAServiceOK_NewSerValDMA(ByVal inputFilePath As String, ByRef serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Inizio metodo (inputFilePath={0}, serviceResponsePath={1})", inputFilePath, serviceResponsePath))

            Dim retValue As Boolean = False
            ' Emptied at the start so messages from an earlier call on this instance cannot make
            ' this call throw.
            _ccErrMsg.Clear()

            Try
                'INPDAP SERVICE MANAGEMENT

                'Extract data from dma param file. Too avoid Optimistic calls
                Dim Array_Azienda_DMA() As WS_CC.Azienda1

                Dim dmaData As DatiDMA = Nothing

                Using fs As New FileStream(inputFilePath, FileMode.Open, FileAccess.Read)

                    ' The same stylesheet as the old path, so both paths deserialize the same
                    ' DatiDMA shape and differ only in request types and service operation.
                    Dim xsltPath As String = System.IO.Path.Combine(FilesManager.Folder_XSLTLocalPath, "UniEMensINPDAPPredisposizioneInputWS.xslt")
                    Dim xsltResolver As New XmlUrlResolver()
                    Dim xsltSettings As New XsltSettings(True, True)
                    Dim xsltArgs As New XsltArgumentList

                    'Extension Objects
                    Dim extObj As New FENVIRIO.FenviRio
                    xsltArgs.AddExtensionObject("urn:INPSExtObjects", extObj)

                    Using transformedContent As Stream = Utilities.XsltHelper.TransformXML(fs, xsltPath, xsltResolver, xsltSettings, xsltArgs)

                        transformedContent.Position = 0

                        Using xrsOutput As New XmlTextReader(transformedContent)
                            xrsOutput.MoveToContent()
                            Dim transformedContentAsXml As String = xrsOutput.ReadInnerXml.Trim

                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("transformedContentAsXml={0}", vbCrLf + transformedContentAsXml))

                            ' If deserialization yields Nothing, the copy and the calls are
                            ' skipped, and the checks below produce the error file and the
                            ' exception.
                            dmaData = SerializationHelper.XmlDeserialize(Of DatiDMA)(transformedContentAsXml)
                        End Using 'Reader
                    End Using 'transformedContent

                End Using 'fs

                If dmaData IsNot Nothing Then
                    If dmaData.ArrayOfAzienda IsNot Nothing Then
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Inizio copia di {0} Aziende da DatiDMA (RicostruzioneCarriera=""{1}"")", dmaData.ArrayOfAzienda.Count, dmaData.RicostruzioneCarriera))
                    Else
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.WARN, "Copia aziende non possibile su valore DatiDMA nullo")
                    End If
                Else
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.WARN, "Copia aziende non possibile su valore DatiDMA nullo")
                End If

                If dmaData Is Nothing Then
                Else

                    ' The copy targets WS_CC.Azienda1. Those objects are what
                    ' VerificaAnagraficaExINPDAP2 accepts, so the old path's array type cannot be
                    ' passed here.
                    ReDim Array_Azienda_DMA(dmaData.ArrayOfAzienda.Count - 1)


                    Dim aziCount As Integer = 0
                    For Each aziDMA As Azienda In dmaData.ArrayOfAzienda
                        Dim aziWS As New WS_CC.Azienda1
                        With aziWS
                            .annoMeseDenunciaField = aziDMA.AnnoMeseDenuncia
                            .cFAziendaField = aziDMA.CFAzienda
                            .pRGAZIENDAField = aziDMA.PRGAZIENDA
                            .motivoNonTrasmissibilitaField = aziDMA.MotivoNonTrasmissibilita
                            ' The outcome is converted into EsitoVerificaTrasmissibilita1, the
                            ' matching type for the Azienda1 family. The same applies to the
                            ' Periodo copy below.
                            .esitoVerificaTrasmissibilitaField = CType(aziDMA.EsitoVerifica, WS_CC.EsitoVerificaTrasmissibilita1)
                            Dim enteAppArray(aziDMA.ArrayOfEnteAppartenenza.Count - 1) As WS_CC.EnteAppartenenza1
                            Dim enteAppIdx As Integer = 0

                            For Each enteAppDMA As EnteAppartenenza In aziDMA.ArrayOfEnteAppartenenza
                                Dim enteAppWS As New WS_CC.EnteAppartenenza1
                                With enteAppWS
                                    .cFAziendaField = enteAppDMA.CFAzienda
                                    .motivoNonTrasmissibilitaField = enteAppDMA.MotivoNonTrasmissibilita
                                    .pRGAZIENDAField = enteAppDMA.PRGAZIENDA

                                    Dim periodoIdx As Integer = 0
                                    ReDim .periodoField(enteAppDMA.ArrayOfPeriodo.Count - 1)
                                    For Each periodoDMA As Periodo In enteAppDMA.ArrayOfPeriodo
                                        Dim Periodo As New WS_CC.Periodo1
                                        With Periodo
                                            .esitoVerificaTrasmissibilitaField = CType(periodoDMA.EsitoVerificaTrasmissibilita, WS_CC.EsitoVerificaTrasmissibilita1)
                                            .giornoFineField = CType(periodoDMA.GiornoFine, Date)
                                            .giornoInizioField = CType(periodoDMA.GiornoInizio, Date)
                                        End With
                                        .periodoField(periodoIdx) = Periodo
                                        periodoIdx += 1
                                    Next
                                End With
                                enteAppArray(enteAppIdx) = enteAppWS
                                enteAppIdx += 1
                                ' As in the old path, the completed array ends up in
                                ' enteAppartenenzaField after the last pass.
                                .enteAppartenenzaField = enteAppArray

                            Next
                        End With
                        Array_Azienda_DMA(aziCount) = aziWS

                        aziCount += 1
                    Next
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Copia di {0} Aziende terminata", dmaData.ArrayOfAzienda.Count))
                End If

                Dim Matricola As String = String.Empty

                Dim CERT As New ResponseCert

                Dim responseVERDMA As WS_CC.VerificaAnagraficaExINPDAPResult = Nothing
                Dim retryMaxCount As Integer = 5
                Dim retryCount As Integer = 0
                Dim retryWEBPROXREMCount As Integer = 0

                If dmaData Is Nothing Then
                Else

                    Dim keepTrying As Boolean = True
                    While keepTrying And retryCount < retryMaxCount
                        Try
                            retryCount += 1

                            Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidateServerCertificate

                            Using client As New WS_CC.CaratteristicheContributiveClient(Configuration.ConfigurationManager.AppSettings.Get("BindingWCF"))
                                client.ClientCredentials.ClientCertificate.Certificate = CERT.Response

                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Chiamata #{0} a VerificaAnagraficaExINPDAP2 (WCF)", retryCount))
                                ' RicostruzioneCarriera from the deserialized data is sent along
                                ' with the Aziende. The result type is the same
                                ' VerificaAnagraficaExINPDAPResult, so all later handling matches
                                ' the old path.
                                responseVERDMA = client.VerificaAnagraficaExINPDAP2(dmaData.RicostruzioneCarriera, Array_Azienda_DMA, Matricola)
                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, "Chiamata a VerificaAnagraficaExINPDAP2 effettuata")

                            End Using

                            keepTrying = Not (responseVERDMA IsNot Nothing)

                            If responseVERDMA Is Nothing And retryCount = retryMaxCount Then
                                keepTrying = False
                            End If

                        Catch ex As Exception
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                            ' Only the fifth normal attempt's exception enters the
                            ' direct-connection fallback. Earlier exceptions lead to the wait and
                            ' a new client on the next pass.
                            If retryCount = retryMaxCount Then


                                retryWEBPROXREMCount = 0

                                Dim keepTryingWEBPROXREM As Boolean = True
                                While keepTryingWEBPROXREM And retryWEBPROXREMCount < retryMaxCount
                                    retryWEBPROXREMCount += 1
                                    Using client As New WS_CC.CaratteristicheContributiveClient(Configuration.ConfigurationManager.AppSettings.Get("BindingWCF"))
                                        Dim originalProxy As System.Net.IWebProxy = Net.WebRequest.DefaultWebProxy
                                        Try
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, "Impostazione proxy di default")
                                            ' Set on the process-wide default, so other code
                                            ' sending web requests at the same time also goes
                                            ' direct until the Finally block restores the saved
                                            ' proxy.
                                            Net.WebRequest.DefaultWebProxy = New System.Net.WebProxy()

                                            client.ClientCredentials.ClientCertificate.Certificate = CERT.Response

                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Chiamata #{0} a VerificaAnagraficaExINPDAP2 (WCF)", retryCount))
                                            ' dmaData is not Nothing here, because the retry loops
                                            ' run only inside the Else branch of the Nothing
                                            ' check.
                                            responseVERDMA = client.VerificaAnagraficaExINPDAP2(dmaData.RicostruzioneCarriera, Array_Azienda_DMA, Matricola)
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, "Chiamata a VerificaAnagraficaExINPDAP2 effettuata")

                                            keepTryingWEBPROXREM = Not (responseVERDMA IsNot Nothing)

                                            If responseVERDMA Is Nothing And retryWEBPROXREMCount = retryMaxCount Then
                                                keepTryingWEBPROXREM = False
                                            End If

                                        Catch ex1 As Exception
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex1)
                                        Finally
                                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, "Ripristino proxy precedente")
                                            ' Restored after every fallback attempt, even when the
                                            ' attempt obtains a response.
                                            Net.WebRequest.DefaultWebProxy = originalProxy
                                            If retryWEBPROXREMCount = retryMaxCount AndAlso responseVERDMA Is Nothing Then
                                                _ccErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & ex.Message)
                                            End If
                                        End Try
                                    End Using
                                    If keepTryingWEBPROXREM And retryWEBPROXREMCount < retryMaxCount Then
                                        Threading.Thread.Sleep(3000)
                                    End If
                                End While
                            End If
                        End Try

                        If keepTrying And retryCount < retryMaxCount Then
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, "Attesa di 3 secondi prima del prossimo tentativo")
                            Threading.Thread.Sleep(3000)
                        End If
                    End While
                End If

                If responseVERDMA Is Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, String.Format("WS_CC.VerificaAnagraficaExINPDAP ha tornato dati nulli dopo {0} tentativi", retryCount))
                    ' The method name from StackFrame is DMAServiceOK_NewSerValDMA here, which is
                    ' how messages in CCLog show which path produced them.
                    _ccErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & String.Format("La chiamata al metodo WS_CC.VerificaAnagraficaExINPDAP ha tornato dati nulli dopo {0} tentativi.", retryCount))
                ElseIf responseVERDMA.Esito Is Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, String.Format("E' stato rilevato un disallineamento SOAP nell'interfaccia verso il servizio AZ164"))
                    _ccErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & "E' stato rilevato un disallineamento SOAP nell'interfaccia verso il servizio AZ164.")
                End If


                ' Same rule as the old path: only Esito "0" uses File_DMAResponsePath, and every
                ' other outcome uses File_DMAErrorResponsePath.
                If responseVERDMA Is Nothing Then
                    serviceResponsePath = FilesManager.File_DMAErrorResponsePath
                ElseIf responseVERDMA.Esito <> "0" Then
                    serviceResponsePath = FilesManager.File_DMAErrorResponsePath
                Else
                    serviceResponsePath = FilesManager.File_DMAResponsePath
                End If
                BuildDMAResponse(responseVERDMA, serviceResponsePath)

                If responseVERDMA IsNot Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Esito Verifica Anagrafica: {0} (OK=0)", responseVERDMA.Esito))
                    ' Success needs Esito exactly "0"; the CCErrMsg check below can still turn the
                    ' call into an exception.
                    retValue = (responseVERDMA.Esito = "0")
                Else
                    retValue = False
                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                _ccErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New StackFrame().GetMethod().Name & " -- " & ex.Message)

                Dim dmaErr As New WS_CC.VerificaAnagraficaExINPDAPResult
                dmaErr.Esito = "1"
                Dim esitoVerificaAnagraficaExINPDAPRigaErrore(0) As WS_CC.EsitoVerificaAnagraficaExINPDAPRigaErrore
                Dim esitoVerificaAnagraficaExINPDAPRigaErroreItem As New WS_CC.EsitoVerificaAnagraficaExINPDAPRigaErrore
                esitoVerificaAnagraficaExINPDAPRigaErroreItem.MotivoErrore = "Impossibile contattare il servizio di verifica ListaPosPA"
                esitoVerificaAnagraficaExINPDAPRigaErrore(0) = esitoVerificaAnagraficaExINPDAPRigaErroreItem
                dmaErr.RigaErrore = esitoVerificaAnagraficaExINPDAPRigaErrore
                ' Writes the synthetic Esito "1" result. If this write itself fails, the exception
                ' leaves the method without the CCLog step, because this catch has no handler of
                ' its own.
                BuildDMAResponse(dmaErr, serviceResponsePath)
            End Try


            ' A successful Esito alongside collected messages still throws, so callers never
            ' receive True while messages are pending.
            If CCErrMsg.Count > 0 Then
                Dim csMsg As String = "Si è verificato un problema nel recupero delle Caratteristiche Contributive. L'elaborazione non può continuare. Si prega di ripetere l'operazione."

                Try
                    Dim xWriter As New XmlTextWriter(FilesManager.File_CCLOGPath, System.Text.Encoding.UTF8)
                    xWriter.WriteStartDocument()
                    xWriter.WriteStartElement("CCLog")
                    ' CCSource holds the name of this path's method, separating its log files from
                    ' those of the old path.
                    xWriter.WriteAttributeString("CCSource", New StackFrame().GetMethod().Name)
                    xWriter.WriteElementString("ErrorDescription", csMsg)
                    For Each msg As String In CCErrMsg
                        xWriter.WriteElementString("TechnicalErrorDescription", msg)
                    Next
                    xWriter.WriteEndElement()
                    xWriter.WriteEndDocument()
                    xWriter.Flush()
                    xWriter.Close()
                Catch ex As Exception
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                End Try
                Throw New Exception(csMsg)
            End If
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Fine metodo (retValue={0})", retValue))
            Return retValue
        End Function

        ''' <summary>
        ''' Accepts the server certificate only when SslPolicyErrors is None: the chain is valid,
        ''' the name matches and a certificate was presented. Any error rejects the connection.
        ''' </summary>
        Private Function ValidateServerCertificate(sender As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
            Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
        End Function

        ''' <summary>
        ''' Always throws. Response files in this class are written through BuildDMAResponse.
        ''' </summary>
        Public Overrides Sub SaveDMAResponse(ByVal response As UniEMensIndiv.WS_CC.VerificaAnagraficaExINPDAPResult, ByVal serviceResponsePath As String)
            Throw New Exception("NON USARE QUESTO METODO (SaveDMAResponse)")
        End Sub

        ''' <summary>
        ''' Returns BuildContentXML's result: True when a real response was saved, False when a
        ''' Nothing response was saved with Esito -1.
        ''' </summary>
        Public Overrides Function BuildDMAResponse(ByVal response As UniEMensIndiv.WS_CC.VerificaAnagraficaExINPDAPResult, ByVal serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Inizio metodo (serviceResponsePath={0})", serviceResponsePath))
            Return BuildContentXML(response, serviceResponsePath)
        End Function


        #End Region

        #Region "Private Methods"

        ''' <summary>
        ''' Deserializes the text directly as an Azienda array. The full content is logged at start,
        ''' so log size grows with the input.
        ''' </summary>
        Private Function GetAziendeByContent(ByVal contentAziende As String) As Azienda()
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Inizio metodo (contentAziende={0})", contentAziende))
            Dim retValue As Azienda() = SerializationHelper.XmlDeserialize(Of Azienda())(contentAziende)
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Fine metodo (retValue.Length={0})", retValue.Length))
            Return retValue
        End Function

        ''' <summary>
        ''' Writes a root VerificaAnagraficaExINPDAPResult with an Esito attribute and one
        ''' RigaErrore child per error row, the layout RetrieveContentXML reads. Empty strings and
        ''' default dates are omitted instead of being written as empty elements.
        ''' </summary>
        Protected Function BuildContentXML(ByVal response As UniEMensIndiv.WS_CC.VerificaAnagraficaExINPDAPResult, ByVal serviceResponsePath As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Inizio metodo (serviceResponsePath={0})", serviceResponsePath))

            Dim retValue As Boolean = False
            Try

                Dim ns As XNamespace = XNamespace.Get("http://www.w3.org/2001/XMLSchema-instance")
                Dim ns0 As XNamespace = XNamespace.Get("http://www.w3.org/2001/XMLSchema")
                Dim xDoc As New XDocument(New XDeclaration("1.0", "utf-16", "yes"))
                Dim xElm2Add As XElement
                Dim xRoot As New XElement("VerificaAnagraficaExINPDAPResult")
                ' Declares the xsi and xsd prefixes on the root. No element or attribute written
                ' below uses them.
                xRoot.Add(New XAttribute(XNamespace.Xmlns + "xsi", ns))
                xRoot.Add(New XAttribute(XNamespace.Xmlns + "xsd", ns0))

                If response IsNot Nothing Then
                    ' XAttribute rejects a Nothing value, so a response with Esito Nothing throws
                    ' here. The catch then wraps the exception, and the DMAServiceOK paths handle
                    ' it in their outer catch.
                    xRoot.Add(New XAttribute("Esito", response.Esito))
                    If response.RigaErrore IsNot Nothing Then
                        ' Each array entry becomes one RigaErrore element in array order, and only
                        ' its filled fields are written.
                        For Each rigaErrore As WS_CC.EsitoVerificaAnagraficaExINPDAPRigaErrore In response.RigaErrore
                            xElm2Add = New XElement("RigaErrore")
                            ' Optional text fields are written only when non-empty. When reading
                            ' back, a missing element yields Nothing.
                            If Not String.IsNullOrEmpty(rigaErrore.IdRiga) Then
                                xElm2Add.Add(New XElement("IdRiga", rigaErrore.IdRiga))
                            End If
                            If Not String.IsNullOrEmpty(rigaErrore.Anno) Then
                                xElm2Add.Add(New XElement("Anno", rigaErrore.Anno))
                            End If
                            If Not String.IsNullOrEmpty(rigaErrore.Mese) Then
                                xElm2Add.Add(New XElement("Mese", rigaErrore.Mese))
                            End If
                            If Not String.IsNullOrEmpty(rigaErrore.CFAzienda_DICH) Then
                                xElm2Add.Add(New XElement("CFAzienda_DICH", rigaErrore.CFAzienda_DICH))
                            End If
                            If Not String.IsNullOrEmpty(rigaErrore.PRGAZIENDA_DICH) Then
                                xElm2Add.Add(New XElement("PRGAZIENDA_DICH", rigaErrore.PRGAZIENDA_DICH))
                            End If
                            If Not String.IsNullOrEmpty(rigaErrore.CFAzienda_APP) Then
                                xElm2Add.Add(New XElement("CFAzienda_APP", rigaErrore.CFAzienda_APP))
                            End If
                            If Not String.IsNullOrEmpty(rigaErrore.PRGAZIENDA_APP) Then
                                xElm2Add.Add(New XElement("PRGAZIENDA_APP", rigaErrore.PRGAZIENDA_APP))
                            End If

                            ' Comparing a Date with Nothing tests against the default Date value,
                            ' so an unset date produces no element.
                            If rigaErrore.DataInizio <> Nothing Then
                                ' XElement writes a Date in XML Schema dateTime form, which
                                ' Date.TryParse in RetrieveContentXML can read back.
                                xElm2Add.Add(New XElement("DataInizio", rigaErrore.DataInizio))
                            End If

                            If rigaErrore.DataFine <> Nothing Then
                                xElm2Add.Add(New XElement("DataFine", rigaErrore.DataFine))
                            End If

                            If Not String.IsNullOrEmpty(rigaErrore.MotivoErrore) Then
                                xElm2Add.Add(New XElement("MotivoErrore", rigaErrore.MotivoErrore))
                            End If

                            xRoot.Add(xElm2Add)
                        Next
                    Else
                        ' A response without a RigaErrore array still gets one empty RigaErrore. A
                        ' reader therefore finds one row with every field Nothing.
                        xElm2Add = New XElement("RigaErrore")
                        xRoot.Add(xElm2Add)
                    End If

                    xDoc.Add(xRoot)

                    xDoc.Save(serviceResponsePath)
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Dataset con i risultati scritto sul file {0}", serviceResponsePath))
                    retValue = True
                Else
                    ' A Nothing response is saved with Esito -1 and one empty RigaErrore, and
                    ' False is returned. The success log line is not written on this branch.
                    xRoot.Add(New XAttribute("Esito", "-1"))

                    xElm2Add = New XElement("RigaErrore")
                    xRoot.Add(xElm2Add)

                    xDoc.Add(xRoot)

                    xDoc.Save(serviceResponsePath)
                    retValue = False
                End If
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                ' Any failure is rethrown as a new exception with the original as InnerException,
                ' including a Nothing Esito or a path that cannot be written.
                Throw New Exception("Si è verificato un errore nella decodifica dei risultati della verifica anagrafica Inpdap", ex)
            End Try

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.COMMON, String.Format("Fine metodo (rc={0})", retValue))
            Return retValue
        End Function

    #End Region

    End Class

End Namespace
