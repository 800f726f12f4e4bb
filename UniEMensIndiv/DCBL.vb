Imports UniEMensIndiv.WS_CC
Imports System.Xml
Imports LANDERIO.Components.Utilities

Imports UniEMensIndiv.FilesManager
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.Net.Security
Imports System.ServiceModel
Imports System.Threading
Imports PlainLogger.PlainLogger
Imports System.Configuration
Imports System.Xml.XPath

''' <summary>
''' Shared helpers for a hash-based integrity check of control collections. A collection's index
''' file is read and every XML, XSD and XSLT file it lists is hashed; the hashes, the collection
''' version and the sender fiscal code from the input stream go to the CaratteristicheContributive
''' service, which is retried. CheckPointEnabled is answered from the same shared cache that this
''' class fills after a successful check.
''' </summary>
Public Class DCBL
    ''' <summary>
    ''' Process-wide state shared by every call. VerificaIntegritaControlliWCF writes
    ''' CFPersonaMittente and the verified collection here only when the service answers ErrorCode
    ''' 0. CheckPointEnabled reads Checkpoints from it.
    ''' </summary>
    Private Shared _cache As HashData = New HashData

#Region "Critical exit e Restart"
    ''' <summary>
    ''' Has no behaviour of its own: it delegates to CriticalRestart, so it also ends the current
    ''' process.
    ''' </summary>
    Friend Shared Sub CriticalExit()
        CriticalRestart()
    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: show and log the configured message, write restart.dat,
    ''' start a new UniEMensIndiv.exe without waiting, then End. End stops the current process at
    ''' once, so nothing after this call ever runs.
    ''' </summary>
    Friend Shared Sub CriticalRestart()
        Dim msg As String

        ' The text comes from the DC_ErrMsg app setting. If that key is missing, the message box
        ' and the log entry receive Nothing.
        msg = ConfigurationManager.AppSettings.Get("DC_ErrMsg")
        MsgBox(msg, MsgBoxStyle.Critical)
        PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, msg)

        ' Written to the current working directory, and overwritten on every call. isTestRun is
        ' stored as 1 or 0; userFileName is the current input path, inserted verbatim.
        IO.File.WriteAllText("restart.dat", _
            String.Format("<restartdata><userFileName>{0}</userFileName><isTestRun>{1}</isTestRun></restartdata>", _
                          File_UNIEMENSInputFilePath, _
                          IIf(FilesManager.IsTestRun = True, 1, 0)))

        ' Wait=False returns as soon as the new process is launched, so the End that follows
        ' terminates this instance while the new one keeps running.
        Shell("UniEMensIndiv.exe", AppWinStyle.NormalFocus, False)
        End
    End Sub
#End Region

#Region "Metodi generici di verifica integrità"
    Friend Shared Function VerificaIntegritaControlli( _
    ByVal isEmens As Boolean, _
    ByVal checkPointID As DC_Checkpoints) As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "***TEST*TEST*TEST*** VerificaIntegritaControlli non eseguito! ***TEST*TEST*TEST***")
        Return True
    End Function

    ''' <summary>
    ''' Returns the text of the first node that matches a configured XPath in the input XML. The
    ''' EMens and UniEMens streams use different settings keys, so the isEmens flag must match the
    ''' real kind of file.
    ''' </summary>
    Private Shared Function EstraiCFPersonaMittente( _
            ByVal isEmens As Boolean, _
            ByVal xmlFilePath As String)
        Dim retVal As String
        Dim xmlDoc As XmlDocument

        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format( _
            "Inizio metodo -- isEmens: {0} xmlFilePath: {1}", _
            isEmens, xmlFilePath))

        retVal = String.Empty
        xmlDoc = New XmlDocument()
        Try
            ' Loading or parse failures raise XmlException, which is logged and rethrown
            ' unwrapped. Every other failure is wrapped by the second handler.
            xmlDoc.Load(xmlFilePath)
            Dim XPath_to_CFPersonaMittente As String = If(isEmens, _
                                         ConfigurationManager.AppSettings.Get("EMens_CFPersonaMittente_XPath"), _
                                         ConfigurationManager.AppSettings.Get("UniEMens_CFPersonaMittente_XPath"))
            ' If the XPath matches nothing, SelectSingleNode returns Nothing and reading InnerText
            ' throws NullReferenceException. That exception lands in the generic handler below and
            ' becomes the "Impossibile estrarre" exception.
            retVal = xmlDoc.SelectSingleNode(XPath_to_CFPersonaMittente).InnerText


        Catch ex As XmlException
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, ex)
            Throw ex
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, ex)
            ' IIf adds the stream kind to the message, for example "...dal flusso EMens". The
            ' original exception is kept as the InnerException.
            Throw New Exception("Impossibile estrarre CFPersonaMittente dal flusso" & _
                                IIf(isEmens, " EMens", " UniEMens"), ex)
        Finally
            xmlDoc = Nothing
        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format( _
            "Fine metodo -- isEmens: {0} xmlFilePath: {1}", _
            isEmens, xmlFilePath))

        Return retVal
    End Function

    ''' <summary>
    ''' The result is False in two cases: the local hashes could not be built, or the service
    ''' answered with a non-zero ErrorCode. Service calls are made at most 3 times through the
    ''' configured proxy, with a 3-second pause between them. If the third call fails with a
    ''' CommunicationException, up to 3 more calls are made with the default proxy replaced.
    ''' </summary>
    Private Shared Function VerificaIntegritaControlliWCF( _
    ByVal isEmens As Boolean, _
    ByVal checkPointID As DC_Checkpoints, _
    ByVal collezione As String, _
    ByVal collectionBasePath As String, _
    ByVal indexFileLocalCompletePath As String) As Boolean
        Dim retVal As Boolean
        Dim req As IntegritaControlliRequest
        Dim version As String
        Dim baseFilesPath As String
        Dim indexFilePath As String
        Dim cf As String
        Dim rc As ResponseCert
        Dim totCalls As Integer
        Dim totInException As Integer
        Dim stillGoingUp As Boolean
        Dim resp As IntegritaControlliResponse
        Dim bypassProxy As Boolean
        Dim bypassProxyClient As CaratteristicheContributiveClient
        Dim pr As IWebProxy
        Dim exx As System.Exception

        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format( _
            "Inizio metodo -- CheckPoint: {0} Collezione: {1} File indice: {2}", _
            checkPointID, collezione, indexFileLocalCompletePath))

        retVal = True
        req = New IntegritaControlliRequest()
        version = String.Empty
        baseFilesPath = collectionBasePath
        indexFilePath = indexFileLocalCompletePath
        ' Fills version and req.HashList by reference. If this returns False (for example, the
        ' index lists no files for one of the extensions), no service call is made and the method
        ' returns False.
        retVal = CalcolaHashCollezioneControlli(version, baseFilesPath, indexFilePath, req.HashList)
        If retVal Then
            req.Collezione = collezione
            req.Versione = version
            'leggi qua codice azienda/ente
            cf = EstraiCFPersonaMittente(isEmens, File_UNIEMENSInputFilePath)
            req.CFPersonaMittente = cf
            rc = New ResponseCert
            resp = Nothing

            Try
                Dim maxCalls As Integer
                Dim totCallsInWCFComm As Integer
                maxCalls = 3
                totCallsInWCFComm = 0
                totCalls = 0
                totInException = 0
                stillGoingUp = True
                ' The loop ends when a response arrives or after the third attempt. An exception
                ' before the third attempt is only logged, so the loop simply retries.
                While stillGoingUp And totCalls < maxCalls
                    Try
                        totCalls += 1
                        ' The callback is set on ServicePointManager, so it applies to every HTTPS
                        ' connection in the process. Server certificates with any policy error are
                        ' then rejected.
                        ServicePointManager.ServerCertificateValidationCallback = _
                            New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)
                        Dim normalClient As CaratteristicheContributiveClient

                        ' A new client is built for each attempt and disposed in the Finally
                        ' block. A faulted channel from an earlier attempt is therefore never
                        ' reused.
                        normalClient = New CaratteristicheContributiveClient(ConfigurationManager.AppSettings.Get("BindingWCFDC"))

                        Try
                            ' Inserisci il certificato per i messaggi in uscita
                            normalClient.ClientCredentials.ClientCertificate.Certificate = rc.Response()

                            ' Effettua la chiamata
                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format( _
                                "Chiamata #{0} a IntegritaControlli per Collezione ""{1}"", Versione ""{2}""", _
                                totCalls, collezione, version))

                            resp = normalClient.IntegritaControlli(req)
                            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "Chiamata a IntegritaControlli effettuata")

                        Finally
                            If normalClient IsNot Nothing Then
                                CType(normalClient, IDisposable).Dispose()
                            End If
                        End Try

                        ' Only a response of Nothing before the last attempt keeps the loop going.
                        ' A Nothing response on attempt 3 also stops it.
                        If (Not resp Is Nothing) Or (resp Is Nothing And totCalls = maxCalls) Then
                            stillGoingUp = False
                        End If

                    Catch ex As System.ServiceModel.CommunicationException
                        ' Only after the third consecutive CommunicationException does the bypass
                        ' sequence start. Earlier communication failures fall through to the
                        ' 3-second wait and the next attempt.
                        PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, ex)
                        'INIZIO AGGIUNTA PER GESTIONE FALLIMENTO DA BYPASS PROXY
                        'ATTENZIONE NON MODIFICARE LA PARTE GIA' IMPORTATA
                        If totCalls = maxCalls Then
                            totInException = 0
                            bypassProxy = True
                            'faccio ql. chiamata
                            While bypassProxy And totInException < maxCalls
                                ' The bypass attempts are counted separately, up to maxCalls (3).
                                ' Any exception inside one of them is logged and swallowed, so
                                ' running out of bypass attempts leaves resp unchanged and never
                                ' throws from here.
                                totInException += 1
                                bypassProxyClient = New CaratteristicheContributiveClient(ConfigurationManager.AppSettings.Get("BindingWCFDC"))
                                Try
                                    pr = WebRequest.DefaultWebProxy
                                    Try
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "Impostazione proxy di default")
                                        ' A WebProxy with no address makes requests that use the
                                        ' default proxy go direct. The previous proxy is saved in
                                        ' pr and restored in Finally, because DefaultWebProxy is
                                        ' process-wide.
                                        WebRequest.DefaultWebProxy = New WebProxy()

                                        ' Inserisci il certificato per i messaggi in uscita
                                        bypassProxyClient.ClientCredentials.ClientCertificate.Certificate = rc.Response()

                                        ' Effettua la chiamata
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format( _
                                            "Chiamata #{0} a IntegritaControlli per Collezione ""{1}"", Versione ""{2}""", _
                                            totInException, collezione, version))
                                        resp = bypassProxyClient.IntegritaControlli(req)
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "Chiamata a IntegritaControlli effettuata")
                                        ' This uses the same rule as the main loop: stop on any
                                        ' response, or when the third bypass attempt returned
                                        ' Nothing.
                                        If (Not resp Is Nothing) Or (resp Is Nothing And totInException = maxCalls) Then
                                            bypassProxy = False
                                        End If
                                    Catch exx
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, exx)
                                    Finally
                                        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "Ripristino proxy precedente")
                                        WebRequest.DefaultWebProxy = pr
                                    End Try
                                Finally
                                    If bypassProxyClient IsNot Nothing Then
                                        CType(bypassProxyClient, IDisposable).Dispose()
                                    End If
                                End Try
                                ' The pause is skipped after the final bypass attempt, so the loop
                                ' does not wait for nothing.
                                If (bypassProxy And totInException < maxCalls) Then
                                    System.Threading.Thread.Sleep(3000)
                                End If
                            End While
                        End If
                        'FINE AGGIUNTA PER GESTIONE FALLIMENTO DA BYPASS PROXY
                    Catch ex As Exception
                        PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, ex)
                        ' Non-communication errors are rethrown only on the third attempt, wrapped
                        ' with a timestamp and this method's name, for example
                        ' "20240101-120000.000/VerificaIntegritaControlliWCF -- message".
                        If totCalls = maxCalls Then
                            Throw New Exception(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & _
                                                New StackFrame().GetMethod().Name & " -- " & ex.Message, ex)
                        End If
                    End Try

                    ' stillGoingUp is still True only when no response was accepted, so the wait
                    ' separates attempt 1 from 2 and attempt 2 from 3.
                    If (stillGoingUp And totCalls < maxCalls) Then
                        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "Attesa di 3 secondi prima del prossimo tentativo")
                        Thread.Sleep(3000)
                    End If
                End While
                ' The count is used only for the log line. It reports the bypass attempts when the
                ' bypass ran, and the normal attempts otherwise.
                totCallsInWCFComm = IIf(totInException > 0, totInException, totCalls)
                PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format("Fine metodo (totcRetry={0})", totCallsInWCFComm))
                ' If every attempt failed, resp is still Nothing here. Reading ErrorCode then
                ' throws, and the outer handler catches it.
                If resp.ErrorCode = 0 Then
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format("Integrità Controlli ({0} versione {1}) verificata", collezione, version))
                    ' The fiscal code and the request/response pair are cached only after a
                    ' positive verification. A rejected collection leaves the cache unchanged.
                    _cache.CFPersonaMittente = cf
                    _cache.SaveCollection(collezione, req, resp)
                    retVal = True
                Else
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, String.Format("Integrità Controlli ({0} versione {1}) NON verificata -- {2}", collezione, version, resp.ErrorDescription))
                    retVal = False
                End If

            Catch exc1 As System.Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERROR, exc1)
                retVal = False
                ' Re-raises using the Err object's number, source and description, so the caller
                ' still receives an error after it has been logged.
                Err.Raise(Err.Number, Err.Source, Err.Description)
            Finally
            End Try

        End If
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format( _
            "Fine metodo -- CheckPoint: {0} Collezione: {1}", _
            checkPointID, collezione))

        Return retVal

    End Function

    ''' <summary>
    ''' Accepts a server certificate only when the framework reported no chain, name or availability
    ''' errors.
    ''' </summary>
    Private Shared Function ValidateServerCertificate(ByVal sender As Object, _
                                                      ByVal certificate As X509Certificate, _
                                                      ByVal chain As X509Chain, _
                                                      ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Builds one HashInfo per file listed in the index and stores the index's first VersCtrl value
    ''' in collectionVersion. The result is True only when all three groups (XML, XSD, XSLT)
    ''' succeed. A missing index file or a missing VersCtrl node throws instead of returning False.
    ''' </summary>
    Private Shared Function CalcolaHashCollezioneControlli(ByRef collectionVersion As String, _
                                                ByVal collectionBasePath As String, _
                                                ByVal indexFileLocalCompletePath As String, _
                                                ByRef hashCollection() As WS_CC.HashInfo) As Boolean
        Dim retVal As Boolean

        retVal = False
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format( _
            "Inizio metodo -- collectionVersion: {0} collectionBasePath: {1} indexFileLocalCompletePath: {2}", _
            collectionVersion, collectionBasePath, indexFileLocalCompletePath))
        Try
            If IO.File.Exists(indexFileLocalCompletePath) Then
                Dim xpn As XPath.XPathNavigator
                Dim indexDoc As New XPath.XPathDocument(indexFileLocalCompletePath)
                Dim vCtrlXPE As XPath.XPathExpression
                Dim indexNav As XPath.XPathNavigator = indexDoc.CreateNavigator

                vCtrlXPE = indexNav.Compile("*//Versione/VersCtrl")
                xpn = indexNav.SelectSingleNode(vCtrlXPE)

                If Not (xpn Is Nothing) Then
                    collectionVersion = xpn.Value
                    ' All three groups share one dictionary, and it is keyed by relative path. The
                    ' same path appearing twice in the index makes Add throw ArgumentException.
                    Dim fileDictionary As New Specialized.StringDictionary
                    ' The groups are hashed in the fixed order XML, XSD, XSLT. The first group
                    ' that returns False stops the chain, and the result stays False.
                    If CalcolaHashGruppoControlli(indexNav, collectionBasePath, "XML", fileDictionary) Then
                        If CalcolaHashGruppoControlli(indexNav, collectionBasePath, "XSD", fileDictionary) Then
                            If CalcolaHashGruppoControlli(indexNav, collectionBasePath, "XSLT", fileDictionary) Then
                                Dim counter As Integer = 0
                                ' StringDictionary stores keys in lower case and keeps no
                                ' insertion order. The FileName values sent are therefore
                                ' lower-case relative paths, in whatever order the dictionary
                                ' returns them.
                                For Each fName As String In fileDictionary.Keys
                                    ' The array grows by one element per file. For 5 listed files
                                    ' it ends with indices 0 to 4.
                                    ReDim Preserve hashCollection(counter)
                                    hashCollection(counter) = New HashInfo
                                    hashCollection(counter).FileName = fName
                                    hashCollection(counter).FileHash = fileDictionary.Item(fName)
                                    counter += 1
                                Next fName
                                retVal = True
                            End If
                        End If
                    End If
                Else
                    Throw New Exception(String.Format( _
                        "Il file indice ""{0}"" non contiene la sezione <Versione/> e/o il nodo <VersCtrl/>.", _
                        indexFileLocalCompletePath))
                End If
            Else
                Throw New Exception(String.Format( _
                    "Il file indice ""{0}"" non è stato trovato.", _
                    indexFileLocalCompletePath))
            End If

        Catch ex As Exception
            Throw ex
        Finally
            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format( _
                "Fine metodo -- collectionVersion: {0} collectionBasePath: {1} indexFileLocalCompletePath: {2}", _
                collectionVersion, collectionBasePath, indexFileLocalCompletePath))
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Hashes every file named by the index's Files&lt;extension&gt;/Nome nodes and adds each one
    ''' to fileDictionary. It returns True when at least one node exists. When there are none, it
    ''' reaches End Function and returns the Boolean default, False.
    ''' </summary>
    Private Shared Function CalcolaHashGruppoControlli(ByRef xpn As XPath.XPathNavigator, _
                                        ByVal collectionBasePath As String, _
                                        ByVal fileExtension As String, _
                                        ByRef fileDictionary As Specialized.StringDictionary) As Boolean

        Dim xppath As XPath.XPathExpression
        Dim xpnItr As XPath.XPathNodeIterator
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format( _
            "Inizio metodo -- collectionBasePath: {0} fileExtension: {1}", _
            collectionBasePath, fileExtension))
        Try
            xppath = xpn.Compile(String.Format("*//Files{0}/Nome", fileExtension))
            xpnItr = xpn.Select(xppath)
            If xpnItr.Count > 0 Then
                Dim relativeFilePath As String
                Dim absoluteFilePath As String
                Dim fileHash As String

                While xpnItr.MoveNext
                    ' With base "C:\coll", extension "XML" and node value "a.xml", the key becomes
                    ' "XML/a.xml" and the path becomes "C:\coll\XML/a.xml".
                    relativeFilePath = String.Format("{0}/{1}", fileExtension, xpnItr.Current.Value)
                    absoluteFilePath = IO.Path.Combine(collectionBasePath, relativeFilePath)
                    fileHash = String.Empty
                    If CalcolaFileHash(absoluteFilePath, fileHash) Then
                        ' The key is the relative path, not the absolute one, so the hashes do not
                        ' depend on where the collection is installed.
                        fileDictionary.Add(relativeFilePath, fileHash)
                    Else
                        Throw New Exception(String.Format( _
                            "Impossibile calcolare le informazioni di integrità per il file ""{0}""", _
                            absoluteFilePath))
                    End If
                End While

                Return True
            End If
        Catch ex As Exception
            'NON deve essere gestita una eccezzione non visualizzabile dalla collection
            Throw ex
        Finally
            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format( _
                "Fine metodo -- collectionBasePath: {0} fileExtension: {1}", _
                collectionBasePath, fileExtension))
        End Try

    End Function

    ''' <summary>
    ''' Reads the whole file through WebClient and returns its SHA-512 digest as hexadecimal text
    ''' through fileHash. The name must form an absolute Uri (an absolute local path or a URL); a
    ''' relative path makes the Uri constructor throw.
    ''' </summary>
    Friend Shared Function CalcolaFileHash(ByVal completeFileName As String, _
                                            ByRef fileHash As String) As Boolean
        Dim retVal As Boolean
        retVal = False
        Try
            Dim fileContent() As Byte

            Using client As New WebClient
                Dim myUri As New Uri(completeFileName)
                fileContent = client.DownloadData(myUri)

                Using cryptoServiceProvider As SHA512 = SHA512.Create
                    cryptoServiceProvider.ComputeHash(fileContent)

                    ' The 64-byte digest becomes "AB-CD-..." in BitConverter form. Removing the
                    ' dashes leaves 128 upper-case hex characters.
                    fileHash = BitConverter.ToString(cryptoServiceProvider.Hash).Replace("-", String.Empty).ToUpper
                    cryptoServiceProvider.Clear()
                End Using
            End Using
            ' This is reached only when the download and the hash succeed. Any failure is
            ' rethrown, so the method either returns True or throws.
            retVal = True
        Catch ex As Exception
            Throw ex
        Finally

        End Try
        Return retVal
    End Function

#End Region

#Region "Classe per caching in strutture dati proprie"

#Region "Interfaccia pubblica"
    ''' <summary>
    ''' The Checkpoints string in the cache acts as a flag string: characters 0, 1 and 2 enable
    ''' CaratteristicheContributive, ControlliEstesi and Zippatura when they equal "1". Start is
    ''' always on. For example, "101" enables the first and third but not ControlliEstesi.
    ''' </summary>
    Friend Shared Function CheckPointEnabled(ByVal checkPointID As DC_Checkpoints)
        Dim retVal As Boolean = False

        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format("Inizio metodo -- checkPointID: {0}", checkPointID))

        ' When Checkpoints is Nothing, every checkpoint, including Start, reports False. Enum
        ' values not listed in the Select also report False.
        If _cache.Checkpoints IsNot Nothing Then
            Select Case checkPointID
                Case DC_Checkpoints.Start
                    retVal = True
                Case DC_Checkpoints.CaratteristicheContributive
                    ' Substring needs the string to be long enough: a Checkpoints value shorter
                    ' than 3 characters throws ArgumentOutOfRangeException for the later
                    ' positions.
                    retVal = (0 = String.Compare("1", _cache.Checkpoints.Substring(0, 1)))
                Case DC_Checkpoints.ControlliEstesi
                    retVal = (0 = String.Compare("1", _cache.Checkpoints.Substring(1, 1)))
                Case DC_Checkpoints.Zippatura
                    retVal = (0 = String.Compare("1", _cache.Checkpoints.Substring(2, 1)))
            End Select
        Else
            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format("La verifica integrità controlli appare disabilitata centralmente, " & _
                                                "nessun checkpoint è attivo."))
        End If

        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format("Fine metodo -- checkPointID: {0}", checkPointID))

        Return retVal
    End Function
#End Region

#Region "Implementazione"
    Private Shared Function VerificaIntegritaControlliCache(ByVal isEmens As Boolean, _
        ByVal checkPointID As DC_Checkpoints, _
        ByVal collezione As String, _
        ByVal collectionBasePath As String, _
        ByVal indexFileLocalCompletePath As String) As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "***TEST*TEST*TEST*** VerificaIntegritaControlliCache non eseguito! ***TEST*TEST*TEST***")
        Return True
    End Function
#End Region
#End Region
End Class
