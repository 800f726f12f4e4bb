Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogGravita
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogGravita))
        Me.lblMsg = New System.Windows.Forms.Label
        Me.wbLog = New AxSHDocVw.AxWebBrowser
        Me.picTesta = New System.Windows.Forms.PictureBox
        Me.pnlBTN = New System.Windows.Forms.Panel
        Me.btnTorna = New System.Windows.Forms.Button
        Me.btnEsc = New System.Windows.Forms.Button
        CType(Me.wbLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTesta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBTN.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblMsg.Location = New System.Drawing.Point(8, 48)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(723, 22)
        Me.lblMsg.TabIndex = 70
        Me.lblMsg.Text = "Attenzione: prima di proseguire con l'elaborazione del file  verificare le seguent" & _
            "i segnalazioni. "
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'wbLog
        '
        Me.wbLog.Enabled = True
        Me.wbLog.Location = New System.Drawing.Point(6, 56)
        Me.wbLog.OcxState = CType(resources.GetObject("wbLog.OcxState"), System.Windows.Forms.AxHost.State)
        Me.wbLog.Size = New System.Drawing.Size(774, 443)
        Me.wbLog.TabIndex = 68
        '
        'picTesta
        '
        Me.picTesta.Image = CType(resources.GetObject("picTesta.Image"), System.Drawing.Image)
        Me.picTesta.Location = New System.Drawing.Point(147, 3)
        Me.picTesta.Margin = New System.Windows.Forms.Padding(0)
        Me.picTesta.Name = "picTesta"
        Me.picTesta.Size = New System.Drawing.Size(492, 51)
        Me.picTesta.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTesta.TabIndex = 71
        Me.picTesta.TabStop = False
        '
        'pnlBTN
        '
        Me.pnlBTN.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pnlBTN.Controls.Add(Me.btnTorna)
        Me.pnlBTN.Controls.Add(Me.btnEsc)
        Me.pnlBTN.Location = New System.Drawing.Point(329, 500)
        Me.pnlBTN.Name = "pnlBTN"
        Me.pnlBTN.Size = New System.Drawing.Size(157, 34)
        Me.pnlBTN.TabIndex = 72
        '
        'btnTorna
        '
        Me.btnTorna.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnTorna.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnTorna.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTorna.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnTorna.Location = New System.Drawing.Point(88, 5)
        Me.btnTorna.Name = "btnTorna"
        Me.btnTorna.Size = New System.Drawing.Size(64, 25)
        Me.btnTorna.TabIndex = 28
        Me.btnTorna.Text = "Ritorno"
        Me.btnTorna.UseVisualStyleBackColor = False
        '
        'btnEsc
        '
        Me.btnEsc.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnEsc.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnEsc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEsc.Location = New System.Drawing.Point(4, 5)
        Me.btnEsc.Name = "btnEsc"
        Me.btnEsc.Size = New System.Drawing.Size(64, 25)
        Me.btnEsc.TabIndex = 27
        Me.btnEsc.Text = "Uscita"
        Me.btnEsc.UseVisualStyleBackColor = False
        '
        'LogGravita
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(4, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(792, 533)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.pnlBTN)
        Me.Controls.Add(Me.wbLog)
        Me.Controls.Add(Me.picTesta)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LogGravita"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "INPS - UniEMens Individuale    Segnalazione possibili errori"
        CType(Me.wbLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTesta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBTN.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents wbLog As AxSHDocVw.AxWebBrowser
    Friend WithEvents picTesta As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBTN As System.Windows.Forms.Panel
    Friend WithEvents btnTorna As System.Windows.Forms.Button
    Friend WithEvents btnEsc As System.Windows.Forms.Button
End Class
