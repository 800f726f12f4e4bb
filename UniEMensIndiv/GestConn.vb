' Shows a modal dialog where the user enters the user name, domain, server and port for reaching
' the INPS archives, and a password unless it is opened in utility mode. Display loads any earlier
' values from an XML file, fills the text boxes and blocks on ShowDialog. The OK button validates
' the input, copies it into the fields and has SalvaFile rewrite the file. After Display returns,
' the caller reads Continua and Password. The restore button deletes the file, the back button
' closes without saving, and the exit button ends the whole program.
Imports System.Xml
Imports PlainLogger.PlainLogger


Public Class GestConn
    ''' <summary>
    ''' Becomes True only when OK leads to a successful save; every other way of closing leaves or
    ''' sets it False.
    ''' </summary>
    Dim m_bContinua As Boolean = False
    Dim m_UserName As String
    ''' <summary>
    ''' Filled only from the password box on OK. It is never written to or read from the file, so it
    ''' lives only as long as this form object.
    ''' </summary>
    Dim m_Password As String
    Dim m_Domain As String
    Dim m_NomeServer As String
    Dim m_NumeroPorta As String
    Dim m_nomeFileConn As String
    Dim m_bDaUtility As Boolean
    ''' <summary>
    ''' Record the form's size at the first Resize event; zero means not yet captured.
    ''' </summary>
    Dim m_Height As Integer = 0
    Dim m_Width As Integer = 0

    Public Function Display(ByVal NomeFile As String, Optional ByVal DaUtility As Boolean = False) As Boolean

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo (DaUtility={0})", DaUtility))

        ' The field must be set before the form is shown, because btnOK_Click uses it later to
        ' choose which validation applies.
        m_bDaUtility = DaUtility

        m_nomeFileConn = NomeFile

        ' Utility mode hides the password box and its label, so the texts below leave the password
        ' out.
        If m_bDaUtility = True Then
            Label2.Visible = False
            txtPassWord.Visible = False
            lblUtente.Text = "(**) Se necessario immettere Utente e Dominio attraverso i quali si accede" & _
                             " alla rete locale "
            txtMsg.Text = "   Attenzione:" & ControlChars.CrLf
            txtMsg.Text &= "   impostare i parametri di collegamento solo se l'accesso agli archivi " & _
                            "dell'INPS da questa " & ControlChars.CrLf
            txtMsg.Text &= "   stazione di lavoro non è riuscito e si accede ad Internet tramite Server Proxy."
        Else
            lblUtente.Text = "(**) Se necessario immettere Utente, Password  e Dominio attraverso i quali si accede" & _
                             " alla rete locale "
            txtMsg.Text = "   Attenzione:" & ControlChars.CrLf
            txtMsg.Text &= "   L'accesso agli archivi dell'INPS da questa stazione di lavoro non è riuscito." & ControlChars.CrLf
            txtMsg.Text &= "   Attivare la connessione  o, se collegati ad un Server, impostare i parametri di collegamento: "
        End If

        lblServer.Text = "(*) I dati sono rilevabili accedendo ad Internet/Strumenti/Opzioni Internet" & _
                         "  -- Connessione  --  Impostazioni Lan"

        ' Only an existing file gives anything to restore, so the restore button is visible only
        ' in this branch.
        If IO.File.Exists(m_nomeFileConn) Then

            If m_bDaUtility = False Then
                txtMsg.Text = ControlChars.CrLf & "      Impostazione o modifica dei parametri di collegamento" & _
                              " per l'accesso agli archivi dell'INPS" & ControlChars.CrLf
                txtPassWord.Focus()
            End If
            btnRipristina.Visible = True
            Dim xpathDoc As XPath.XPathDocument
            ' The file is read with DTDs ignored and no resolver, so no external resources are
            ' fetched while it is parsed.
            Using xmlRdr As XmlReader = XmlReader.Create(m_nomeFileConn, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing})
                xpathDoc = New XPath.XPathDocument(xmlRdr)
            End Using
            Dim xpathNav As XPath.XPathNavigator = xpathDoc.CreateNavigator()
            Dim xpathExpr As XPath.XPathExpression = _
                       xpathNav.Compile("/Connessione")
            Dim iter As XPath.XPathNodeIterator = _
                      xpathNav.Select(xpathExpr)
            Dim nomenodo As String
            ' If the root is not Connessione, nothing is read and the boxes get whatever the
            ' fields already hold, which starts as Nothing.
            If iter.Count > 0 Then
                With iter
                    .MoveNext()
                    ' The first child is taken as the user name without checking its element name.
                    ' This works because SalvaFile always writes Utente first.
                    .Current.MoveToFirstChild()
                    m_UserName = .Current.Value
                    While .Current.MoveToNext()
                        nomenodo = .Current.Name
                        Select Case nomenodo
                            Case "Utente"
                                m_UserName = .Current.Value
                            Case "Dominio"
                                m_Domain = .Current.Value
                            Case "NomeServer"
                                m_NomeServer = .Current.Value
                            Case "NumeroPorta"
                                m_NumeroPorta = .Current.Value
                        End Select
                    End While
                End With
            End If
            txtUtente.Text = m_UserName
            txtDominio.Text = m_Domain
            txtServer.Text = m_NomeServer
            txtPorta.Text = m_NumeroPorta
        Else
            btnRipristina.Visible = False
        End If 'file parametri presente

        ' When a user name was loaded, only the password still has to be typed. The loop looks in
        ' Panel2 for the control named txtPassWord to make it active.
        If m_bDaUtility = False Then
            If Me.txtUtente.Text <> "" Then
                Dim j As Integer
                For j = 0 To (Panel2.Controls.Count - 1)
                    Try
                        If Panel2.Controls(j).Name Is "txtPassWord" Then
                            ActiveControl = Panel2.Controls(j)
                            Exit For

                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        End If
        ' Blocks until the form closes through OK, restore or back. The exit button ends the
        ' process instead.
        ShowDialog()
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Fine metodo")
    End Function
    ''' <summary>
    ''' Uses And, not AndAlso, so all four boxes are tested. It fails only when every box is empty.
    ''' For example, a port of 8080 with the other three boxes blank still passes.
    ''' </summary>
    Private Function ImpostaOk() As Boolean
        Dim bOk As Boolean = True
        If Me.txtUtente.Text = "" And Me.txtDominio.Text = "" And _
                Me.txtServer.Text = "" And Me.txtPorta.Text = "" Then

            bOk = False
        End If
        If bOk = False Then MsgBox("Almeno un campo deve essere valorizzato", MsgBoxStyle.Information)
        Return bOk
    End Function

    ''' <summary>
    ''' Meaningful only after Display returns. It is True only when SalvaFile succeeded.
    ''' </summary>
    Public ReadOnly Property Continua() As Boolean
        Get
            Return m_bContinua
        End Get
    End Property
    Public ReadOnly Property Password() As String
        Get
            Return m_Password
        End Get
    End Property
    ''' <summary>
    ''' Builds a new document each time, so the file is fully overwritten with the current four
    ''' fields. The password is never included.
    ''' </summary>
    Private Function SalvaFile() As Boolean

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo"))

        Dim bOk As Boolean = False
        Try
            ' DATI UTENTE
            Dim ndCollegamento As Xml.XmlNode
            Dim elXml As New Xml.XmlDocument

            With elXml
                ' The declaration names ISO-8859-1 as the file's encoding.
                .InsertAfter(.CreateXmlDeclaration("1.0", "ISO-8859-1", ""), Nothing)
            End With
            ndCollegamento = elXml.CreateNode(XmlNodeType.Element, "Connessione", "")
            With ndCollegamento
                ' InsertBefore with Nothing as the reference appends the new node. The children
                ' therefore end up in the order Utente, Dominio, NomeServer, NumeroPorta, and each
                ' gets its value as a text node.
                .InsertBefore(elXml.CreateNode(XmlNodeType.Element, "Utente", ""), Nothing).InsertBefore _
                                   (elXml.CreateTextNode(m_UserName), Nothing)
                .InsertBefore(elXml.CreateNode(XmlNodeType.Element, "Dominio", ""), Nothing).InsertBefore _
                                   (elXml.CreateTextNode(m_Domain), Nothing)
                .InsertBefore(elXml.CreateNode(XmlNodeType.Element, "NomeServer", ""), Nothing).InsertBefore _
                                   (elXml.CreateTextNode(m_NomeServer), Nothing)
                .InsertBefore(elXml.CreateNode(XmlNodeType.Element, "NumeroPorta", ""), Nothing).InsertBefore _
                                   (elXml.CreateTextNode(m_NumeroPorta), Nothing)
            End With
            With elXml
                .AppendChild(ndCollegamento)
            End With
            elXml.Save(m_nomeFileConn)
            bOk = True
        Catch e As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, e)
            ' The fields are cleared before the error is raised again, so anything that reads
            ' Password after a failed save gets an empty string.
            m_UserName = ""
            m_Domain = ""
            m_NomeServer = ""
            m_NumeroPorta = ""
            m_Password = ""
            bOk = False
            ' This raises the error again with the source prefixed, so btnOK_Click stops before
            ' Close. The dialog stays open and Continua stays False.
            Err.Raise(Err.Number, "GestConn:SalvaFile-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Fine metodo")

        Return bOk

    End Function
    Private Sub btnEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsci.Click
        End
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, String.Format("Inizio metodo"))

        Dim bOK As Boolean = True
        ' A password is asked for only outside utility mode. In utility mode the only check is
        ' that at least one connection field is filled.
        If Not m_bDaUtility Then
            ' se utente non vuoto e pwd vuota allarme e non esce
            ' se utente vuoto e pwd non vuota allarme e non esce
            If Me.txtUtente.Text <> "" AndAlso Me.txtPassWord.Text = "" Then
                MsgBox("Password non valorizzata")
                bOK = False
            End If
            If bOK Then
                If Me.txtUtente.Text = "" AndAlso Me.txtPassWord.Text <> "" Then
                    MsgBox("Utente non valorizzato")
                    bOK = False
                End If
            End If
        Else
            bOK = ImpostaOk()
        End If
        If bOK Then
            ' Values are copied to the fields before SalvaFile, because it writes from the fields
            ' and not from the text boxes.
            m_UserName = Me.txtUtente.Text
            m_Domain = txtDominio.Text
            m_NomeServer = txtServer.Text
            m_NumeroPorta = Me.txtPorta.Text
            m_Password = Me.txtPassWord.Text
            m_bContinua = SalvaFile()
            ' Closing the form ends the ShowDialog call in Display.
            Close()
        End If
        PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "Fine metodo")

    End Sub
    ''' <summary>
    ''' Deleting the file means the next Display opens with empty boxes and no restore button.
    ''' Continua stays False, so the caller does not go on.
    ''' </summary>
    Private Sub btnRipristina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRipristina.Click
        If IO.File.Exists(m_nomeFileConn) Then
            IO.File.Delete(m_nomeFileConn)
        End If
        m_bContinua = False
        Me.Close()
    End Sub

    Private Sub GestConn_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If m_Height = 0 Then m_Height = Me.Height
        If m_Width = 0 Then m_Width = Me.Width
    End Sub

    ''' <summary>
    ''' Closes without saving. Any fields already loaded from the file stay as they were.
    ''' </summary>
    Private Sub btnTorna_Click(sender As Object, e As EventArgs) Handles btnTorna.Click
        m_bContinua = False
        Close()
    End Sub

    Private Sub GestConn_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

End Class
