''' <summary>
''' Warns that some contribution positions in an XML file have no contribution characteristics,
''' lists them, and asks whether to stop or continue. Display writes the warning, fills the list
''' through CaricaListeDenLav and then shows the form modally, while any loading failure switches to
''' the error panel instead. Only btnContinua sets m_bContinua to True, and ContinuaElaborazione
''' exposes it after the dialog closes.
''' </summary>
Public Class AzSenzaCC

    ''''''''''''''''''''''''''''''''''''''''
    ' Visualizza la lista delle aziende/
    ' posizioni (denunce) prive di caratteristiche
    ' contributive
    '''''''''''''''''''''''''''''''''''''''''

    Public Sub Display(ByVal NomeFile As String)
        Cursor.Current = Cursors.WaitCursor
        Me.Show()
        Me.TextBox1.Text = vbCrLf & " ATTENZIONE!  " & vbCrLf & vbCrLf
        TextBox1.Text = TextBox1.Text & "Per le Posizioni elencate NON si è potuto procedere al prelievo  delle caratteristiche " & vbCrLf
        Me.TextBox1.Text = TextBox1.Text & "contributive dagli archivi centrali dell'INPS." & vbCrLf
        Me.TextBox1.Text = TextBox1.Text & "E' possibile terminare l'elaborazione o continuare con il  controllo delle altre aziende." & vbCrLf
        Me.TextBox1.Text = TextBox1.Text & "L'esito dei controlli sarà in ogni caso negativo e quindi  non verrà generato il file da inviare all'INPS." & vbCrLf
        Try
            If IO.File.Exists(NomeFile) = True Then

                CaricaListeDenLav(NomeFile)
                Me.TextBox1.Visible = True
                Me.List.Visible = True
                Me.btnEsc.Visible = True

                ' The form was made visible above, and ShowDialog cannot be called on a visible
                ' form, so it is hidden first.
                Me.Hide()
                Cursor.Current = Cursors.Default
                ShowDialog()
            Else
                MsgBox("File " & NomeFile & " non trovato")
                Me.Dispose()
            End If
        Catch ex As Exception
            Me.Hide()
            Cursor.Current = Cursors.Default

            ' In the error view only the message panel and btnESC1 stay usable, so neither the
            ' list nor the continue option is offered.
            pnlFineElab.Visible = True
            lblMsgErr.Text = Err.Description
            btnEsc.Visible = False
            btnESC1.Visible = True
            btnContinua.Visible = False
            TextBox1.Visible = False
            ShowDialog()
        End Try
    End Sub

    ''''''''''''''''''''''''''''''''''''
    ' Popola la lista delle denunce 
    ' individuali
    ''''''''''''''''''''''''''''''''''
    Private Function CaricaListeDenLav(ByVal NomeFile As String) As Boolean
        List.Visible = False
        Dim xdoc As XPath.XPathDocument
        Dim xsel As XPath.XPathExpression
        Dim MatrAzienda, Anno, nome, Mese As String
        Dim navigator As XPath.XPathNavigator
        Dim nodeIterator As XPath.XPathNodeIterator
        Dim i As Integer

        Try
            'Tolgo tutte le voci vecchie
            If List.Items.Count > 0 Then
                ' Each pass removes the current first item, so Count passes empty the list even
                ' though the indexes shift after every removal.
                For i = 0 To List.Items.Count - 1
                    List.Items(0).Remove()
                Next
            End If

            ''''''''''''''''''''''''''''''''''''''''
            ' Estrae le matricole inerenti le
            ' denuncie individuali
            '''''''''''''''''''''''''''''''''''''''
            xdoc = New XPath.XPathDocument(NomeFile)
            navigator = xdoc.CreateNavigator
            ' Selects the Matricola of each PosContributiva under an Azienda that lacks a
            ' CaratteristicheContributive/CSC child.
            xsel = navigator.Compile("*//Azienda/PosContributiva[not(CaratteristicheContributive/CSC)]/Matricola")

            ''''''''''''''''''''''''''''''''''
            ' Carica in lista le matricole e
            ' le denunce mensili
            ''''''''''''''''''''''''''''''''''
            nodeIterator = navigator.Select(xsel)

            While nodeIterator.MoveNext()
                MatrAzienda = nodeIterator.Current.ToString
                ' AnnoMeseDenuncia is read from the Azienda two levels up; if it is missing,
                ' SelectSingleNode returns Nothing, ToString throws, and the error reaches
                ' Display's handler.
                Anno = nodeIterator.Current.SelectSingleNode("../../AnnoMeseDenuncia").ToString
                If MatrAzienda <> "" And Anno <> "" Then
                    Dim nodeI As New ListViewItem(MatrAzienda, 0)
                    'Carico la lista sequenzialmente in ordine di matricola/anno/mese
                    nome = Mid(Anno, 1, 4)
                    ' For a value shaped YYYY-MM, characters 1-4 are the year and characters 6-7
                    ' the month, skipping the separator. Each row shows the matricola, then the
                    ' month, then the year.
                    Mese = Mid(Anno, 6, 2)
                    nodeI.SubItems.Add(Mese)
                    nodeI.SubItems.Add(nome)
                    List.Items.AddRange(New ListViewItem() {nodeI})
                End If
            End While
            List.Visible = True
            List.Refresh()
        Catch ex As Exception
            ' Raises the error again with the same number and text, so Display shows it in
            ' lblMsgErr.
            Err.Raise(Err.Number, , Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Stays False unless btnContinua is clicked. The field remains readable after Dispose.
    ''' </summary>
    Private m_bContinua As Boolean = False
    Public ReadOnly Property ContinuaElaborazione() As Boolean
        Get
            Return m_bContinua
        End Get
    End Property

    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        m_bContinua = False
        ' Disposing the form also ends the modal ShowDialog started in Display.
        Me.Dispose()
    End Sub

    Private Sub btnContinua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinua.Click
        m_bContinua = True
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Leaves m_bContinua untouched, so the result stays False unless it was set earlier.
    ''' </summary>
    Private Sub btnESC1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnESC1.Click
        Me.Dispose()
    End Sub
End Class
