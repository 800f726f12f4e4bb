Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.Xml.XPath

Namespace ExtServices.CarContrDMAG
    ''' <summary>
    ''' Company data of the PosAgri (DMAG) sections: CIDAInput.xslt turns the declaration into the
    ''' request DataSet (one PosDMAG row per CIDA and month, kept in CarContr_DMAG_DS.xml), the
    ''' service operation CarContrPosDMAG answers one PosDMAGCC row each, saved to
    ''' CarContr_DMAG\CarContr_DMAG.xml (read by FenviRio.NodoUniEMensCCDMAG), and the
    ''' UNIEMens_CC_DMAG stylesheet merges them into the declaration.
    ''' </summary>
    Friend Class CarControDMAG
        Inherits CarContrDMAGBase

        ''' <summary>
        ''' Cleared at the start of each CaricaFileCarContrDMAG call; any entry left at its end
        ''' writes the CC log and stops the run.
        ''' </summary>
        Private mCCErrMsg As New List(Of String)
        ''' <summary>
        ''' Returns the live list, so the caller sees entries from CaricaFileCarContrDMAG or
        ''' DeleteServiceResponseFile until the next fetch clears it.
        ''' </summary>
        Public ReadOnly Property CCErrMsg As List(Of String)
            Get
                Return mCCErrMsg
            End Get
        End Property

        Public Overrides Function HasDMAG(ByVal inputFilePath As String) As Boolean
            ' The absolute path finds only PosAgri directly under /DenunceMensili/Azienda.
            ' GetNodesAssentiCCDMAG instead searches at any depth.
            Return MyBase.HasNode(inputFilePath, "/DenunceMensili/Azienda/PosAgri")
        End Function

        ''' <summary>
        ''' The PosAgri sections that carry no CarContrDMAG data.
        ''' </summary>
        Public Overrides Function GetNodesAssentiCCDMAG(ByVal inputFilePath As String) As XPathNodeIterator
            Dim xp As New XPathDocument(inputFilePath)
            Dim nav As XPathNavigator = xp.CreateNavigator
            ' Selects the PosAgri elements themselves, so GetDataSetErrori reads CIDA below each
            ' one and AnnoMeseDenuncia from its parent.
            Return nav.Select(nav.Compile("*//PosAgri[not(CarContrDMAG)]"))
        End Function

        ''' <summary>
        ''' Writes the CIDA stylesheet's result for inputFile to fileXMLCCDS and reads it back as
        ''' the request DataSet.
        ''' </summary>
        Public Overrides Function GetDataSetCC(ByVal inputFile As String, ByVal nomefileXSLTCIDA As String, ByVal fileXMLCCDS As String) As DataSet
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo (inputFile={0}, nomefileXSLTCIDA={1}, fileXMLCCDS={2})", inputFile, nomefileXSLTCIDA, fileXMLCCDS))
            ' A transform that returns False gives Nothing, which CaricaFileCarContrDMAG treats as
            ' nothing to ask. One that throws raises through ErrorHandler instead.
            If Not InserisciDMAG_Uni(fileXMLCCDS, nomefileXSLTCIDA, inputFile) Then Return Nothing
            Return CType(GetDataSet(fileXMLCCDS), DataSet)
        End Function

        ''' <summary>
        ''' True both after the merge and when there is nothing to ask (nomefileCC is then the
        ''' input file). A service error is raised out of here after writing the CC log.
        ''' </summary>
        Public Overrides Function DMAGServiceOK(ByRef TimeStampRichiesta As Date, ByVal inputFilePath As String, ByRef nomefileCC As String, ByVal nomefileXSLTCC_Local As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo (inputFilePath={0}, nomefileCC={1}, nomefileXSLTCC_Local={2})", inputFilePath, nomefileCC, nomefileXSLTCC_Local))

            ' CaricaFileCarContrDMAG throws on any transform or service failure. A False here
            ' therefore means no request rows were built.
            Dim bReturn As Boolean = CaricaFileCarContrDMAG(TimeStampRichiesta, inputFilePath)

            If bReturn Then
                ' The result rests on the transform alone. Sections still without CarContrDMAG are
                ' not looked for before returning True.
                bReturn = InserisciDMAG_Uni(nomefileCC, nomefileXSLTCC_Local, inputFilePath)
            Else
                ' Nothing to ask, so the caller continues with the unchanged input file.
                nomefileCC = inputFilePath
                bReturn = True
            End If

            If Not bReturn Then
                ' Reached only when the transform returned False without raising.
                SaveDataSet(GetDataSetErrori(nomefileCC), FilesManager.File_CCDMAGErrorResponsePath)
            End If

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo (bEsito={0})", bReturn))
            Return bReturn
        End Function

        ''' <summary>
        ''' Builds the request from the PosAgri sections and saves the answer. False when the
        ''' declaration gives nothing to ask.
        ''' </summary>
        Private Function CaricaFileCarContrDMAG(ByRef TimeStampRichiesta As Date, ByVal inputFilePath As String) As Boolean
            Dim bReturn As Boolean = False
            Dim WSTries As Integer = 0
            Const WSMaxTries As Integer = 3
            Dim dsResponse As DataSet = Nothing
            Dim certificate As New ResponseCert

            ' Cleared first, so only this call's errors decide the CC log and the exception at the
            ' end.
            mCCErrMsg.Clear()

            Try
                FilesManager.EnsureFolder(FilesManager.Folder_CarContrDMAGPath)
                Dim dsRequest As DataSet = GetDataSetCC(inputFilePath, FilesManager.File_XsltTrasformaDMAG, FilesManager.File_CarContrDMAGPathDS)

                ' Only the first table's row count decides. A missing or empty request skips the
                ' service and returns False.
                If dsRequest IsNot Nothing AndAlso dsRequest.Tables.Count > 0 AndAlso dsRequest.Tables(0).Rows.Count > 0 Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("{0} CC DMAG da richiedere", dsRequest.Tables(0).Rows.Count))

                    ' A call that returns Nothing without an error is retried like a failed one,
                    ' up to three calls.
                    While dsResponse Is Nothing And WSTries < WSMaxTries
                        Try
                            WSTries += 1
                            ' ServicePointManager is process-wide, so this callback governs all
                            ' later HTTPS connections in the process.
                            ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)
                            ' A fresh client is created and disposed on each attempt.
                            Using service As New WS_CC.CaratteristicheContributiveClient(System.Configuration.ConfigurationManager.AppSettings.Get("BindingWCF"))
                                service.ClientCredentials.ClientCertificate.Certificate = certificate.Response()
                                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Chiamata #{0} a CarContrPosDMAG (WCF)", WSTries))
                                dsResponse = service.CarContrPosDMAG(TimeStampRichiesta, dsRequest)
                            End Using
                        Catch ex As Exception
                            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                            ' The third failure is rethrown to the outer Catch, which records it
                            ' with a try count of 3. Earlier failures are only logged.
                            If WSTries = WSMaxTries Then Throw
                        End Try
                        ' Sleeps only between attempts, so the worst case waits 6 seconds in all.
                        If dsResponse Is Nothing And WSTries < WSMaxTries Then System.Threading.Thread.Sleep(3000)
                    End While

                    ' Nothing here means three calls returned Nothing without throwing.
                    If dsResponse Is Nothing Then
                        mCCErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New System.Diagnostics.StackFrame().GetMethod().Name & " -- La chiamata al metodo WS_CC.CarContrPosDMAG ha tornato dati nulli (dopo " & WSTries.ToString() & " tentativi).")
                    Else
                        ' Saved as returned, without a schema. This is the file
                        ' DeleteServiceResponseFile removes.
                        SaveDataSet(dsResponse, FilesManager.File_CarContrDMAGPath)
                        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Dataset con i risultati scritto sul file {0}", FilesManager.File_CarContrDMAGPath))
                        bReturn = True
                    End If
                End If

            Catch ex As Exception
                ' Errors from building the request and from the service both end up as messages,
                ' so every failure leads to the CC log and the exception below.
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                mCCErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New System.Diagnostics.StackFrame().GetMethod().Name & " -- " & ex.Message & " (dopo " & WSTries.ToString() & " tentativi)")
            End Try

            ' This sits outside the Try, so the exception goes straight to the caller of
            ' DMAGServiceOK, which has no handler of its own.
            If mCCErrMsg.Count > 0 Then
                Dim sErrorDescription = "Si è verificato un problema nel recupero delle Caratteristiche Contributive. L'elaborazione non può continuare. Si prega di ripetere l'operazione."
                Try
                    ' A failure while writing the log is only logged, so the exception is still
                    ' thrown.
                    Dim writer As New XmlTextWriter(FilesManager.File_CCLOGPath, System.Text.Encoding.UTF8)
                    With writer
                        .WriteStartDocument()
                        .WriteStartElement("CCLog")
                        ' CCSource holds the running method's name, taken from the current stack
                        ' frame.
                        .WriteAttributeString("CCSource", New System.Diagnostics.StackFrame().GetMethod().Name)
                        .WriteElementString("ErrorDescription", sErrorDescription)
                        For Each errMsg In mCCErrMsg
                            .WriteElementString("TechnicalErrorDescription", errMsg)
                        Next
                        .WriteEndElement()
                        .WriteEndDocument()
                        .Close()
                    End With
                Catch ex As Exception
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                End Try
                ' Carries only the user message. The technical details are in the CC log file.
                Throw New Exception(sErrorDescription)
            End If

            Return bReturn
        End Function

        Private Function ValidateServerCertificate(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
            ' A server certificate is accepted only with no SSL policy error.
            Return sslPolicyErrors = SslPolicyErrors.None
        End Function

        ''' <summary>
        ''' One PosAgri row (CIDA, AnnoMeseDenuncia) per section still without CarContrDMAG.
        ''' </summary>
        Private Function GetDataSetErrori(ByVal nomefileCC As String) As DataSet
            Dim dsRet As New DataSet
            Dim dtErrors As New DataTable("PosAgri")
            dtErrors.Columns.Add("CIDA", GetType(String))
            dtErrors.Columns.Add("AnnoMeseDenuncia", GetType(String))
            Dim nodi As XPathNodeIterator = GetNodesAssentiCCDMAG(nomefileCC)
            While nodi.MoveNext()
                ' CIDA is read from below the PosAgri element, and AnnoMeseDenuncia from its
                ' parent.
                Dim cida As XPathNavigator = nodi.Current.SelectSingleNode("CIDA")
                Dim annoMese As XPathNavigator = nodi.Current.SelectSingleNode("../AnnoMeseDenuncia")
                dtErrors.Rows.Add(IIf(cida Is Nothing, "", cida.Value), IIf(annoMese Is Nothing, "", annoMese.Value))
            End While
            dsRet.Tables.Add(dtErrors)
            Return dsRet
        End Function

        Public Overrides Sub SaveDataSet(ByVal ds As DataSet, ByVal dsPath As String)
            ' Written without an inline schema, so GetDataSet infers the columns when reading it
            ' back.
            ds.WriteXml(dsPath)
        End Sub

        Public Overrides Function GetDataSet(ByVal dsPath As String) As Object
            Dim ds As New DataSet
            ds.ReadXml(dsPath)
            Return ds
        End Function

        ''' <summary>
        ''' Writes the XSLT result for fileValidato into nomefileCC as tab-indented UTF-8.
        ''' </summary>
        Public Overrides Function InserisciDMAG_Uni(ByVal nomefileCC As String, ByVal nomefileXSLTCC As String, ByVal fileValidato As String) As Boolean
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo (nomefileCC={0}, nomefileXSLTCC={1}, fileValidato={2})", nomefileCC, nomefileXSLTCC, fileValidato))
            Dim objXMLTransform As Validatore.New2005.Transform = Nothing
            Dim writer As XmlWriter = Nothing
            Dim bEsito As Boolean = False
            Try
                Dim settings As New XmlWriterSettings
                settings.Indent = True
                settings.IndentChars = vbTab
                settings.OmitXmlDeclaration = False
                settings.Encoding = System.Text.Encoding.UTF8
                ' Creating the writer creates or truncates nomefileCC at once, before the
                ' stylesheet loads.
                writer = XmlWriter.Create(nomefileCC, settings)
                objXMLTransform = New Validatore.New2005.Transform(nomefileXSLTCC)
                bEsito = objXMLTransform.TransformXML(fileValidato, writer, Nothing)
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                bEsito = False
                ' Raise throws, so after Finally the error leaves the method and the closing log
                ' line is skipped.
                ErrorHandler.Handler.Raise(True, Err.Number, "InserisciDMAG_Uni-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Finally
                ' Closing the writer in Finally flushes the output and frees the file even when
                ' the transform fails.
                If writer IsNot Nothing Then writer.Close()
                If objXMLTransform IsNot Nothing Then objXMLTransform.Dispose()
            End Try
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo (esito={0})", bEsito))
            Return bEsito
        End Function

        ''' <summary>
        ''' Deletes the saved answer; True when the file is gone afterwards.
        ''' </summary>
        Public Overrides Function DeleteServiceResponseFile() As Boolean
            Dim ret As Boolean = False
            Try
                ' File.Delete does not fail on a missing file, so the result is then True.
                File.Delete(FilesManager.File_CarContrDMAGPath)
                ret = Not File.Exists(FilesManager.File_CarContrDMAGPath)
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                ' Kept in mCCErrMsg until the next CaricaFileCarContrDMAG clears it. The result is
                ' then False.
                mCCErrMsg.Add(Date.Now.ToString("yyyyMMdd-HHmmss.fff") & "/" & New System.Diagnostics.StackFrame().GetMethod().Name & " -- Si è verificato un errore durante il tentativo di cancellazione preventiva del file " & FilesManager.File_CarContrDMAGPath & " (" & ex.Message & ")")
            End Try
            Return ret
        End Function

    End Class
End Namespace
