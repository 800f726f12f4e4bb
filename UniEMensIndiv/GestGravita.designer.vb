<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GestGravita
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GestGravita))
        Me.lblQuanti = New System.Windows.Forms.Label
        Me.lblMsg = New System.Windows.Forms.Label
        Me.wbLog = New AxSHDocVw.AxWebBrowser
        Me.picTesta = New System.Windows.Forms.PictureBox
        Me.pnlBTN = New System.Windows.Forms.Panel
        Me.btnEsc = New System.Windows.Forms.Button
        Me.btnContinua = New System.Windows.Forms.Button
        Me.btnAnnulla = New System.Windows.Forms.Button
        CType(Me.wbLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTesta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBTN.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblQuanti
        '
        Me.lblQuanti.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblQuanti.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.lblQuanti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQuanti.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuanti.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblQuanti.Location = New System.Drawing.Point(8, 74)
        Me.lblQuanti.Name = "lblQuanti"
        Me.lblQuanti.Size = New System.Drawing.Size(790, 31)
        Me.lblQuanti.TabIndex = 71
        Me.lblQuanti.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMsg
        '
        Me.lblMsg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblMsg.Location = New System.Drawing.Point(5, 42)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(790, 32)
        Me.lblMsg.TabIndex = 69
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'wbLog
        '
        Me.wbLog.Enabled = True
        Me.wbLog.Location = New System.Drawing.Point(6, 90)
        Me.wbLog.OcxState = CType(resources.GetObject("wbLog.OcxState"), System.Windows.Forms.AxHost.State)
        Me.wbLog.Size = New System.Drawing.Size(973, 600)
        Me.wbLog.TabIndex = 65
        '
        'picTesta
        '
        Me.picTesta.Image = CType(resources.GetObject("picTesta.Image"), System.Drawing.Image)
        Me.picTesta.Location = New System.Drawing.Point(233, 2)
        Me.picTesta.Margin = New System.Windows.Forms.Padding(0)
        Me.picTesta.Name = "picTesta"
        Me.picTesta.Size = New System.Drawing.Size(492, 51)
        Me.picTesta.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTesta.TabIndex = 74
        Me.picTesta.TabStop = False
        '
        'pnlBTN
        '
        Me.pnlBTN.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pnlBTN.Controls.Add(Me.btnEsc)
        Me.pnlBTN.Controls.Add(Me.btnContinua)
        Me.pnlBTN.Controls.Add(Me.btnAnnulla)
        Me.pnlBTN.Location = New System.Drawing.Point(176, 498)
        Me.pnlBTN.Name = "pnlBTN"
        Me.pnlBTN.Size = New System.Drawing.Size(426, 34)
        Me.pnlBTN.TabIndex = 75
        '
        'btnEsc
        '
        Me.btnEsc.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnEsc.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnEsc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEsc.Location = New System.Drawing.Point(3, 6)
        Me.btnEsc.Name = "btnEsc"
        Me.btnEsc.Size = New System.Drawing.Size(75, 25)
        Me.btnEsc.TabIndex = 76
        Me.btnEsc.Text = "Uscita"
        Me.btnEsc.UseVisualStyleBackColor = False
        '
        'btnContinua
        '
        Me.btnContinua.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnContinua.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnContinua.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinua.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.btnContinua.Location = New System.Drawing.Point(265, 6)
        Me.btnContinua.Name = "btnContinua"
        Me.btnContinua.Size = New System.Drawing.Size(158, 25)
        Me.btnContinua.TabIndex = 75
        Me.btnContinua.Text = "Forza "
        Me.btnContinua.UseVisualStyleBackColor = False
        '
        'btnAnnulla
        '
        Me.btnAnnulla.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnAnnulla.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnAnnulla.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnnulla.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAnnulla.Location = New System.Drawing.Point(90, 6)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(165, 25)
        Me.btnAnnulla.TabIndex = 74
        Me.btnAnnulla.Text = "Annulla elaborazione"
        Me.btnAnnulla.UseVisualStyleBackColor = False
        '
        'GestGravita
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(4, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(821, 533)
        Me.Controls.Add(Me.lblQuanti)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.pnlBTN)
        Me.Controls.Add(Me.wbLog)
        Me.Controls.Add(Me.picTesta)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GestGravita"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LANDERIO - UniEMens Individuale    Segnalazione possibili errori"
        CType(Me.wbLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTesta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBTN.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblQuanti As System.Windows.Forms.Label
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents wbLog As AxSHDocVw.AxWebBrowser
    Friend WithEvents picTesta As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBTN As System.Windows.Forms.Panel
    Friend WithEvents btnEsc As System.Windows.Forms.Button
    Friend WithEvents btnContinua As System.Windows.Forms.Button
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
End Class
