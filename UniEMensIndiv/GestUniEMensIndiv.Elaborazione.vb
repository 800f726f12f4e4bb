' Drives the form's processing of a UniEMens input file through four chained phases, and provides
' the XML transform and validation helpers those phases use. Elaborazione runs one phase and, on
' success, calls itself for the next one: schema validation (after DetermineIsEMens has decided
' whether the file is EMens), external contribution services, extended checks, and finally receipt
' generation and security. The helpers share form-level state. m_IsEMens picks between the EMens
' and UniEMens path in each pair. m_VersProt and m_VersCtrl feed the receipt stylesheet
' parameters. File_ValidatedFilePath and File_CheckControlliEstesiPath carry one phase's output
' into the next. The m_TR and m_VV fields hold the current transformer or validator and are
' disposed after each use.
Imports Validatore.New2005
Imports INPS
Imports System.Net.Mime.MediaTypeNames
Imports PlainLogger.PlainLogger
Imports System.Xml.Xsl
Imports Utilities
Imports System.Text
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.IO
Imports System.Xml
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports System.Configuration
Imports UniEMensIndiv.ExtServices
Imports UniEMensIndiv.ExtServices.CarContr
Imports UniEMensIndiv.ExtServices.CarContrDMAG
Imports UniEMensIndiv.ExtServices.CarContrExEnpals
Imports UniEMensIndiv.ExtServices.CarContrPoPA

