Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Xml

''' <summary>
''' Prepares the working environment before a processing run or the distinta: FilesManager empties
''' Controlli and ControlliEMens at start, so the control-file collections (Index.xml, XML, XSD,
''' XSLT) are fetched again from the service with GetControlli and unzipped there. The proxy
''' parameters saved by GestConn in Conn.xml are used to reach the service; when it cannot be
''' reached, GestConn asks for them and the download is tried again.
''' </summary>
Public Class GestAmbiente
    Implements IDisposable

    ''' <summary>Proxy of the process before any Conn.xml was applied (restored when the file is deleted).</summary>
    Private Shared s_DefaultProxy As IWebProxy = WebRequest.DefaultWebProxy
    ''' <summary>The password is never saved in Conn.xml: it is kept for the session once typed in GestConn.</summary>
    Private Shared s_Password As String = ""
    ''' <summary>Checksum of the collection last unzipped, by collection name.</summary>
    Private Shared s_CheckSums As New Dictionary(Of String, String)

    Private m_bComponentiInizializzati As Boolean = False
    Private m_VersSFTW As String = ""
    Private m_Form As Form

    Public Sub New()
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "GestAmbiente: nuova istanza")
    End Sub

    Public ReadOnly Property ComponentiInizializzati() As Boolean
        Get
            Return m_bComponentiInizializzati
        End Get
    End Property

    ''' <summary>Released software version, from the VersSFTW element of the fetched Controlli\Index.xml.</summary>
    Public ReadOnly Property VersSFTW() As String
        Get
            Return m_VersSFTW
        End Get
    End Property

    ''' <summary>
    ''' Fetches the collections; while the service cannot be reached GestConn is shown, and the
    ''' download is tried again each time the user saves the parameters (Continua).
    ''' </summary>
    Public Sub Init(ByVal form As Form)
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Inizio metodo")
        m_Form = form
        If m_Form IsNot Nothing Then m_Form.Cursor = Cursors.WaitCursor

        m_bComponentiInizializzati = ScaricaControlli()
        Do While Not m_bComponentiInizializzati
            If m_Form IsNot Nothing Then m_Form.Cursor = Cursors.Default
            Dim gc As New GestConn()
            gc.Display(FilesManager.File_ConnPath)
            Dim continua As Boolean = gc.Continua
            If continua Then s_Password = gc.Password
            gc.Dispose()
            If Not continua Then Exit Do
            If m_Form IsNot Nothing Then m_Form.Cursor = Cursors.WaitCursor
            m_bComponentiInizializzati = ScaricaControlli()
        Loop

        If m_bComponentiInizializzati Then
            m_VersSFTW = LeggiVersSFTW(FilesManager.File_IndexPath)
        End If
        If m_Form IsNot Nothing Then m_Form.Cursor = Cursors.Default
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo (ComponentiInizializzati={0}, VersSFTW={1})", m_bComponentiInizializzati, m_VersSFTW))
    End Sub

    ''' <summary>Controlli always; ControlliEMens only when EMensIntegrationEnabled is 1.</summary>
    Private Function ScaricaControlli() As Boolean
        Dim bRet As Boolean
        ImpostaProxy()
        bRet = ScaricaCollezione(FilesManager.RemoteFile_IndexPath, FilesManager.Folder_ControlliPath, FilesManager.File_IndexPath)
        If bRet AndAlso ConfigurationManager.AppSettings.Get("EMensIntegrationEnabled") = "1" Then
            bRet = ScaricaCollezione(FilesManager.RemoteFile_IndexEMensPath, FilesManager.Folder_ControlliEMensPath, FilesManager.File_IndexEMensPath)
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Asks the service for one collection, sending the checksum of the copy already unzipped (if
    ''' its Index.xml is still there); a returned zip replaces the folder's contents.
    ''' </summary>
    Private Function ScaricaCollezione(ByVal collezione As String, ByVal folder As String, ByVal indexPath As String) As Boolean
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Inizio metodo (collezione={0}, folder={1})", collezione, folder))
        Dim bRet As Boolean = False
        Dim checkSum As String = ""
        Try
            If s_CheckSums.ContainsKey(collezione) AndAlso File.Exists(indexPath) Then checkSum = s_CheckSums(collezione)

            Dim response As WS_CC.DownloadResponse
            Using client As New WS_CC.CaratteristicheContributiveClient(ConfigurationManager.AppSettings.Get("BindingWCF"))
                response = client.GetControlli(collezione, checkSum)
            End Using

            If response Is Nothing Then
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, String.Format("Nessuna risposta per la collezione {0}", collezione))
            ElseIf response.Result = WS_CC.DownloadResult.OK_UpToDate Then
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Collezione {0} già aggiornata", collezione))
                bRet = True
            ElseIf response.Result = WS_CC.DownloadResult.OK_FileDataReturned AndAlso response.FileData IsNot Nothing Then
                Dim zipPath As String = Path.Combine(FilesManager.Folder_TempPath, collezione & ".zip")
                FilesManager.EnsureFolder(FilesManager.Folder_TempPath)
                File.WriteAllBytes(zipPath, response.FileData)
                FilesManager.ClearFolder(folder)
                PlainLogger.ZipHelper.Unzip(zipPath, folder, Nothing)
                File.Delete(zipPath)
                s_CheckSums(collezione) = response.FileCheckSum
                bRet = File.Exists(indexPath)
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Collezione {0} scaricata ({1} byte, checksum {2})", collezione, response.FileData.Length, response.FileCheckSum))
            Else
                PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, String.Format("Collezione {0} non scaricata: {1} {2}", collezione, response.Result, response.ErrorMessage))
            End If
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
            bRet = False
        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Fine metodo (esito={0})", bRet))
        Return bRet
    End Function

    ''' <summary>
    ''' With Conn.xml (written by GestConn) the service is reached through the proxy it names, with
    ''' Utente/Dominio and the session password; without it the process's own proxy is used again.
    ''' </summary>
    Private Sub ImpostaProxy()
        Dim strUser As String = "", strDom As String = "", strServer As String = "", strPorta As String = ""
        If File.Exists(FilesManager.File_ConnPath) Then
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            doc.Load(FilesManager.File_ConnPath)
            Dim nd As XmlNode = doc.SelectSingleNode("/Connessione")
            If nd IsNot Nothing Then
                If nd("Utente") IsNot Nothing Then strUser = nd("Utente").InnerText
                If nd("Dominio") IsNot Nothing Then strDom = nd("Dominio").InnerText
                If nd("NomeServer") IsNot Nothing Then strServer = nd("NomeServer").InnerText
                If nd("NumeroPorta") IsNot Nothing Then strPorta = nd("NumeroPorta").InnerText
            End If
        End If

        If strServer <> "" Then
            Dim proxy As New WebProxy("http://" & strServer & If(strPorta <> "", ":" & strPorta, ""))
            If strUser <> "" Then proxy.Credentials = New NetworkCredential(strUser, s_Password, strDom)
            WebRequest.DefaultWebProxy = proxy
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, String.Format("Connessione tramite proxy {0} (utente {1})", proxy.Address, strUser))
        Else
            WebRequest.DefaultWebProxy = s_DefaultProxy
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.INFO, "Connessione diretta")
        End If
    End Sub

    ''' <summary>VersSFTW of the Versione element of Index.xml; empty when missing.</summary>
    Private Function LeggiVersSFTW(ByVal indexPath As String) As String
        Dim strVers As String = ""
        Try
            Dim doc As New XPath.XPathDocument(indexPath)
            Dim nav As XPath.XPathNavigator = doc.CreateNavigator().SelectSingleNode("*//Versione/VersSFTW")
            If nav IsNot Nothing Then strVers = nav.Value
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.ERR, ex)
        End Try
        Return strVers
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Form = Nothing
    End Sub

End Class
