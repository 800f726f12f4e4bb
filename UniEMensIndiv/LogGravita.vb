' Shows the outcome of a file's checks as an HTML page in a modal form. Display runs an XSLT
' stylesheet over the input XML, writes the result to a temporary HTML file, loads it into the
' embedded browser and blocks until the form closes. Continua tells the caller whether to proceed:
' Display sets it to True and clears it only when building or showing the report fails. The layout
' arithmetic in Display and in the Resize handler is identical and must be kept in step.
Imports Validatore
Imports Utilities
Imports PlainLogger
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath


Public Class LogGravita
    Dim m_bContinua As Boolean

    ''' <summary>
    ''' Gravita only picks the header wording: 0 asks the user to verify warnings, any other value
    ''' to check errors and warnings. The function returns False after logging and showing any
    ''' exception.
    ''' </summary>
    Public Function Display(ByVal NomeFile As String, ByVal isEmens As Boolean, Optional ByVal Gravita As Integer = 0) As Boolean
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.LVL_INFO, String.Format("Inizio metodo (NomeFile={0}, Gravita={1})", NomeFile, Gravita))
        Dim uEncoding As New System.Text.UnicodeEncoding
        Dim xrsIn As XmlReaderSettings = Nothing
        Dim xtsIn As XsltSettings = Nothing
        Dim strFileOUT As String = IO.Path.Combine(FilesManager.Folder_AppPath, "Temp\LogControlli.html")
        ' isEmens selects which stylesheet folder under the application path is used; the output
        ' always goes to the same Temp file, which each call overwrites.
        Dim strFileXSLT As String = IO.Path.Combine(FilesManager.Folder_AppPath, IIf(isEmens, "ControlliEMens\XSLT\LogControlli.xslt", "Controlli\XSLT\LogControlli.xslt"))
        Dim xtwFile As Xml.XmlWriter
        Dim XSLTArg_List As New XsltArgumentList
        Dim XSLTArg As Validatore.XSLTArgument
        Dim XSLTcontroller As XslCompiledTransform
        Dim strURLxslt As String
        XSLTcontroller = New XslCompiledTransform
        ' Turns off the XSLT document() function and turns on embedded script blocks.
        xtsIn = New XsltSettings(False, True)
        xrsIn = New XmlReaderSettings()
        xtsIn.EnableScript = True
        'Intestazione del messaggio
        If Gravita = 0 Then
            Me.lblMsg.Text = "Attenzione: prima di proseguire con l'elaborazione del file  verificare le seguenti segnalazioni. "
        Else
            Me.lblMsg.Text = "Attenzione: prima di proseguire con l'elaborazione del file  controllare i seguenti errori e/o segnalazioni. "
        End If
        m_bContinua = True

        'Lista parametri interni
        XSLTArg.Name = "NomeFile"
        ' The parameter is passed with an empty namespace and holds only the file name, so
        ' C:\dati\flusso.xml reaches the stylesheet's NomeFile parameter as flusso.xml.
        XSLTArg.Value = IO.Path.GetFileName(NomeFile)
        XSLTArg_List.AddParam(XSLTArg.Name, "", XSLTArg.Value)
        Cursor.Current = Cursors.WaitCursor
        strURLxslt = strFileXSLT
        Dim xrFileIn As XmlReader = Nothing
        xtwFile = Nothing
        Try
            Dim xurFxslt As New XmlUrlResolver
            XSLTcontroller.Load(strURLxslt, xtsIn, xurFxslt)
            xrFileIn = Xml.XmlReader.Create(NomeFile, xrsIn)
            ' UnicodeEncoding writes the HTML as UTF-16, and the writer is closed before the
            ' browser navigates to the file.
            xtwFile = New XmlTextWriter(strFileOUT, uEncoding)
            XSLTcontroller.Transform(xrFileIn, XSLTArg_List, xtwFile, xurFxslt)
            xtwFile.Flush()
            xtwFile.Close()
            Me.wbLog.Navigate(strFileOUT)
            Me.lblMsg.Left = Me.wbLog.Left
            Me.picTesta.Left = (Me.Width - picTesta.Width) / 2
            Me.lblMsg.Top = Me.picTesta.Top + Me.picTesta.Height + 10
            Me.wbLog.Top = Me.lblMsg.Top + Me.lblMsg.Height - 2
            Me.wbLog.Width = Me.Width - 22
            ' The browser fills the space left between the label and the buttons. For example,
            ' with Height 600, panel 40, picture 60 and label 30, the result is 600-40-60-30-50 =
            ' 420.
            Me.wbLog.Height = Me.Height - Me.pnlBTN.Height - Me.picTesta.Height - Me.lblMsg.Height - 50
            Me.lblMsg.Width = Me.wbLog.Width
            Me.pnlBTN.Left = (Me.Width - Me.pnlBTN.Width) / 2
            Me.pnlBTN.Top = Me.wbLog.Top + Me.wbLog.Height
            Cursor.Current = Cursors.Default
            ' Blocks until Ritorno closes the form; Uscita ends the process and never returns
            ' here.
            Me.ShowDialog()
            Me.wbLog.Dispose()
            Display = True
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.LVL_ERROR, ex)
            Display = False
            MsgBox("errore n." & Err.Number & "Err.Description: " & Err.Description & "Err.Source : " & Err.Source & "Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical)
            ' Tells the caller not to continue, since no report was shown.
            m_bContinua = False
        Finally
            ' Releases the reader and writer when Load, Transform or the dialog throws before the
            ' explicit Close.
            If xtwFile IsNot Nothing Then xtwFile.Close()
            If xrFileIn IsNot Nothing Then xrFileIn.Close()
        End Try
        PlainLogger.PlainLogger.Log(PlainLogger.PlainLogger.LOG_LEVEL.LVL_INFO, "Fine metodo")
    End Function
    ReadOnly Property Continua() As Boolean
        Get
            Return m_bContinua
        End Get
    End Property

    Private Sub LogGravita_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Il resize delle dimensioni del form trascina con se anche gli elementi in esso contenuti . Tramite questi metodi si controlla il loro  ridimensionamento e posizionamento all'interno del form stesso .
        Me.lblMsg.Left = Me.wbLog.Left
        Me.picTesta.Left = (Me.Width - picTesta.Width) / 2
        Me.lblMsg.Top = Me.picTesta.Top + Me.picTesta.Height + 10
        Me.wbLog.Top = Me.lblMsg.Top + Me.lblMsg.Height - 2
        Me.wbLog.Width = Me.Width - 22
        Me.wbLog.Height = Me.Height - Me.pnlBTN.Height - Me.picTesta.Height - Me.lblMsg.Height - 50
        Me.lblMsg.Width = Me.wbLog.Width
        Me.pnlBTN.Left = (Me.Width - Me.pnlBTN.Width) / 2
        Me.pnlBTN.Top = Me.wbLog.Top + Me.wbLog.Height
    End Sub

    Private Sub btnTorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTorna.Click
        Me.Close()
    End Sub
    Private Sub btnEsc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        End
    End Sub

End Class
