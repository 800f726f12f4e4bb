Namespace DisplayErrori
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErroriListaPosPA
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ErroriListaPosPA))
        Me.List = New System.Windows.Forms.ListView
        Me.CFAzienda_DICH = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.PRGAZIENDA_DICH = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.CFEnte_APP = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.PRGEnte_APP = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Competenza = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Data_Inizio_Fine = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Descrizione = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.btnEsc = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.btnContinua = New System.Windows.Forms.Button
        Me.pnlFineElab = New System.Windows.Forms.Panel
        Me.lblMsgErr = New System.Windows.Forms.Label
        Me.btnESC1 = New System.Windows.Forms.Button
        Me.pnlFineElab.SuspendLayout()
        Me.SuspendLayout()
        '
        'List
        '
        Me.List.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.List.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.List.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CFAzienda_DICH, Me.PRGAZIENDA_DICH, Me.CFEnte_APP, Me.PRGEnte_APP, Me.Competenza, Me.Data_Inizio_Fine, Me.Descrizione})
        Me.List.GridLines = True
        Me.List.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.List.Location = New System.Drawing.Point(12, 121)
        Me.List.MultiSelect = False
        Me.List.Name = "List"
        Me.List.Size = New System.Drawing.Size(681, 243)
        Me.List.TabIndex = 0
        Me.List.UseCompatibleStateImageBehavior = False
        Me.List.View = System.Windows.Forms.View.Details
        '
        'CFAzienda_DICH
        '
        Me.CFAzienda_DICH.Text = "CF DICH"
        Me.CFAzienda_DICH.Width = 100
        '
        'PRGAZIENDA_DICH
        '
        Me.PRGAZIENDA_DICH.Text = "PRG DICH"
        Me.PRGAZIENDA_DICH.Width = 117
        '
        'CFEnte_APP
        '
        Me.CFEnte_APP.Text = "CF APP"
        '
        'PRGEnte_APP
        '
        Me.PRGEnte_APP.Text = "PRG APP"
        '
        'Competenza
        '
        Me.Competenza.Text = "Competenza"
        Me.Competenza.Width = 63
        '
        'Data_Inizio_Fine
        '
        Me.Data_Inizio_Fine.Text = "Inizio - Fine"
        '
        'Descrizione
        '
        Me.Descrizione.Text = "Descrizione"
        Me.Descrizione.Width = 261
        '
        'btnEsc
        '
        Me.btnEsc.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnEsc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEsc.Location = New System.Drawing.Point(166, 401)
        Me.btnEsc.Name = "btnEsc"
        Me.btnEsc.Size = New System.Drawing.Size(180, 23)
        Me.btnEsc.TabIndex = 42
        Me.btnEsc.Text = "Termina l'elaborazione"
        Me.btnEsc.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.Maroon
        Me.TextBox1.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBox1.Location = New System.Drawing.Point(12, 3)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(681, 112)
        Me.TextBox1.TabIndex = 43
        Me.TextBox1.TabStop = False
        '
        'btnContinua
        '
        Me.btnContinua.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnContinua.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinua.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnContinua.Location = New System.Drawing.Point(353, 401)
        Me.btnContinua.Name = "btnContinua"
        Me.btnContinua.Size = New System.Drawing.Size(180, 23)
        Me.btnContinua.TabIndex = 44
        Me.btnContinua.Text = "Continua l'elaborazione"
        Me.btnContinua.UseVisualStyleBackColor = False
        '
        'pnlFineElab
        '
        Me.pnlFineElab.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.pnlFineElab.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFineElab.Controls.Add(Me.lblMsgErr)
        Me.pnlFineElab.Location = New System.Drawing.Point(55, 198)
        Me.pnlFineElab.Name = "pnlFineElab"
        Me.pnlFineElab.Size = New System.Drawing.Size(595, 57)
        Me.pnlFineElab.TabIndex = 69
        Me.pnlFineElab.Visible = False
        '
        'lblMsgErr
        '
        Me.lblMsgErr.BackColor = System.Drawing.Color.White
        Me.lblMsgErr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsgErr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsgErr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblMsgErr.Location = New System.Drawing.Point(3, 7)
        Me.lblMsgErr.Name = "lblMsgErr"
        Me.lblMsgErr.Size = New System.Drawing.Size(587, 41)
        Me.lblMsgErr.TabIndex = 1
        Me.lblMsgErr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnESC1
        '
        Me.btnESC1.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnESC1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnESC1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnESC1.Location = New System.Drawing.Point(257, 370)
        Me.btnESC1.Name = "btnESC1"
        Me.btnESC1.Size = New System.Drawing.Size(180, 23)
        Me.btnESC1.TabIndex = 70
        Me.btnESC1.Text = "Uscita"
        Me.btnESC1.UseVisualStyleBackColor = False
        Me.btnESC1.Visible = False
        '
        'ErroriListaPosPA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(705, 452)
        Me.Controls.Add(Me.btnESC1)
        Me.Controls.Add(Me.pnlFineElab)
        Me.Controls.Add(Me.btnContinua)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnEsc)
        Me.Controls.Add(Me.List)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ErroriListaPosPA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "INPS - UniEMens Individuale - Lista errori ListaPosPA"
        Me.pnlFineElab.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents List As System.Windows.Forms.ListView
    Friend WithEvents Competenza As System.Windows.Forms.ColumnHeader
    Friend WithEvents PRGAZIENDA_DICH As System.Windows.Forms.ColumnHeader
    Friend WithEvents CFAzienda_DICH As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnEsc As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btnContinua As System.Windows.Forms.Button
    Friend WithEvents pnlFineElab As System.Windows.Forms.Panel
    Friend WithEvents lblMsgErr As System.Windows.Forms.Label
    Friend WithEvents btnESC1 As System.Windows.Forms.Button

    Friend WithEvents Descrizione As System.Windows.Forms.ColumnHeader
    Friend WithEvents CFEnte_APP As System.Windows.Forms.ColumnHeader
    Friend WithEvents PRGEnte_APP As System.Windows.Forms.ColumnHeader
    Friend WithEvents Data_Inizio_Fine As System.Windows.Forms.ColumnHeader
End Class
End Namespace
