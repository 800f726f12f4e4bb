' Shows a warning dialog that lists the positions whose contribution data could not be fetched,
' and records whether the user chose to continue. Display writes the warning text, loads the list
' from the named file through CaricaListeDenLav, then reopens the form modally. The caller reads
' ContinuaElaborazione after Display returns. If loading fails, the list and warning are replaced
' by an error panel whose visible button closes the form without setting the flag.
Namespace DisplayErrori
Public Class AzSenzaCC
    ''' <summary>
    ''' Only btnContinua sets this to True. Any other way of closing, including a missing file or a
    ''' load error, leaves it False.
    ''' </summary>
    Private m_bContinua As Boolean = False

    Public Sub Display(ByVal NomeFile As String)
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        ' The form is shown while the wait cursor is up and is hidden again before ShowDialog,
        ' because ShowDialog will not open a form that is already visible.
        Me.Show()
        TextBox1.Text = vbCrLf + " ATTENZIONE!  " + vbCrLf + vbCrLf
        TextBox1.Text += "Per le Posizioni elencate NON si è potuto procedere al prelievo " & _
                         " delle caratteristiche " + vbCrLf
        TextBox1.Text += "contributive dagli archivi centrali dell'LANDERIO." + vbCrLf
        TextBox1.Text += "E' possibile terminare l'elaborazione o continuare con il " & _
                         " controllo delle altre aziende." + vbCrLf
        TextBox1.Text += "L'esito dei controlli sarà in ogni caso negativo e quindi " & _
                         " non verrà generato il file da inviare all'LANDERIO." + vbCrLf

        Try
            If System.IO.File.Exists(NomeFile) Then

                ' Errors while loading are re-raised, so they reach the Catch below instead of
                ' opening the list.
                CaricaListeDenLav(NomeFile)

                TextBox1.Visible = True
                List.Visible = True
                btnEsc.Visible = True

                Me.Hide()
                System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                Me.ShowDialog()

            Else
                MsgBox("File " + NomeFile + " non trovato")
                ' No dialog opens on this path, so the caller gets False from
                ' ContinuaElaborazione.
                Me.Dispose()
            End If

        Catch ex As Exception
            Me.Hide()
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

            pnlFineElab.Visible = True
            lblMsgErr.Text = Err.Description
            btnEsc.Visible = False
            btnESC1.Visible = True
            btnContinua.Visible = False
            TextBox1.Visible = False

            Me.ShowDialog()
        End Try

    End Sub

    Private Function CaricaListeDenLav(ByVal NomeFile As String) As Boolean
        List.Visible = False

        Try
            List.Items.Clear()
            ' Each row gives the item text from column 0 and two subitems from columns 1 and 2, so
            ' the first table must have at least three columns.
            Dim dsDati As DataSet = CType(ExtServices.CarContr.CarContrBase.Create.GetDataSetNodiAssenti(NomeFile), DataSet)

            Dim tblDati As DataTable = dsDati.Tables(0)

            For Each aRow As DataRow In tblDati.Rows
                Dim LstItem As New System.Windows.Forms.ListViewItem(CType(aRow.Item(0), String), 0)
                LstItem.SubItems.Add(aRow.Item(1))
                LstItem.SubItems.Add(aRow.Item(2))
                List.Items.AddRange(New System.Windows.Forms.ListViewItem() _
                            {LstItem})
            Next

            UIControlsHelper.ResizeColumns(List)

            List.Visible = True
            List.Refresh()
        Catch ex As Exception
            ' Re-raises with the same number and message, so the handler in Display can show the
            ' message in lblMsgErr.
            Err.Raise(Err.Number, , Err.Description)
        End Try
    End Function

    Public ReadOnly Property ContinuaElaborazione() As Boolean
        Get
            Return m_bContinua
        End Get
    End Property


    Private Sub btnEsc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        m_bContinua = False
        Me.Close()
    End Sub

    Private Sub btnContinua_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContinua.Click
        m_bContinua = True
        Me.Close()
    End Sub

    Private Sub btnESC1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnESC1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Under Mono, ShowDialog disables a form whose window the Show in Display already made, so its
    ''' buttons would not answer: the modal window is enabled again as it appears.
    ''' </summary>
    Private Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible And Me.Modal Then Me.Enabled = True
    End Sub
End Class
End Namespace
