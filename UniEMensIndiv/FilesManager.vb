Imports System.Configuration

''' <summary>
''' Module: its Sub New runs once, on first access to any member and after every field initializer.
''' It empties the Temp, Controlli, ControlliEMens, CarContr and output folders, so even the first
''' read of a plain path such as Folder_AppPath deletes their contents.
''' </summary>
Public Module FilesManager

#Region "Folder Paths"

    ''' <summary>Percorso dell'applicazione</summary>
    Public Folder_AppPath As String = System.AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>Percorso della cartella temporanea di lavoro</summary>
    Public Folder_TempPath As String = IO.Path.Combine(Folder_AppPath, "Temp")
    ''' <summary>Percorso della cartella dei controlli (XSLT, XSD e XML interni)</summary>
    Public Folder_ControlliPath As String = IO.Path.Combine(Folder_AppPath, "Controlli")
    Public IsTestRun As Boolean
    ''' <summary>Percorso della cartella dei controlli E-Mens (XSLT, XSD e XML interni)</summary>
    Public Folder_ControlliEMensPath As String = IO.Path.Combine(Folder_AppPath, "ControlliEMens")
    ''' <summary>Percorso temporaneo della cartella contenente i file relativi alle caratteristiche dei contribuenti</summary>
    Public Folder_CarContrPath As String = IO.Path.Combine(Folder_AppPath, "CarContr")
    ''' <summary>Percorso temporaneo della cartella contenente i file relativi alle caratteristiche dei contribuenti - Posizioni contributive PA</summary>
    Public Folder_CarContrPosPAPath As String = IO.Path.Combine(Folder_AppPath, "CarContr_PosPA")
    ''' <summary>Percorso temporaneo della cartella contenente i file relativi alle caratteristiche dei contribuenti - Posizioni contributive Enpals</summary>
    Public Folder_CarContrEnpalsPath As String = IO.Path.Combine(Folder_AppPath, "CarContr_Enpals")
    ''' <summary>Percorso temporaneo della cartella contenente i file relativi alle caratteristiche dei contribuenti - Posizioni contributive DMAG</summary>
    Public Folder_CarContrDMAGPath As String = IO.Path.Combine(Folder_AppPath, "CarContr_DMAG")
    ''' <summary>Percorso della cartella dei files in uscita</summary>
    Public Folder_OutputPath As String = IO.Path.Combine(Folder_AppPath, "output")
    ''' <summary>Percorso della cartella di Backup</summary>
    Public Folder_BackupPath As String = IO.Path.Combine(Folder_AppPath, "backup")

    ''' <summary>
    ''' Initializers run top to bottom, so these must stay below Folder_ControlliPath and
    ''' Folder_ControlliEMensPath. If moved above, those would still be Nothing, Path.Combine would
    ''' throw and the module would fail to initialize.
    ''' </summary>
    Public Folder_XSLTLocalPath As String = IO.Path.Combine(Folder_ControlliPath, "XSLT")
    Public Folder_XSDLocalPath As String = IO.Path.Combine(Folder_ControlliPath, "XSD")
    Public Folder_XMLLocalPath As String = IO.Path.Combine(Folder_ControlliPath, "XML")

    Public Folder_XSLTLocalEMensPath As String = IO.Path.Combine(Folder_ControlliEMensPath, "XSLT")
    Public Folder_XSDLocalEMensPath As String = IO.Path.Combine(Folder_ControlliEMensPath, "XSD")
    Public Folder_XMLLocalEMensPath As String = IO.Path.Combine(Folder_ControlliEMensPath, "XML")
#End Region

#Region "Files Paths"
    ''' <summary>Percorso del file di connessione</summary>
    Public File_ConnPath As String = IO.Path.Combine(Folder_AppPath, "Conn.xml")
    ''' <summary>Percorso del file di Index dei controlli</summary>
    Public File_IndexPath As String = IO.Path.Combine(Folder_ControlliPath, "Index.xml")

    ''' <summary>Percorso del file di Index dei controlli E-Mens</summary>
    Public File_IndexEMensPath As String = IO.Path.Combine(Folder_ControlliEMensPath, "Index.xml")

    ''' <summary>
    ''' These fixed names sit inside Temp, so they are deleted at startup and by ClearWorkingFiles,
    ''' and every input file shares the same two logs.
    ''' </summary>
    Public File_LOGPath As String = IO.Path.Combine(Folder_TempPath, "LogVal.xml")
    Public File_CCLOGPath As String = IO.Path.Combine(Folder_TempPath, "CCLog.xml")

    ''' <summary>
    ''' Each of these lies in its own CarContr folder, and all of those folders are emptied at
    ''' startup.
    ''' </summary>
    Public File_CarContrPath As String = IO.Path.Combine(Folder_CarContrPath, "CarContr.xml")
    Public File_CarContrPosPAPath As String = IO.Path.Combine(Folder_CarContrPosPAPath, "CarContr_PosPA.xml")
    Public File_CarContrEnpalsPath As String = IO.Path.Combine(Folder_CarContrEnpalsPath, "CarContr_Enpals.xml")
    Public File_CarContrDMAGPath As String = IO.Path.Combine(Folder_CarContrDMAGPath, "CarContr_DMAG.xml")
    Public File_CarContrDMAGPathDS As String = IO.Path.Combine(Folder_CarContrDMAGPath, "CarContr_DMAG_DS.xml")

    Public File_XSDUniemensIndPath As String = IO.Path.Combine(Folder_XSDLocalPath, "UNIEMensind.xsd")
    Public File_XSDUniemensIndOutPath As String = IO.Path.Combine(Folder_XSDLocalPath, "UniemensOUT.xsd")
    ''' <summary>
    ''' The E-Mens input and output schemas both resolve to the same EMens.xsd.
    ''' </summary>
    Public File_XSDUniemensIndEMensPath As String = IO.Path.Combine(Folder_XSDLocalEMensPath, "EMens.xsd")
    Public File_XSDUniemensIndOutEMensPath As String = IO.Path.Combine(Folder_XSDLocalEMensPath, "EMens.xsd")
    Public File_XSDLocalRicevuta_Path As String = IO.Path.Combine(Folder_XSDLocalPath, "UniemensEnvelope.xsd")
    Public File_XSDLocalRicevutaEMens_Path As String = IO.Path.Combine(Folder_XSDLocalEMensPath, "EMensEnvelope.xsd")

    ' XSLT
    Public File_XSLTUniemensCCPath As String = IO.Path.Combine(Folder_XSLTLocalPath, "UNIEMens_CC.xslt")
    Public File_XSLTEmensCCPath As String = IO.Path.Combine(Folder_XSLTLocalEMensPath, "EMensCC.xslt")
    Public File_XSLTUniemensCCPosPAPath As String = IO.Path.Combine(Folder_XSLTLocalPath, "UNIEMens_CC_PosPA.xslt")
    Public File_XSLTUniemensCCEnpalsPath As String = IO.Path.Combine(Folder_XSLTLocalPath, "UNIEMens_CC_Enpals.xslt")
    Public File_XSLTUniemensPath As String = IO.Path.Combine(Folder_XSLTLocalPath, "UNIEMens.xslt")
    Public File_XSLTEMensPath As String = IO.Path.Combine(Folder_XSLTLocalEMensPath, "EMens.xslt")
    Public File_XSLTUniemensCCDMAGPath As String = IO.Path.Combine(Folder_XSLTLocalPath, "UNIEMens_CC_DMAG.xslt")
    Public File_XSLTLocalRicevutaPath As String = IO.Path.Combine(Folder_XSLTLocalPath, "UniemensEnvelope.xslt")

    ''' <summary>
    ''' The file names match but the folders differ, so the UNIEMens and E-Mens replace.xslt are two
    ''' distinct files.
    ''' </summary>
    Public File_XSLTLocalRicevutaOKPath As String = IO.Path.Combine(Folder_XSLTLocalPath, "replace.xslt")
    Public File_XSLTLocalRicevutaOKEMensPath As String = IO.Path.Combine(Folder_XSLTLocalEMensPath, "replace.xslt")
    Public File_XSLTLocalRicevutaEMensPath As String = IO.Path.Combine(Folder_XSLTLocalEMensPath, "EMensEnvelope.xslt")

    Public File_XSLTNormalizzaOKPath As String = IO.Path.Combine(Folder_XSLTLocalPath, "NormalizzaUniemensIndividuale.xslt")
    Public File_XSLTNormalizzaOKEMensPath As String = IO.Path.Combine(Folder_XSLTLocalEMensPath, "NormalizzaEMens.xslt")

    Public File_XsltTrasformaDMAG As String = IO.Path.Combine(Folder_XSLTLocalPath, "CIDAInput.xslt")
    Public File_XSLTTCTLPath As String = IO.Path.Combine(Folder_XSLTLocalPath, "UNIEMens_TCTL.xslt")
    Public File_XSLTTCTLEMensPath As String = IO.Path.Combine(Folder_XSLTLocalEMensPath, "EMens_TCTL.xslt")

    Public File_XSLTUniemensOutErrors As String = IO.Path.Combine(Folder_XSLTLocalPath, "UniemensOutErrors.xslt")
    Public File_XSLTEmensOutErrors As String = IO.Path.Combine(Folder_XSLTLocalEMensPath, "EmensOutErrors.xslt")

    Public File_XSLTAggiuntaNamespace As String = IO.Path.Combine(Folder_XSLTLocalPath, "AggiuntaNamespace.xslt")
    Public File_XSLTAggiuntaNamespaceEmens As String = IO.Path.Combine(Folder_XSLTLocalEMensPath, "AggiuntaNamespaceEmens.xslt")

    ''' <summary>
    ''' Those assigned in SetDependantFileNames stay Nothing until File_UNIEMENSInputFilePath is
    ''' first set.
    ''' </summary>
    Public File_CCPath As String
    Public File_CCEMEnsPath As String
    Public File_CCEnpalsPath As String
    Public File_DMAResponsePath As String
    Public File_CarContrPosPAXMLPath As String
    Public File_CCDMAGPath As String
    Public File_CCErrorResponsePath As String
    Public File_CCEnpalsErrorResponsePath As String
    Public File_DMAErrorResponsePath As String
    Public File_CCDMAGErrorResponsePath As String

    Public File_CheckControlliEstesiPath As String
    ''' <summary>Percorso del file temporaneo di esito correttezza dei controlli (formato XML)</summary>
    Public File_FileOKPath As String
    ''' <summary>Percorso del file temporaneo della Tabella con i codici controllo INPS con i blocchi su cui effettuare i filtri e le aggregazioni (formato XML)</summary>
    Public File_TCTLPath As String
    ''' <summary>Percorso del file temporaneo della Ricevuta con gli errori (formato XML)</summary>
    Public File_RicevutaPath As String
    ''' <summary>Percorso del file temporaneo della Ricevuta eMens (formato XML)</summary>
    Public File_RicevutaEMensPath As String
    ''' <summary>Percorso del file temporaneo della Ricevuta trasformata in formato OK da firmare in digitale (formato XML)</summary>
    Public File_RicevutaOKPath As String
    ''' <summary>Percorso del file temporaneo della Ricevuta trasformata in formato OK da firmare in digitale (formato XML)</summary>
    Public File_RicevutaOKWithErrorsPath As String

    ''' <summary>Percorso del file temporaneo della Ricevuta eMens trasformata in formato OK da firmare in digitale (formato XML)</summary>
    Public File_RicevutaOKEMensPath As String
    ''' <summary>Percorso del file temporaneo della Ricevuta trasformata in formato OK da firmare in digitale (formato XML)</summary>
    Public File_RicevutaOKWithErrorsEMensPath As String

    ''' <summary>Percorso del file temporaneo del messaggio sbinato trasformato in formato OK (formato XML)</summary>
    Public File_SbinatoreOKPath As String
    ''' <summary>Percorso del file temporaneo del messaggio sbinato trasformato in formato OK con aggiunta namespace (formato XML)</summary>
    Public File_SbinatoreConNamespaceOKPath As String

    ''' <summary>
    ''' Read once when the module initializes; a key absent from appSettings leaves Nothing.
    ''' </summary>
    Public RemoteFile_IndexPath As String = ConfigurationManager.AppSettings.Get("FileIndex")
    Public RemoteFile_IndexEMensPath As String = ConfigurationManager.AppSettings.Get("EMensFileIndex")

    ''' <summary>File Individuale da trasmettere</summary>
    Public File_FileToTransmitPath As String
    Public File_SavedFilePath As String

    Public File_RicevutaSrcZipPath As String
    Public File_BackupPath As String

    Public File_ValidatedFilePath As String
    Public File_ValidatedOutFilePath As String

    ''' <summary>
    ''' flags.xml sits under Controlli\XML, which EnsureFolders empties at startup, so it does not
    ''' survive a restart; the same holds for both Index.xml files.
    ''' </summary>
    Public File_InterrogazioneCCPath As String = IO.Path.Combine(Folder_XMLLocalPath, "flags.xml")

#Region "Consultazione Ricostruzione Posizione Assicurativa"
    ''' <summary>Percorso del File xslt CCViewerPosContributiva.xslt</summary>
    Public File_CCViewerPosContributiva As String = IO.Path.Combine(Folder_XSLTLocalPath, "CCViewerPosContributiva.xslt")
    ''' <summary>Percorso del File xslt CCViewerPosSportSpett.xslt</summary>
    Public File_CCViewerPosSportSpett As String = IO.Path.Combine(Folder_XSLTLocalPath, "CCViewerPosSportSpett.xslt")
    ''' <summary>Percorso del File xslt CCViewerPosPA.xslt</summary>
    Public File_CCViewerPosPA As String = IO.Path.Combine(Folder_XSLTLocalPath, "CCViewerPosPA.xslt")
    ''' <summary>Percorso del File xslt CCViewerPosDMAG.xslt</summary>
    Public File_CCViewerPosDMAG As String = IO.Path.Combine(Folder_XSLTLocalPath, "CCViewerPosDMAG.xslt")
    ''' <summary>Percorso del File temporaneo tramite il quale caricare le informazioni per la webpage di consultazione</summary>
    Public File_CCViewerLoadTempFile As String = IO.Path.Combine(Folder_TempPath, "CCViewerLoadTemp.html")
