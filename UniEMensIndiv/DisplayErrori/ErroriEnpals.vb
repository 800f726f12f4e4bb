' Shows a dialog that lists positions whose reports failed a transmissibility check, read from a
' data file, and records whether the user chose to go on. Display shows the form, writes the
' warning, fills the list through CaricaErrori, then hides the form and reopens it modally. Once
' the dialog closes, callers read ContinuaElaborazione. A load failure swaps in an end panel with
' a single close button and leaves the flag False.
Option Explicit On 

Namespace DisplayErrori
Public Class ErroriEnpals

    Public Sub Display(ByVal NomeFile As String)

        Cursor.Current = Cursors.WaitCursor

        Me.Show()

        TextBox1.Text = vbCrLf + " ATTENZIONE!  " + vbCrLf + vbCrLf

        TextBox1.Text += "Per le Posizioni elencate di seguito, relative ad enti esposti nella sezione PosizioniSportSpet," + vbCrLf
        TextBox1.Text += "la verifica di trasmissibilità delle relative denunce ha dato esito negativo." + vbCrLf
        TextBox1.Text += "E’ possibile terminare l’elaborazione o continuare con i controlli." + vbCrLf
        TextBox1.Text += "L’esito sarà in ogni caso negativo e quindi non verrà generato il file da trasmettere." + vbCrLf

        Try
            ' A missing file only gives a message and disposes the form without a modal step, so
            ' ContinuaElaborazione stays False.
            If System.IO.File.Exists(NomeFile) Then

                CaricaErrori(NomeFile)

                TextBox1.Visible = True
                List.Visible = True
                btnEsc.Visible = True

                ' ShowDialog cannot open a form that is already visible, so the form shown at the
                ' start is hidden first.
                Me.Hide()

                Cursor.Current = Cursors.Default
                Me.ShowDialog()

            Else

                MsgBox("File " + NomeFile + " non trovato")

                Me.Dispose()

            End If

        Catch ex As Exception

            Me.Hide()

            Cursor.Current = Cursors.Default

            pnlFineElab.Visible = True
            ' Err.Description carries the caught exception's message, including one re-raised by
            ' CaricaErrori.
            lblMsgErr.Text = Err.Description

            btnEsc.Visible = False
            btnESC1.Visible = True
            btnContinua.Visible = False
            TextBox1.Visible = False

            Me.ShowDialog()

        End Try

    End Sub

    ''' <summary>
    ''' Adds one item per row of the dataset's first table: column 0 as the text with image 0, and
    ''' columns 1 and 2 as subitems. The list stays hidden until filling succeeds, and the result is
    ''' never assigned.
    ''' </summary>
    Private Function CaricaErrori(ByVal NomeFile As String) As Boolean

        List.Visible = False

        Try

            List.Items.Clear()

            Dim Data As DataSet
            Data = ExtServices.CarContrExEnpals.CarContrExEnpalsBase.Create().GetDataSet(NomeFile)
            Dim key As DataTable
            key = Data.Tables(0)

            Dim r As DataRow
            For Each r In key.Rows

                Dim lwi As New ListViewItem(CStr(r(0)), 0)

                lwi.SubItems.Add(r(1))
                lwi.SubItems.Add(r(2))

                List.Items.AddRange(New ListViewItem() {lwi})

            Next

            UIControlsHelper.ResizeColumns(List)
            List.Visible = True
            List.Refresh()

        Catch ex As Exception

            ' Re-raising keeps the number and description, so Display's handler shows the original
            ' message.
            Err.Raise(Err.Number, , Err.Description)

        End Try

    End Function

    Private m_bContinua As Boolean = False
    Public ReadOnly Property ContinuaElaborazione() As Boolean
        Get
            Return m_bContinua
        End Get
    End Property

    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        ' The flag is set before closing so the caller can read it once ShowDialog returns.
        m_bContinua = False
        Me.Close()
    End Sub

    Private Sub btnContinua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinua.Click
        m_bContinua = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' This button appears only in the error view and leaves the flag unchanged.
    ''' </summary>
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