Partial Public Class GestUniEMensIndiv
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Produces one receipt file by XSLT, in either of two modes chosen by comparing fileXslt with
    ''' the receipt-OK stylesheet path. With that stylesheet, it reads File_CheckControlliEstesiPath
    ''' and writes the receipt file at fileXMLpath. With any other stylesheet, it reads that receipt
    ''' file and writes fileOutRicOk. Phase 4 therefore calls the receipt-OK mode first, so the
    ''' second call finds its input already written.
    ''' </summary>
    Private Function RicevutaOK(ByVal fileXslt As String, ByVal daValidare As Boolean) As Boolean

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Inizio metodo (fileXslt={fileXslt}, daValidare={daValidare})")

        Dim main_Writer As XmlWriter = Nothing
        Dim fileXMLpath As String
        Dim fileOutRicOk As String

        Try

            Dim paramList As New XsltArgumentList() ' Creazione dell'XsltArgumentList

            ' Stylesheet parameters are passed only in validating mode. In the other mode the
            ' transform gets an empty argument list.
            If daValidare Then
                Dim argum As Validatore.XSLTArgument
                argum.Name = "vers"
                argum.Value = m_VersCtrl
                paramList.AddParam(argum.Name, "", argum.Value)

                argum.Name = "versprot"
                argum.Value = m_VersProt
                paramList.AddParam(argum.Name, "", argum.Value)

                argum.Name = "verssftw"
                argum.Value = m_VersSoftware
                paramList.AddParam(argum.Name, "", argum.Value)

                If daValidare Then
                    argum.Name = "DataPrelievoCarContr"
                    ' The 24-hour custom format renders an afternoon request at hour 14 as "14",
                    ' not "02". The stylesheet gets the same timestamp that Phase 2 passed to
                    ' PosizioniDMAGOK.
                    argum.Value = TimeStampRichiestaCCDMAG.ToString("yyyy-MM-dd HH:mm:ss")
                    paramList.AddParam(argum.Name, "", argum.Value)
                End If
            End If

            Dim xws As New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = ControlChars.Tab
            xws.OmitXmlDeclaration = False
            xws.Encoding = System.Text.Encoding.UTF8

            ' Each of the three paths comes from an EMens/UniEMens pair selected by the flag that
            ' DetermineIsEMens set in Phase 1.
            Dim fileXsltRicOBE As String = IIf(m_IsEMens, File_XSLTLocalRicevutaOKEMensPath, File_XSLTLocalRicevutaOKPath)
            fileXMLpath = IIf(IsEMens, File_RicevutaEMensPath, File_RicevutaPath)
            fileOutRicOk = IIf(IsEMens, File_RicevutaOKEMensPath, File_RicevutaOKPath)

            If fileXslt = fileXsltRicOBE Then
                main_Writer = XmlWriter.Create(fileXMLpath, xws)
            Else
                main_Writer = XmlWriter.Create(fileOutRicOk, xws)
            End If

            PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"IN={IIf(fileXslt = File_XSLTLocalRicevutaOKPath, File_UNIEMENSInputFilePath, fileXMLpath)} TRANS={fileXslt} OUT={IIf(fileXslt = File_XSLTLocalRicevutaOKPath, fileXMLpath, fileOutRicOk)}")
            m_TR = New Validatore.New2005.Transform(fileXslt)

            If Not IsNothing(m_TR) Then

                ' The input file mirrors the writer choice above. The receipt-OK stylesheet reads
                ' the extended-checks file; any other stylesheet reads the receipt file produced
                ' by the earlier call.
                If m_TR.TransformXML(IIf(fileXslt = fileXsltRicOBE, File_CheckControlliEstesiPath, fileXMLpath), main_Writer, paramList) Then
                    RicevutaOK = True
                    ' The writer is closed here so that the output is complete on disk before
                    ' validation reads it. Setting it to Nothing keeps the Finally block from
                    ' closing it again.
                    main_Writer.Close()
                    main_Writer = Nothing
                Else
                    RicevutaOK = False
                End If

                If daValidare Then
                    ' In validating mode the function's result becomes the XSD validation outcome
                    ' of fileOutRicOk, replacing the transform result set above.
                    RicevutaOK = ValidaOK(IIf(m_IsEMens, File_XSDLocalRicevutaEMens_Path, File_XSDLocalRicevuta_Path), fileOutRicOk, True)
                End If
            End If

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            RicevutaOK = False
            ' The failure is logged, the result is set to False, and the error is then passed to
            ' the shared handler with this method's name prefixed to the source.
            ErrorHandler.Handler.Raise(True, Err.Number, "RicevutaOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
            If main_Writer IsNot Nothing Then main_Writer.Close()
            ' m_TR is a form field shared with SbinatoreOK. It is disposed here after every call,
            ' so each call builds its own transformer first.
            If m_TR IsNot Nothing Then m_TR.Dispose()
        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Fine metodo")
    End Function

    ''' <summary>
    ''' Applies the given stylesheet to fileXml with no parameters and always writes to
    ''' File_SbinatoreOKPath. InserisciNamespaceVersProt later reads that file as its input. No
    ''' result is returned; failures surface only through the log and the error handler.
    ''' </summary>
    Private Sub SbinatoreOK(ByVal fileXslt As String, ByVal fileXml As String)

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Inizio metodo")

        Dim main_Writer As XmlWriter = Nothing

        Try

            'SBINO

            Dim xws As New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = ControlChars.Tab
            xws.OmitXmlDeclaration = False
            xws.Encoding = System.Text.Encoding.UTF8

            main_Writer = XmlWriter.Create(File_SbinatoreOKPath, xws)

            m_TR = New Validatore.New2005.Transform(fileXslt)

            If Not IsNothing(m_TR) Then

                ' The writer is closed only when the transform reports success. Otherwise the
                ' Finally block closes it.
                If m_TR.TransformXML(fileXml, main_Writer, Nothing) Then
                    main_Writer.Close()
                    main_Writer = Nothing
                End If

            End If

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            ErrorHandler.Handler.Raise(True, Err.Number, "SbinatoreOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        Finally
            If main_Writer IsNot Nothing Then main_Writer.Close()
            If m_TR IsNot Nothing Then m_TR.Dispose()
        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Fine metodo")

    End Sub

    ''' <summary>
    ''' Validates a file against an XSD, optionally with a target namespace ("" by default). The
    ''' validator's messages go to File_LOGPath, which is recreated on every call. The esito
    ''' argument is the value returned if no validator object is obtained; otherwise the result is
    ''' the outcome of Validate. Any exception makes the result False and is also passed to the
    ''' error handler.
    ''' </summary>
    Private Function ValidaOK(ByVal fileXSD As String, ByVal myFileDaValidare As String, ByVal esito As Boolean, Optional ByVal targetNameSpace As String = "") As Boolean

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Inizio metodo: IN={myFileDaValidare} XSD={fileXSD} OUT={File_LOGPath}")
        Dim xlWrt As XmlTextWriter

        Try
            xlWrt = New XmlTextWriter(File_LOGPath, Encoding.UTF8)

            m_VV = New Validatore.New2005.Validatore(fileXSD, targetNameSpace)

            If Not IsNothing(m_VV) Then
                If Not m_VV.Validate(myFileDaValidare, xlWrt) Then
                    esito = False
                Else
                    esito = True
                End If
            End If

            ' The log writer is flushed so that messages from the validation are on disk before
            ' the Finally block closes it.
            xlWrt.Flush()
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            esito = False
            ErrorHandler.Handler.Raise(True, Err.Number, "ValidaOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

        Finally
            If m_VV IsNot Nothing Then
                m_VV.Dispose()
                If xlWrt IsNot Nothing Then
                    xlWrt.Close()
                End If
                xlWrt = Nothing
            End If

        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Fine metodo")
        Return esito
    End Function

    ''' <summary>
    ''' Decides whether the input is an EMens flow, which is true only when the
    ''' EMensIntegrationEnabled setting is exactly "1" and the document's root element is
    ''' DenunceRetributiveMensili with no namespace. Any failure to read the file, or to read the
    ''' versions, is logged and reported as False.
    ''' </summary>
    Private Function DetermineIsEMens() As Boolean
        ' Controllo presenza del tag <DenunceRetributiveMensili> sul file del flusso
        If ConfigurationManager.AppSettings("EMensIntegrationEnabled").ToString = "1" Then
            Try
                Dim xrs As New XmlReaderSettings()
                ' DTDs are parsed, but with no resolver no external entity or DTD file is fetched.
                ' Entity expansion is capped at 10,000,000 characters.
                xrs.DtdProcessing = DtdProcessing.Parse
                xrs.XmlResolver = Nothing
                xrs.MaxCharactersFromEntities = 10000000
                Dim xdoc As XDocument
                Using xr As XmlReader = XmlReader.Create(File_UNIEMENSInputFilePath, xrs)
                    xdoc = XDocument.Load(xr)
                End Using
                ' XDocument.Element looks only at the root, so a DenunceRetributiveMensili element
                ' nested deeper does not count as EMens.
                Dim rilevatoEMens As Boolean = Not (xdoc.Element("DenunceRetributiveMensili") Is Nothing)
                If rilevatoEMens Then
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "*****************************")
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "*** Rilevato flusso EMens ***")
                    PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, "*****************************")
                    ' The versions read here are the ones RicevutaOK later passes to the receipt
                    ' stylesheet as "vers" and "versprot".
                    ExtractEMensVersions(File_IndexEMensPath)
                End If
                Return rilevatoEMens
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
                Return False
            End Try
        Else
            PlainLogger.PlainLogger.Log(LOG_LEVEL.WARN, "*******************************************")
            PlainLogger.PlainLogger.Log(LOG_LEVEL.WARN, "*** L'integrazione EMens è disabilitata ***")
            PlainLogger.PlainLogger.Log(LOG_LEVEL.WARN, "*******************************************")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Loads the EMens index file without a resolver and copies the VersProt and VersCtrl texts
    ''' under /Dati/Versione into the form fields. A missing file, or a missing node
    ''' (SelectSingleNode returns Nothing, so InnerText throws), is logged and rethrown wrapped with
    ''' an Italian message.
    ''' </summary>
    Private Function ExtractEMensVersions(xmlFileName) As Boolean
        Dim objXML As XmlDocument
        Dim reser As Boolean = False

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Inizio metodo (xmlFileName={xmlFileName})")

        objXML = New Xml.XmlDocument
        objXML.XmlResolver = Nothing

        Try
            objXML.Load(xmlFileName)
            m_VersProt = objXML.SelectSingleNode("/Dati/Versione/VersProt").InnerText
            m_VersCtrl = objXML.SelectSingleNode("/Dati/Versione/VersCtrl").InnerText
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            Throw New Exception("Errore nel recupero delle versioni correnti dai dati INPS", ex)
        Finally
            objXML = Nothing
        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Fine metodo (xmlFileName={xmlFileName})")

        Return reser
    End Function


    ''' <summary>
    ''' Runs one processing phase and, on success, calls itself for the next one, so a full run
    ''' nests Phase 1 through Phase 4 on the call stack. Each nested call has its own Try, so an
    ''' exception in a later phase is handled and displayed by that inner call, not by the phase
    ''' that started it. The wait cursor set here is reset on every failure branch and after a
    ''' successful Phase 4.
    ''' </summary>
    Private Sub Elaborazione(ByVal FaseEsecutiva As FaseEsecutivaEnum)

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Inizio metodo (FaseEsecutiva={FaseEsecutiva})")

        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        btnContinua.Enabled = False
        lblMSG.Text = ""

        Try
            Select Case FaseEsecutiva
                Case FaseEsecutivaEnum.Phase1_ValidazioneDiConformita
                    btnMostraCC.Enabled = False

                    DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Started)

                    ' m_IsEMens must be set before SchemaOK, because the integrity check and the
                    ' XSD choice there both read it.
                    m_IsEMens = DetermineIsEMens()

                    If SchemaOK() Then
                        DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Passed)
                        ' ENTRO NELLA FASE PhaseN per eseguire in sequenza tutte le sottofasi (N+1, N+2, ecc...)
                        Elaborazione(FaseEsecutivaEnum.Phase2_ServiziEsterni)

                    Else
                        Windows.Forms.Cursor.Current = Cursors.Default
                        DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Failed)
                    End If

                Case FaseEsecutivaEnum.Phase2_ServiziEsterni
                    DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Started)

                    Dim esito As Boolean

                    ' VERIFICO PATCH ESEGUITE
                    esito = False
                    ' The label text is saved and restored around the integrity check, so the
                    ' suffix "(verifica integrità...)" shows only while the check runs.
                    Dim saveMsg = lbl_P.Text
                    lbl_P.Text &= " (verifica integrità...)"

                    ImpostaPausa1()
                    ' The check runs at the CaratteristicheContributive checkpoint. If it fails,
                    ' CriticalExit is called instead of any external service.
                    esito = DCBL.VerificaIntegritaControlli(m_IsEMens, DC_Checkpoints.CaratteristicheContributive)
                    lbl_P.Text = saveMsg

                    ImpostaPausa1()
                    If esito Then

                        ' Dichiaro e resetto lo stato di successo di tutti i servizi
                        Dim isSuccesso As Boolean = True
                        Dim esitoListaPosPA As Boolean = True
                        Dim esitoPosizioniSportSpet As Boolean = True
                        Dim esitoPosizioniDMAG As Boolean = True

                        Dim selezTrStatC As String = String.Empty
                        Dim selezTrStatC_Ripulito As String = String.Empty
                        Dim output_scc As String = String.Empty
                        Dim file_selezTr_Ripulito As String = String.Empty

                        ' ControlloCarContr Manager
                        If Not m_IsEMens Then
                            ' The services form a chain. Each one fills a ByRef string that the
                            ' next one takes as input: selezTrStatC, then the cleaned selection,
                            ' then output_scc, then the DMAG file path. Every service is called
                            ' even when an earlier one fails, so the later ones may receive empty
                            ' strings.
                            isSuccesso = CarContrOK(File_ValidatedFilePath, selezTrStatC)
                        Else
                            isSuccesso = CarContrEMensOK(File_ValidatedFilePath, selezTrStatC)
                        End If

                        ' ControlloListaPosneg Manager
                        esitoListaPosPA = ListaPosPA_Oracle_OK(selezTrStatC, selezTrStatC_Ripulito)

                        ' ControlloPosizioniSportSpet Manager
                        esitoPosizioniSportSpet = PosizioniSportSpetOK(selezTrStatC_Ripulito, output_scc)

                        ' ControlloPosizioniDMAG Manager
                        esitoPosizioniDMAG = PosizioniDMAGOK(TimeStampRichiestaCCDMAG, output_scc, file_selezTr_Ripulito)
                        ' This path becomes the input of the receipt-OK transform in Phase 4.
                        File_CheckControlliEstesiPath = file_selezTr_Ripulito

                        ' The button is enabled as soon as any of the four response files exists,
                        ' regardless of whether the services succeeded.
                        btnMostraCC.Enabled = (File.Exists(File_CarContrPath) Or File.Exists(File_CarContrPosPAPath) Or File.Exists(File_CarContrEnpalsPath) Or File.Exists(File_CarContrDMAGPath))

                        If isSuccesso And esitoListaPosPA And esitoPosizioniSportSpet And esitoPosizioniDMAG Then
                            DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Passed)
                            Elaborazione(FaseEsecutivaEnum.Phase3_ControlliEstesi)
                        Else
                            DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Failed)
                            Windows.Forms.Cursor.Current = Cursors.Default
                            ' Clearing this flag makes a later Phase 4 end as SoftFailed without
                            ' producing receipts.
                            m_CreateOutputFile = False
                        End If
                    Else
                        DCBL.CriticalExit()
                    End If
                Case FaseEsecutivaEnum.Phase3_ControlliEstesi
                    DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Started)
                    ' The severity code decides what happens next: 0 continues to Phase 4, 1 and 2
                    ' stop with SoftFailed, and 3 stops with Failed. Any other value leaves the
                    ' phase display as Started.
                    m_Gravita = ControlliOK()
                    Select Case m_Gravita
                        Case 0
                            DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Passed)
                            Elaborazione(FaseEsecutivaEnum.Phase4_ZippaturaCrittografiaFirma)
                        Case 1, 2 ' 1=Soglia PA, 2=ora lavoro indennitario
                            DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.SoftFailed)
                            Windows.Forms.Cursor.Current = Cursors.Default
                        Case 3
                            DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Failed)
                            Windows.Forms.Cursor.Current = Cursors.Default
                    End Select
                Case FaseEsecutivaEnum.Phase4_ZippaturaCrittografiaFirma
                    CheckEvaluationVersion()
                    If m_CreateOutputFile Then

                        Dim fileXsltRic As String = IIf(m_IsEMens, File_XSLTLocalRicevutaEMensPath, File_XSLTLocalRicevutaPath)
                        Dim fileXsltRicOBE As String = IIf(m_IsEMens, File_XSLTLocalRicevutaOKEMensPath, File_XSLTLocalRicevutaOKPath)

                        ' VB's And does not short-circuit, so both receipt calls always run. The
                        ' first writes the receipt file from the extended-checks output. The
                        ' second turns that file into the OK receipt and validates it against the
                        ' receipt XSD.
                        If RicevutaOK(fileXsltRicOBE, False) And RicevutaOK(fileXsltRic, True) Then
                            DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Started)
                            If SecurityOK() Then
                                DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Passed)
                                If btnSaveUniEMAs.Visible Then
                                    btnSaveUniEMAs.Enabled = True
                                End If
                                Windows.Forms.Cursor.Current = Cursors.Default
                                ' This is the only path that ends with the save button enabled.
                                ' Exit Sub skips nothing but the closing trace log.
                                Exit Sub
                            Else
                                DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Failed)
                                Windows.Forms.Cursor.Current = Cursors.Default
                            End If
                        Else
                            Windows.Forms.Cursor.Current = Cursors.Default
                            DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Failed)
                        End If
                    Else
                        DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.SoftFailed)
                    End If
            End Select
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            Windows.Forms.Cursor.Current = Cursors.Default
            ErrorHandler.Handler.RaisedError = True
            ' The source is appended to the message only when f_Valida_KO_VersioneDiProva is
            ' False. For example, a "File not found" error from source X becomes "File not found
            ' (Source: X)".
            m_MsgERR = Err.Description & IIf(f_Valida_KO_VersioneDiProva, "", " (Source: " & Err.Source & ")")
            Select Case FaseEsecutiva
                ' Errors in Phase 0 update only the message and flag. Phases 1 to 4 are also
                ' marked Failed on screen.
                Case FaseEsecutivaEnum.Phase0_PreElaborazione
                Case FaseEsecutivaEnum.Phase1_ValidazioneDiConformita, FaseEsecutivaEnum.Phase2_ServiziEsterni, FaseEsecutivaEnum.Phase3_ControlliEstesi, FaseEsecutivaEnum.Phase4_ZippaturaCrittografiaFirma
                    DisplayFase(FaseEsecutiva, FasesEsecutiveStateEnum.Failed)
            End Select
        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Fine metodo")
    End Sub

    ''' <summary>
    ''' Deletes the files saved for the CarContr, ExEnpals and DMAG services, in that order,
    ''' stopping at the first one that reports failure. It returns True only when all three
    ''' deletions succeed.
    ''' </summary>
    Private Function DeleteServiceResponseFiles() As Boolean
        Dim reser As Boolean

        'cancella i file generati su file system per CarContr
        Dim carContBase As CarContrBase = CarContrBase.Create()
        reser = carContBase.DeleteServiceResponseFile()

        If reser Then 'cancella i file generati su file system per carContrEXEnpals 
            Dim carContrExEnpals As CarContrExEnpalsBase = CarContrExEnpalsBase.Create()
            reser = carContrExEnpals.DeleteServiceResponseFile()
        End If

        If reser Then 'cancella i file generati su file system per CarContrDMAG
            Dim carContrDMAG As CarContrDMAGBase = CarContrDMAGBase.Create()
            reser = carContrDMAG.DeleteServiceResponseFile()
        End If


        Return reser
    End Function


    ''' <summary>
    ''' Checks integrity at the Start checkpoint, then validates the input against the EMens or
    ''' UniEMens input XSD. When ImpostaTCTL reports filtered records, the TCTL file is validated
    ''' instead of the original input. On success the validated path is stored in
    ''' File_ValidatedFilePath, which Phase 2 uses as its service input.
    ''' </summary>
    Private Function SchemaOK() As Boolean
        Dim res As Boolean = False

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Inizio metodo")

        ' VERIFICO PATCH ESEGUITE
        Dim esito As Boolean = False
        Dim saveMsg = lbl_V.Text
        ' This is the same save-append-restore pattern as in Phase 2, applied to the Phase 1
        ' label.
        lbl_V.Text &= " (verifica integrità...)"

        ImpostaPausa1()
        esito = DCBL.VerificaIntegritaControlli(m_IsEMens, DC_Checkpoints.Start)
        lbl_V.Text = saveMsg

        ImpostaPausa1()
        If esito Then

            ' VALIDO SCHEMA DI INPUT
            Dim input_File As String

            'verifico se sono disponibili delle tctl nel file di input. In caso positivo imposto i record filtrati 
            'come input per l'elaborazione
            res = ImpostaTCTL()

            If res Then
                input_File = File_TCTLPath
            Else
                input_File = File_UNIEMENSInputFilePath
            End If

            Try
                ' ValidaOK is given True as its default result, so the outcome is True only if no
                ' validator object is created or validation passes.
                res = ValidaOK(IIf(m_IsEMens, File_XSDUniemensIndEMensPath, File_XSDUniemensIndPath), input_File, True, "")
                If res Then
                    File_ValidatedFilePath = input_File
                    CheckEvaluationVersion()
                End If

            Catch ex As Exception
                res = False
                ErrorHandler.Handler.Raise(True, Err.Number, "SchemaOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)

            Finally
                If m_VV IsNot Nothing Then m_VV.Dispose()
            End Try

            Me.Refresh()
        Else
            ' If the integrity check fails, the result stays False, so Phase 1 reports Failed
            ' after CriticalExit returns.
            DCBL.CriticalExit()
        End If


        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Fine metodo")
        Return res
    End Function


    Private Function SchemaOutOK() As Boolean
        ' Always reports success; it performs no check.
        Return True
    End Function

    ''' <summary>
    ''' Transforms the OK receipt with the error-embedding stylesheet into the receipt-with-errors
    ''' file. Each of the three paths is chosen by m_IsEMens. Failures are only logged and returned
    ''' as False, not passed to the error handler.
    ''' </summary>
    Private Function IncorporaErroriSchemaOUT() As Boolean
        Dim inputFileName As String = IIf(m_IsEMens, File_RicevutaOKEMensPath, File_RicevutaOKPath)
        Dim xsltFilename As String = IIf(m_IsEMens, File_XSLTEmensOutErrors, File_XSLTUniemensOutErrors)
        Dim outputFilename As String = IIf(m_IsEMens, File_RicevutaOKWithErrorsEMensPath, File_RicevutaOKWithErrorsPath)

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Inizio metodo: IN={inputFileName} TRANS={xsltFilename} OUT={outputFilename}")

        Try

            Dim xws As New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = ControlChars.Tab
            xws.OmitXmlDeclaration = False
            xws.Encoding = System.Text.Encoding.UTF8
            ' The local m_TR below shadows the form field, so the field is left untouched. Because
            ' both locals are declared As Object, TransformXML and Close are bound late at run
            ' time. Using disposes both locals whether or not the transform succeeds.
            Using main_Writer As Object = XmlWriter.Create(outputFilename, xws)
                Using m_TR As Object = New Validatore.New2005.Transform(xsltFilename)
                    If Not IsNothing(m_TR) Then
                        If m_TR.TransformXML(inputFileName, main_Writer) Then
                            ' The writer is closed inside the Using so that the output file is
                            ' complete before True is reported.
                            main_Writer.Close()
                            IncorporaErroriSchemaOUT = True
                        Else
                            IncorporaErroriSchemaOUT = False
                        End If
                    Else
                        Throw New Exception("Errore interno durante la trasformazione XSLT per l'incorporamento degli errori Schema di OUT")
                    End If
                End Using
            End Using

        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            IncorporaErroriSchemaOUT = False
        End Try

        Me.Refresh()
        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Fine metodo")
    End Function

    ''' <summary>
    ''' Transforms the file written by SbinatoreOK into File_SbinatoreConNamespaceOKPath, using the
    ''' EMens or UniEMens namespace stylesheet. It returns True only when the transform succeeds.
    ''' Errors are logged and turned into False, without calling the error handler.
    ''' </summary>
    Private Function InserisciNamespaceVersProt() As Boolean
        Dim inputFileName As String = File_SbinatoreOKPath
        Dim xsltFilename As String = IIf(m_IsEMens, File_XSLTAggiuntaNamespaceEmens, File_XSLTAggiuntaNamespace)
        Dim outputFilename As String = File_SbinatoreConNamespaceOKPath

        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Inizio metodo: IN={inputFileName} TRANS={xsltFilename} OUT={outputFilename}")

        Try
            Dim xws As New XmlWriterSettings()
            xws.Indent = True
            xws.IndentChars = ControlChars.Tab
            xws.OmitXmlDeclaration = False
            xws.Encoding = System.Text.Encoding.UTF8

            Using main_Writer As XmlWriter = XmlWriter.Create(outputFilename, xws)
                Using m_TR As Object = New Validatore.New2005.Transform(xsltFilename)
                    If Not IsNothing(m_TR) Then

                        ' Only the transformer is late-bound here, since the writer has the
                        ' XmlWriter type. It is closed before the Using ends so that the output is
                        ' complete when the result is set.
                        If m_TR.TransformXML(inputFileName, main_Writer) Then
                            InserisciNamespaceVersProt = True
                            main_Writer.Close()
                        Else
                            InserisciNamespaceVersProt = False
                        End If
                    Else
                        Throw New Exception("Errore interno durante la trasformazione XSLT per l'aggiunta del namespace")
                    End If
                End Using
            End Using
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            InserisciNamespaceVersProt = False
        End Try

        Me.Refresh()
        PlainLogger.PlainLogger.Log(LOG_LEVEL.TRACE, $"Fine metodo")
    End Function
End Class