#End Region
#Region "Export CSV Ricostruzione Posizione Assicurativa"
    ''' <summary>Percorso del File xslt per esportare in CSV la Ricostruzione della Posizione Assicurativa - Posizione Contributiva</summary>
    Public File_CCViewerExportCSVPosContributiva As String = IO.Path.Combine(Folder_XSLTLocalPath, "CCViewerExportCSVPosContributiva.xslt")
    ''' <summary>Percorso del File xslt per esportare in CSV la Ricostruzione della Posizione Assicurativa - Posizione Contributiva Sportivo Spettacolo</summary>
    Public File_CCViewerExportCSVPosSportSpett As String = IO.Path.Combine(Folder_XSLTLocalPath, "CCViewerExportCSVPosSportSpett.xslt")
    ''' <summary>Percorso del File xslt per esportare in CSV la Ricostruzione della Posizione Assicurativa - Posizione Amministrazione Pubblica</summary>
    Public File_CCViewerExportCSVPosPA As String = IO.Path.Combine(Folder_XSLTLocalPath, "CCViewerExportCSVPosPA.xslt")
    ''' <summary>Percorso del File xslt per esportare in CSV la Ricostruzione della Posizione Assicurativa - Posizione DMAG</summary>
    Public File_CCViewerExportCSVPosDMAG As String = IO.Path.Combine(Folder_XSLTLocalPath, "CCViewerExportCSVPosDMAG.xslt")
    ''' <summary>Percorso del File temporaneo utile a scaricare il csv con le informazioni delle Ricostruzione della Posizione Assicurativa</summary>
    Public File_CCViewerExportTempFile As String = IO.Path.Combine(Folder_TempPath, "CCViewerExportTemp.csv")
#End Region
    ''' <summary>
    ''' Assigning recomputes every path derived in SetDependantFileNames, even for an unchanged
    ''' value; the other File_ paths keep their values.
    ''' </summary>
    Public Property File_UNIEMENSInputFilePath As String
        Get
            Return _File_UNIEMENSInputFilePath
        End Get
        Set(ByVal value As String)
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, String.Format("Inizio metodo (value={0})", value))
            _File_UNIEMENSInputFilePath = value
            SetDependantFileNames(value)
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, "Fine metodo")
        End Set
    End Property
    Private _File_UNIEMENSInputFilePath As String
#End Region

#Region "Variabili Comuni"
    Public Versione_Software As String = ""
    Public TimeStampRichiestaCCDMAG As DateTime

#End Region

    ''' <summary>
    ''' Only the file name without its last extension is kept, so D:\dati\Rep.01.xml gives
    ''' Temp\Rep.01_OK.xml, Temp\Rep.01_CC.xml and so on. Inputs with the same name in different
    ''' folders share these temp files, and a Nothing input yields names such as _OK.xml.
    ''' </summary>
    Private Sub SetDependantFileNames(ByVal fileUniemensPath As String)
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, String.Format("Inizio metodo (fileUniemensPath={0})", fileUniemensPath))

        Dim fileUniemens As String
        fileUniemens = IO.Path.GetFileNameWithoutExtension(fileUniemensPath)

        File_FileOKPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_OK.xml", fileUniemens))
        File_CCPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_CC.xml", fileUniemens))
        File_CCErrorResponsePath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_CC_Error.xml", fileUniemens))
        File_CCEnpalsPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_CC_Enpals.xml", fileUniemens))
        File_CCEnpalsErrorResponsePath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_CC_Enpals_Error.xml", fileUniemens))
        ' The DMA response and the CarContr PosPA XML get the same name, so both refer to one
        ' file.
        File_DMAResponsePath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_PosPA.xml", fileUniemens))
        File_CarContrPosPAXMLPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_PosPA.xml", fileUniemens))
        ' File_CarContrPosPAPath is already rooted, and Path.Combine returns a rooted second
        ' argument as is, so this keeps the path in the CarContr_PosPA folder rather than Temp.
        File_CarContrPosPAPath = IO.Path.Combine(Folder_TempPath, File_CarContrPosPAPath)
        File_DMAErrorResponsePath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_PosPA_Error.xml", fileUniemens))
        File_CCDMAGPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_CC_DMAG.xml", fileUniemens))
        File_CCDMAGErrorResponsePath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_CC_DMAG_Error.xml", fileUniemens))
        File_TCTLPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_UNIEMensTCTL.xml", fileUniemens))
        File_RicevutaPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_Ricevuta.xml", fileUniemens))
        File_RicevutaEMensPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_Emens_Ricevuta.xml", fileUniemens))
        File_RicevutaOKPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_Ricevuta_OK.xml", fileUniemens))
        File_RicevutaOKWithErrorsPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_RicevutaWithErrors_OK.xml", fileUniemens))
        File_RicevutaOKEMensPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_Emens_Ricevuta_OK.xml", fileUniemens))
        File_RicevutaOKWithErrorsEMensPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_Emens_RicevutaWithErrors_OK.xml", fileUniemens))
        File_SbinatoreOKPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_Sbinatore_OK.xml", fileUniemens))
        File_SbinatoreConNamespaceOKPath = IO.Path.Combine(Folder_TempPath, String.Format("{0}_SbinatoreConNamespace_OK.xml", fileUniemens))
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, "Fine metodo")
    End Sub

    ''' <summary>
    ''' Makes sure the folder exists, then empties it; the backup folder is only created, never
    ''' emptied. The check compares lowercased text, so it skips only a path written exactly like
    ''' Folder_BackupPath.
    ''' </summary>
    Public Sub ClearFolder(ByVal folder As String)
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, String.Format("Inizio metodo (folder={0})", folder))

        Dim folderExists As Boolean
        folderExists = EnsureFolder(folder)
        ' AndAlso keeps ToLower from running when EnsureFolder returned False, for example for a
        ' Nothing folder.
        If folderExists AndAlso (0 <> String.Compare(folder.ToLower, Folder_BackupPath.ToLower)) Then
            Dim fileNames() As String

            fileNames = IO.Directory.GetFiles(folder)
            Dim directories() As String = IO.Directory.GetDirectories(folder)
            Dim fileName As String
            Dim directory As String
            ' Deletes here are not guarded: a locked or read-only file stops the clear with an
            ' exception, and during startup that fails the module's initialization.
            For Each fileName In fileNames
                IO.File.Delete(fileName)
            Next
            For Each directory In directories
                ' The recursive delete removes whole subtrees, including the XSLT, XSD and XML
                ' folders under Controlli; EnsureFolders recreates them when their turn comes.
                IO.Directory.Delete(directory, True)
            Next
        End If
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, "Fine metodo")
    End Sub

    ''' <summary>Crea la cartella, se non esiste</summary>
    ''' <param name="folder">Percorso della cartella da creare</param>
    ''' <returns>Vero se la cartella esiste o è stata creata</returns>
    Public Function EnsureFolder(ByVal folder As String) As Boolean
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, String.Format("Inizio metodo (folder={0})", folder))

        ' Creation is tried only once, then the loop polls every second until the folder is
        ' visible. ret is read before CreateDirectory, so a missing folder costs at least one 1000
        ' ms sleep. False comes back only when an exception is caught and logged, such as for a
        ' Nothing or invalid path.
        Dim ret As Boolean
        Dim attempt As Boolean
        ret = False
        attempt = False
        Try
            Do While Not ret
                ret = IO.Directory.Exists(folder)
                If Not ret And Not attempt Then
                    IO.Directory.CreateDirectory(folder)
                    attempt = True
                End If
                If Not ret Then
                    Threading.Thread.Sleep(1000)
                End If
            Loop
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERROR_, ex)
        End Try

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, String.Format("Fine metodo (exists={0})", ret))
        Return ret
    End Function

    ''' <summary>Cliare and Create necessary Folders</summary>
    Private Sub EnsureFolders()
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, "Inizio metodo")
        Dim folders() As String
        Dim folder As String
        ' Order matters: each parent comes before its subfolders, so subfolders deleted while
        ' clearing Controlli or ControlliEMens are recreated empty later in the list. Backup is
        ' listed so that it gets created.
        folders = New String() {Folder_ControlliPath, Folder_ControlliEMensPath,
                                Folder_TempPath, Folder_CarContrPath,
                                Folder_CarContrPosPAPath, Folder_CarContrEnpalsPath,
                                Folder_CarContrDMAGPath, Folder_OutputPath,
                                Folder_BackupPath,
                                Folder_XSLTLocalPath, Folder_XSDLocalPath, Folder_XMLLocalPath, Folder_XSLTLocalEMensPath, Folder_XSDLocalEMensPath, Folder_XMLLocalEMensPath}

        For Each folder In folders
            ClearFolder(folder)
        Next
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, "Fine metodo")
    End Sub

    ''' <summary>
    ''' Deletes only the top-level files in Temp and leaves subfolders. A file that cannot be
    ''' deleted is logged as a warning and skipped, but GetFiles is outside the Try, so a missing
    ''' Temp folder throws.
    ''' </summary>
    Public Sub ClearWorkingFiles()
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, "Inizio metodo")
        Dim fileName As String
        For Each fileName In IO.Directory.GetFiles(Folder_TempPath)
            Try
                IO.File.Delete(fileName)
            Catch ex As Exception
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.WARNING_, ex)
            End Try
        Next
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, "Fine metodo")
    End Sub

    ''' <summary>
    ''' Initializes the File Manager
    ''' </summary>
    Sub New()
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, String.Format("Inizio metodo"))

        ' All field initializers have already run here, so every folder path is set before
        ' EnsureFolders reads it.
        EnsureFolders()

        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.DEBUG_, "Fine metodo")
    End Sub

End Module
