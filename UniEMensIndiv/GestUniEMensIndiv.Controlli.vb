' Private steps of the form that run the UniEMens or EMens pipeline. One XSLT run writes the TCTL
' file. A family of service checks each takes an input path and, on their normal paths, hands back
' either the service's output file or the same input, so the next step can consume it. ControlliOK
' runs the extended-checks XSLT and grades the resulting log through PresentiErrori. SecurityOK
' builds, packages and places the file to transmit and its receipt. These steps share the
' FilesManager paths, the m_TR transform field and m_IsEMens, and ControlliOK and SecurityOK run a
' DCBL integrity check first.
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.IO
Imports System.Configuration
Imports Validatore
Imports FENVIRIO
Imports PlainLogger

Partial Public Class GestUniEMensIndiv
    Inherits System.Windows.Forms.Form

#Region " Metodi Privati "


    ''' <summary>
    ''' Transforms the UniEMens input with the TCTL stylesheet into FilesManager.File_TCTLPath and
    ''' returns True only when TransformXML succeeds; exceptions are logged and turned into False.
    ''' </summary>
    Private Function ImpostaTCTL() As Boolean
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo: IN={0} TRANS={1} OUT={2}", FilesManager.File_UNIEMENSInputFilePath, FilesManager.File_XSLTTCTLPath, FilesManager.File_TCTLPath))

        Dim TW As XmlWriter = Nothing
        ' Writer settings give tab-indented UTF-8 output that keeps the XML declaration.
        Dim TXS As XmlWriterSettings = New XmlWriterSettings
        TXS.Indent = True
        TXS.IndentChars = vbTab
        TXS.OmitXmlDeclaration = False
        TXS.Encoding = System.Text.Encoding.UTF8

        Try
            ' XmlWriter.Create opens the destination file, replacing any existing File_TCTLPath
            ' content.
            TW = XmlWriter.Create(FilesManager.File_TCTLPath, TXS)

            ' m_IsEMens picks the EMens variant of the stylesheet; m_TR is the same field
            ' ControlliOK uses, and each method assigns a new Transform and disposes it in its own
            ' Finally.
            m_TR = New Validatore.New2005.Transform(IIf(m_IsEMens, FilesManager.File_XSLTTCTLEMensPath, FilesManager.File_XSLTTCTLPath))

            If Not IsNothing(m_TR) Then

                ' The third argument is Nothing, so this stylesheet gets no XSLT parameters,
                ' unlike the extended-checks run.
                If m_TR.TransformXML(FilesManager.File_UNIEMENSInputFilePath, TW, Nothing) Then

                    ImpostaTCTL = True
                    ' Closing here flushes the TCTL file as soon as it is complete, and clearing
                    ' TW keeps the Finally block from closing it a second time.
                    TW.Close()
                    TW = Nothing
                Else
                    ImpostaTCTL = False
                End If
            End If

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
            ' The Catch fills VB's Err object from the exception; clearing it keeps that state
            ' from reaching later Err-based reporting.
            Err.Clear()
            ImpostaTCTL = False

        Finally
            ' Covers the failure paths, where TW is still open, so the output file handle is
            ' released either way.
            If TW IsNot Nothing Then
                TW.Close()
            End If
            If m_TR IsNot Nothing Then
                m_TR.Dispose()
            End If
        End Try

        ' Repaints the form after the transform, whatever the outcome.
        Refresh()

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Fine metodo")
    End Function

    ''' <summary>
    ''' Sets f_Valida_KO_VersioneDiProva to False in every case after creating a CarContrDMAGBase
    ''' through its factory.
    ''' </summary>
    Private Sub CheckEvaluationVersion()
        Dim CC As ExtServices.CarContrDMAG.CarContrDMAGBase = ExtServices.CarContrDMAG.CarContrDMAGBase.Create()
        f_Valida_KO_VersioneDiProva = False
    End Sub

    ''' <summary>
    ''' Returns True when the input has no ListaPosPA section, or when DMAServiceOK reports success.
    ''' An exception yields False and is passed to ErrorHandler.
    ''' </summary>
    Private Function ListaPosPA_Oracle_OK(ByVal inputFilePath As String, ByRef outputFilePath As String) As Boolean
        ListaPosPA_Oracle_OK = True
        Dim chiamataOracle As Boolean = False

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo: inputFilePath={0}", inputFilePath))

        Try
            Dim v As ExtServices.VerificaExDMAOracle.VerifierOracleTranslatorBase = ExtServices.VerificaExDMAOracle.VerifierOracleTranslatorBase.Create
            ' Only inputs that HasListaPosPA recognises reach the service; otherwise the input
            ' path passes through unchanged and the result stays True.
            If v.HasListaPosPA(inputFilePath) Then
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Chiamata a DMAServiceOK con inputFilePath={0} e File_DMAResponsePath={1}", inputFilePath, FilesManager.File_DMAResponsePath))
                ' The service writes its response to File_DMAResponsePath. Esito is the success
                ' flag, and ChiamataOracle tells whether that response file was actually produced
                ' by a call.
                Dim RV As ExtServices.VerificaExDMAOracle.EsitoChiamata = v.DMAServiceOK(inputFilePath, FilesManager.File_DMAResponsePath)
                ListaPosPA_Oracle_OK = RV.Esito
                chiamataOracle = RV.ChiamataOracle
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("DMAServiceOK ha tornato {0}", ListaPosPA_Oracle_OK))
                ' Both flags must hold to switch to the response file. For example, Esito=True
                ' with ChiamataOracle=False keeps inputFilePath as the output, and Esito=False
                ' keeps it as well.
                If ListaPosPA_Oracle_OK And chiamataOracle Then
                    outputFilePath = FilesManager.File_DMAResponsePath
                Else
                    outputFilePath = inputFilePath
                End If
            Else
                outputFilePath = inputFilePath
            End If

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
            ListaPosPA_Oracle_OK = False
            ' outputFilePath is not assigned on this path, so after an exception the caller keeps
            ' whatever value it passed in.
            Call ErrorHandler.Handler.Raise(True, Err.Number, "ListaPosPAOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo: outputFilePath={0}", outputFilePath))
    End Function

    ''' <summary>
    ''' Same pattern as ListaPosPA_Oracle_OK for the sport and entertainment positions: the service
    ''' is called only when HasPosSportSpet finds them, and the default result is True.
    ''' </summary>
    Private Function PosizioniSportSpetOK(ByVal inputFilePath As String, ByRef outputFilePath As String) As Boolean
        PosizioniSportSpetOK = True
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo: inputFilePath={0}", inputFilePath))
        Try
            Dim v As ExtServices.CarContrExEnpals.CarContrExEnpalsBase = ExtServices.CarContrExEnpals.CarContrExEnpalsBase.Create()
            If v.HasPosSportSpet(inputFilePath) Then
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Chiamata a EnpalsServiceOK con inputFilePath={0}, File_CCEnpalsPath={1}, File_XSLTUniemensCCEnpalsPath={2}", inputFilePath, FilesManager.File_CCEnpalsPath, FilesManager.File_XSLTUniemensCCEnpalsPath))
                ' EnpalsServiceOK receives the destination File_CCEnpalsPath and the
                ' File_XSLTUniemensCCEnpalsPath stylesheet, and its boolean becomes this method's
                ' result.
                PosizioniSportSpetOK = v.EnpalsServiceOK(inputFilePath, FilesManager.File_CCEnpalsPath, FilesManager.File_XSLTUniemensCCEnpalsPath)
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("EnpalsServiceOK ha tornato {0}", PosizioniSportSpetOK))
                ' On success the next step reads the Enpals output file; on failure it keeps
                ' reading the original input.
                If PosizioniSportSpetOK Then
                    outputFilePath = FilesManager.File_CCEnpalsPath
                Else
                    outputFilePath = inputFilePath
                End If
            Else
                outputFilePath = inputFilePath
            End If

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
            PosizioniSportSpetOK = False
            Call ErrorHandler.Handler.Raise(True, Err.Number, "PosizioniSportSpetOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo: outputFilePath={0}", outputFilePath))
    End Function

    ''' <summary>
    ''' Runs the CarContr2 service only when AssentiCC returns True for the input, writing to
    ''' File_CCPath. Otherwise it returns True with the input path unchanged.
    ''' </summary>
    Private Function CarContrOK(ByVal inputFilePath As String, ByRef outputFilePath As String) As Boolean
        CarContrOK = True
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo: inputFilePath={0}", inputFilePath))
        Try
            Dim v As ExtServices.CarContr2.CarContr2Base = ExtServices.CarContr2.CarContr2Base.Create()
            If v.AssentiCC(inputFilePath) Then
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Chiamata a CarContrOK con inputFilePath={0}, File_CCPath={1}", inputFilePath, FilesManager.File_CCPath))
                ' The instance method shares its name with this wrapper, but it belongs to the
                ' CarContr2Base object created above, so there is no recursion.
                CarContrOK = v.CarContrOK(inputFilePath, FilesManager.File_CCPath)
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("CarContrOK ha tornato {0}", CarContrOK))
                If CarContrOK Then
                    outputFilePath = FilesManager.File_CCPath
                Else
                    outputFilePath = inputFilePath
                End If
            Else
                outputFilePath = inputFilePath
            End If

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
            CarContrOK = False
            Call ErrorHandler.Handler.Raise(True, Err.Number, "CarContrOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo: outputFilePath={0}", outputFilePath))
    End Function

    ''' <summary>
    ''' EMens counterpart of CarContrOK, built on CarContrEMens2Base; it writes to the same
    ''' File_CCPath, so the two share one output file.
    ''' </summary>
    Private Function CarContrEMensOK(ByVal inputFilePath As String, ByRef outputFilePath As String) As Boolean
        CarContrEMensOK = True
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo: inputFilePath={0}", inputFilePath))
        Try
            Dim v As ExtServices.CarContrEMens2.CarContrEMens2Base = ExtServices.CarContrEMens2.CarContrEMens2Base.Create()
            If v.AssentiCC(inputFilePath) Then
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Chiamata a CarContrEMensOK con inputFilePath={0}, File_CCPath={1}", inputFilePath, FilesManager.File_CCPath))
                ' v.CarContrOK is the EMens service's method, not the form's CarContrOK function.
                CarContrEMensOK = v.CarContrOK(inputFilePath, FilesManager.File_CCPath)
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("CarContrEMensOK ha tornato {0}", CarContrEMensOK))
                If CarContrEMensOK Then
                    outputFilePath = FilesManager.File_CCPath
                Else
                    outputFilePath = inputFilePath
                End If
            Else
                outputFilePath = inputFilePath
            End If

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
            CarContrEMensOK = False
            Call ErrorHandler.Handler.Raise(True, Err.Number, "CarContrEMensOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo: outputFilePath={0}", outputFilePath))
    End Function

    ''' <summary>
    ''' Calls DMAGServiceOK only when HasDMAG finds DMAG content in the input, passing
    ''' TimeStampRichiesta through together with the output and stylesheet paths.
    ''' </summary>
    Private Function PosizioniDMAGOK(ByRef TimeStampRichiesta As DateTime, ByVal inputFilePath As String, ByRef outputFilePath As String) As Boolean
        PosizioniDMAGOK = True
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Inizio metodo")
        Try
            Dim v As ExtServices.CarContrDMAG.CarContrDMAGBase = ExtServices.CarContrDMAG.CarContrDMAGBase.Create()
            If v.HasDMAG(inputFilePath) Then
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Chiamata a DMAGServiceOK con inputFilePath={0}, File_CCDMAGPath={1}, File_XSLTUniemensCCDMAGPath={2}", inputFilePath, FilesManager.File_CCDMAGPath, FilesManager.File_XSLTUniemensCCDMAGPath))
                ' On success the output becomes File_CCDMAGPath; otherwise the input path is kept.
                PosizioniDMAGOK = v.DMAGServiceOK(TimeStampRichiesta, inputFilePath, FilesManager.File_CCDMAGPath, FilesManager.File_XSLTUniemensCCDMAGPath)
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("DMAGServiceOK ha tornato {0}", PosizioniDMAGOK))
                If PosizioniDMAGOK Then
                    outputFilePath = FilesManager.File_CCDMAGPath
                Else
                    outputFilePath = inputFilePath
                End If
            Else
                outputFilePath = inputFilePath
            End If
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
            PosizioniDMAGOK = False
            ' Errors from this method are reported under the source prefix "CarContrDMAGOK-->",
            ' not the method's own name.
            Call ErrorHandler.Handler.Raise(True, Err.Number, "CarContrDMAGOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Fine metodo")
    End Function

    ''' <summary>
    ''' Returns 0 to 3 from PresentiErrori, or 4 when the checks throw or the transform reports
    ''' failure. A failed integrity check ends the program through DCBL.CriticalExit.
    ''' </summary>
    Private Function ControlliOK() As Integer
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Inizio metodo")
        ' esito stays 0 unless the transform runs and the log is graded, or a failure sets 4.
        Dim esito As Integer = 0
        Dim tempoElaborazione As DateTime
        Dim maXSLTArgument As XSLTArgument

        Dim args As New XsltArgumentList
        Dim versioneEnvironment As String = EnvironmentManager.GetConfiguredVersion()

        Dim totTC As DateTime

        ' The label text is saved so it can be restored after the integrity check, whatever that
        ' check returns.
        Dim labelTextBackup As String = lblControllo.Text

        ' Aggiornamento label
        lblControllo.Text = " verifica integrità..."
        ImpostaPausa1()

        Dim result As Boolean = False

        ' The ControlliEstesi checkpoint must pass before any check runs; a failure goes to
        ' DCBL.CriticalExit instead.
        result = DCBL.VerificaIntegritaControlli(m_IsEMens, DC_Checkpoints.ControlliEstesi)

        ' Ripristino label
        lblControllo.Text = labelTextBackup
        ImpostaPausa1()

        If result Then
            Cursor.Current = Cursors.WaitCursor

            totTC = DateTime.Now

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("ControlliOK: INIZIO ({0})", IO.Path.GetFileName(FilesManager.File_CheckControlliEstesiPath)))

            ' Requires the ProfilazioneControlliEstesi key in the application settings; only the
            ' value "1" turns profiling on. The same test at the end decides whether Prof_End is
            ' called, which keeps Prof_Start and Prof_End paired.
            If (System.Configuration.ConfigurationManager.AppSettings("ProfilazioneControlliEstesi").ToString = "1") Then
                CodeProfiler.Prof_Start()
            End If

            ' GestoreControlliNew is initialised before the transform and terminated with Term
            ' after it, on both success and failure.
            GestoreControlliNew.Init()

            Dim lWriter As XmlWriter = Nothing
            Try
                tempoElaborazione = DateTime.Now
                ' "oggi" is the local time as text in the yyyy-MM-ddTHH:mm:ss pattern; the literal
                ' T passes through the custom format unchanged, and no time-zone offset is added.
                maXSLTArgument.Name = "oggi"
                maXSLTArgument.Value = Format(DateTime.Now, "yyyy-MM-ddTHH:mm:ss")
                args.AddParam(maXSLTArgument.Name, "", maXSLTArgument.Value.ToString)

                ' "vers" carries the version configured in EnvironmentManager into the stylesheet.
                maXSLTArgument.Name = "vers"
                maXSLTArgument.Value = versioneEnvironment
                args.AddParam(maXSLTArgument.Name, "", maXSLTArgument.Value)

                ' PER EVITARE CHE LE OCCORRENZE DEI CONTROLLI SI COPPINO, SE PRESENTI TROPPE OCCORRENZE PER UNO STESSO SOTTOFLUSSO
                ' VA MODIFICATO IL PARAMETRO VERSCTRL (PASSATO ALLA FAC-SIMILE) IN MODO DA ASSOCIARE LA GIUSTA LETTERA A QUELLO SPECIFICO FILE DA SBINARE
                maXSLTArgument.Name = "versctrl"
                maXSLTArgument.Value = m_VersCtrl
                args.AddParam(maXSLTArgument.Name, "", maXSLTArgument.Value)

                ' The checks log is written to File_LOGPath as UTF-8, replacing any previous log.
                lWriter = New XmlTextWriter(FilesManager.File_LOGPath, System.Text.Encoding.UTF8)
                ' m_IsEMens selects the EMens or UniEMens checks stylesheet, applied to
                ' File_CheckControlliEstesiPath rather than to the raw input.
                m_TR = New Validatore.New2005.Transform(IIf(m_IsEMens, FilesManager.File_XSLTEMensPath, FilesManager.File_XSLTUniemensPath))

                If Not IsNothing(m_TR) Then
                    If m_TR.TransformXML(FilesManager.File_CheckControlliEstesiPath, lWriter, args) Then

                        ' The writer must be closed before PresentiErrori opens the same file, so
                        ' that the log is complete on disk; setting it to Nothing avoids a second
                        ' close in Finally.
                        lWriter.Close()
                        lWriter = Nothing

                        esito = PresentiErrori(FilesManager.File_LOGPath)

                    Else
                        ' A transform that reports failure gets code 4, which PresentiErrori never
                        ' returns, so a caller can tell it apart from graded errors.
                        esito = 4
                    End If
                End If

            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
                If ex.InnerException IsNot Nothing Then
                    PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex.InnerException)
                End If
                esito = 4
                ' esito is set to 4 before ErrorHandler is called, so that value is returned if
                ' control comes back here.
                Call ErrorHandler.Handler.Raise(True, Err.Number, "ControlliOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            Finally
                If lWriter IsNot Nothing Then
                    lWriter.Close()
                End If
                If m_TR IsNot Nothing Then
                    m_TR.Dispose()
                End If
            End Try

            ' TRACCIATURA TEMPI ESECUZIONE CONTROLLI
            If (System.Configuration.ConfigurationManager.AppSettings("ProfilazioneControlliEstesi").ToString = "1") Then
                ' Prof_End returns the path of a profiling report whose whole text is copied into
                ' the debug log.
                Dim pathOut As String = CodeProfiler.Prof_End()
                Dim profData As String = System.IO.File.ReadAllText(pathOut)

                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Profile data:{0}{1}", vbCrLf, profData))
            Else
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "La profilazione Controlli Estesi e' disabilitata da configurazione (chiave: ""ProfilazioneControlliEstesi""): nessun dato riportato")
            End If

            ' Term runs after the profiling output, on every path that got past the integrity
            ' check.
            GestoreControlliNew.Term()

            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Controlli Estesi per '{0}' eseguiti in {1} secondi", IO.Path.GetFileName(FilesManager.File_CheckControlliEstesiPath), FormatDoubleTo2Decimals(DateTime.Now.Subtract(totTC).TotalSeconds)))

        Else
            ' Integrity failure: esito is still 0 here, so if CriticalExit returns, this method
            ' reports 0.
            DCBL.CriticalExit()
        End If

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Fine metodo")
        ControlliOK = esito
    End Function


    ''' <summary>
    ''' Grades the errors in an XML log: 0 with no Errore element, 3 if any Errore has gravita='3'
    ''' or no gravita attribute, 2 if any has gravita='2', otherwise 1.
    ''' </summary>
    Private Function PresentiErrori(ByVal NomeFile As String) As Integer
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Inizio metodo: NomeFile={0}", NomeFile))
        Dim iErrori As Integer = 0

        ' Loading the log into XPathDocument throws if the file is missing or not well-formed XML;
        ' no Catch here handles that.
        Dim doc As New XPathDocument(NomeFile)
        ' Create a navigator to query with XPath.
        Dim nav As XPathNavigator = doc.CreateNavigator()

        Dim expr As XPathExpression
        Dim iterator As XPathNodeIterator

        ' Query the <Errore> nodes.
        expr = nav.Compile("*//Errore")
        iterator = nav.Select(expr)

        ' Count walks the whole match set; a single match is enough to go on to the severity
        ' tests.
        If iterator.Count > 0 Then

            doc = New XPathDocument(NomeFile)
            nav = doc.CreateNavigator()

            ' A missing gravita counts as the most severe level. For example, a log holding one
            ' Errore gravita='2' and one Errore without gravita grades as 3.
            expr = nav.Compile("*//Errore[@gravita='3' or not(@gravita)]")
            iterator = nav.Select(expr)

            If iterator.Count > 0 Then
                iErrori = 3
            Else

                ' Reached only when no Errore is severity 3, so a single gravita='2' entry yields
                ' 2.
                doc = New XPathDocument(NomeFile)
                nav = doc.CreateNavigator()
                expr = nav.Compile("*//Errore[@gravita='2']")
                iterator = nav.Select(expr)

                If iterator.Count > 0 Then
                    iErrori = 2
                Else

                    ' Errore elements exist but none is '3', '2' or unmarked, for example only
                    ' gravita='1', so the grade is 1.
                    iErrori = 1

                End If

            End If

        Else
            iErrori = 0
        End If

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, String.Format("Fine metodo: esito={0}", iErrori))
        PresentiErrori = iErrori
    End Function

    ''' <summary>
    ''' Runs the Zippatura integrity check, then builds the file to transmit and its receipt in the
    ''' output and backup folders. Returns True only when every copy and the packaging succeed.
    ''' </summary>
    Private Function SecurityOK() As Boolean
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Inizio metodo")

        Dim objSecurity As Security = New Security
        SecurityOK = False

        Dim labelTextBackup As String

        Try
            ' Sbinatura / Ricostruzione UNIEMENS

            ' Aggiornamento label
            labelTextBackup = lblZippatura.Text
            lblZippatura.Text = "(verifica integrità...)"
            ImpostaPausa1()

            ' A failed check goes to DCBL.CriticalExit below, and nothing is written.
            SecurityOK = DCBL.VerificaIntegritaControlli(m_IsEMens, DC_Checkpoints.Zippatura)

            ' Ripristino label
            lblZippatura.Text = labelTextBackup
            ImpostaPausa1()

            If SecurityOK Then
                ' Only ImpostaFileOutput's result decides whether to continue; SbinatoreOK is
                ' called in either case with the normalising stylesheet chosen by IsEMens.
                SecurityOK = ImpostaFileOutput()

                SbinatoreOK(IIf(IsEMens, FilesManager.File_XSLTNormalizzaOKEMensPath, FilesManager.File_XSLTNormalizzaOKPath), FilesManager.File_FileOKPath)
                If SecurityOK Then

                    Dim fileIMPOK As String
                    Dim fileRCTOK As String
                    Dim fileSbinatoreOK As String = ""
                    Dim fileRicevutaSrcXmlPath As String = ""
                    Dim fileRicevutaSrcZipPath As String = ""
                    Dim fileSbinatoreXmlOK As String = ""
                    fileRicevutaSrcXmlPath = ""
                    fileIMPOK = ""
                    fileRCTOK = ""

                    ' SchemaOutOK gates all file creation; when it is False, the generation-error
                    ' message is shown and nothing is copied.
                    If SchemaOutOK() Then

                        Dim folderSbinatoreOK As String = System.IO.Path.GetDirectoryName(FilesManager.File_SbinatoreOKPath)
                        ' Every name comes from ImpostaNomeFile. If it returns N for the input's
                        ' base name, the work file is N.xml in the sbinatore folder, and the file
                        ' to transmit is N.UniEM in both the output and backup folders.
                        fileSbinatoreOK = ImpostaNomeFile(System.IO.Path.GetFileNameWithoutExtension(FilesManager.File_UNIEMENSInputFilePath))
                        Dim AppFile_RicevutaOKPath As String = IIf(IsEMens, FilesManager.File_RicevutaOKEMensPath, FilesManager.File_RicevutaOKPath)
                        fileRicevutaSrcXmlPath = ImpostaNomeFile(System.IO.Path.GetFileNameWithoutExtension(AppFile_RicevutaOKPath)) & ".xml"
                        ' The receipt archive name is stored in
                        ' FilesManager.File_RicevutaSrcZipPath, so other code sees it, while the
                        ' local variable holds its full path inside the sbinatore folder.
                        FilesManager.File_RicevutaSrcZipPath = ImpostaNomeFile(System.IO.Path.GetFileNameWithoutExtension(AppFile_RicevutaOKPath)) & ".UniEM"
                        fileSbinatoreXmlOK = fileSbinatoreOK & ".xml"
                        fileIMPOK = fileSbinatoreOK & ".UniEM"
                        Dim pathSbinatoreOK As String = System.IO.Path.Combine(folderSbinatoreOK, fileSbinatoreXmlOK)
                        fileRCTOK = System.IO.Path.Combine(folderSbinatoreOK, fileRicevutaSrcXmlPath)
                        fileRicevutaSrcZipPath = System.IO.Path.Combine(folderSbinatoreOK, FilesManager.File_RicevutaSrcZipPath)

                        FilesManager.File_FileToTransmitPath = System.IO.Path.Combine(FilesManager.Folder_OutputPath, fileIMPOK)
                        FilesManager.File_BackupPath = System.IO.Path.Combine(FilesManager.Folder_BackupPath, fileIMPOK)

                        ' Old copies are removed first because File.Copy without overwrite throws
                        ' when the destination already exists.
                        If File.Exists(pathSbinatoreOK) Then
                            File.Delete(pathSbinatoreOK)
                        End If

                        If File.Exists(FilesManager.File_FileToTransmitPath) Then
                            File.Delete(FilesManager.File_FileToTransmitPath)
                        End If

                        If File.Exists(FilesManager.File_BackupPath) Then
                            File.Delete(FilesManager.File_BackupPath)
                        End If

                        ' The file to transmit starts as a copy of File_SbinatoreOKPath; each copy
                        ' is then confirmed with File.Exists before moving on.
                        File.Copy(FilesManager.File_SbinatoreOKPath, pathSbinatoreOK)

                        SecurityOK = File.Exists(pathSbinatoreOK)

                        If SecurityOK Then
                            File.Copy(AppFile_RicevutaOKPath, fileRCTOK)
                            SecurityOK = File.Exists(fileRCTOK)

                        End If

                        If SecurityOK Then

                            ' GeneraUEmensRicevuta builds the file to transmit and the receipt
                            ' archive from the copied XML pair; on failure, Exit Try leaves the
                            ' intermediate files in the sbinatore folder.
                            If Not GeneraUEmensRicevuta(pathSbinatoreOK, FilesManager.File_FileToTransmitPath, fileRCTOK, fileRicevutaSrcZipPath, m_IsEMens) Then
                                SecurityOK = False
                                Exit Try
                            End If

                            File.Delete(pathSbinatoreOK)

                            ' Existing receipt archives are deleted because both File.Copy and
                            ' File.Move throw when the target already exists.
                            If File.Exists(FilesManager.Folder_BackupPath & "\" & FilesManager.File_RicevutaSrcZipPath) Then
                                File.Delete(FilesManager.Folder_BackupPath & "\" & FilesManager.File_RicevutaSrcZipPath)
                            End If
                            If File.Exists(FilesManager.Folder_OutputPath & "\" & FilesManager.File_RicevutaSrcZipPath) Then
                                File.Delete(FilesManager.Folder_OutputPath & "\" & FilesManager.File_RicevutaSrcZipPath)
                            End If
                            ' The archive is copied to the backup folder and then moved to the
                            ' output folder, so it ends up in both places and leaves the sbinatore
                            ' folder.
                            File.Copy(fileRicevutaSrcZipPath, FilesManager.Folder_BackupPath & "\" & FilesManager.File_RicevutaSrcZipPath)
                            File.Move(fileRicevutaSrcZipPath, FilesManager.Folder_OutputPath & "\" & FilesManager.File_RicevutaSrcZipPath)

                            ' Non e' piu' possibile esporta lo stesso UNIEMENS corrente, a meno della ricevuta d'invio
                            btnSaveUniEMAs.Enabled = False
                            btnSaveUniEMAs.Visible = True
                            SecurityOK = True
                        Else
                            MsgBox("Impossibile copiare nella cartella di appoggio  il file da trasmettere", MsgBoxStyle.Critical)
                            SecurityOK = False
                        End If
                    Else
                        MsgBox("Errore in fase di generazione del file da trasmettere: si prega di ritentare l'operazione." & vbCrLf _
                               & "Se l'errore dovesse persistere, si prega di contattare il Supporto Informatico comunicando i log applicativi creati con l'utilità 'Preparazione LOG per invio'", MsgBoxStyle.Critical)
                        SecurityOK = False
                    End If

                Else
                    MsgBox("Errore in fase di trasformazione", MsgBoxStyle.Critical)
                    SecurityOK = False
                End If
            Else
                ' Integrity failure: SecurityOK is still False, so False is returned if
                ' CriticalExit comes back.
                DCBL.CriticalExit()
            End If

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
            SecurityOK = False
            Call ErrorHandler.Handler.Raise(True, Err.Number, "SecurityOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally

        End Try

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG, "Fine metodo")
    End Function

#End Region

End Class
