<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Log
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Log))
        Me.wbLog = New AxSHDocVw.AxWebBrowser
        Me.picTesta = New System.Windows.Forms.PictureBox
        Me.pnlBTN = New System.Windows.Forms.Panel
        Me.btnTorna = New System.Windows.Forms.Button()
        Me.btnEsc = New System.Windows.Forms.Button()
        Me.btnSalvaXMLVecchioFormato = New System.Windows.Forms.Button()
        CType(Me.wbLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTesta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBTN.SuspendLayout()
        Me.SuspendLayout()
        '
        'wbLog
        '
        Me.wbLog.Enabled = True
        Me.wbLog.Location = New System.Drawing.Point(6, 55)
        Me.wbLog.OcxState = CType(resources.GetObject("wbLog.OcxState"), System.Windows.Forms.AxHost.State)
        Me.wbLog.Size = New System.Drawing.Size(774, 439)
        Me.wbLog.TabIndex = 1
        '
        'picTesta
        '
        Me.picTesta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picTesta.Image = CType(resources.GetObject("picTesta.Image"), System.Drawing.Image)
        Me.picTesta.Location = New System.Drawing.Point(190, 5)
        Me.picTesta.Margin = New System.Windows.Forms.Padding(0)
        Me.picTesta.Name = "picTesta"
        Me.picTesta.Size = New System.Drawing.Size(492, 51)
        Me.picTesta.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picTesta.TabIndex = 27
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
        Me.pnlBTN.TabIndex = 28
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
        'btnSalvaXMLVecchioFormato
        '
        Me.btnSalvaXMLVecchioFormato.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalvaXMLVecchioFormato.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnSalvaXMLVecchioFormato.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalvaXMLVecchioFormato.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSalvaXMLVecchioFormato.Location = New System.Drawing.Point(660, 505)
        Me.btnSalvaXMLVecchioFormato.Name = "btnSalvaXMLVecchioFormato"
        Me.btnSalvaXMLVecchioFormato.Size = New System.Drawing.Size(120, 25)
        Me.btnSalvaXMLVecchioFormato.TabIndex = 29
        Me.btnSalvaXMLVecchioFormato.Text = "Salva XML..."
        Me.btnSalvaXMLVecchioFormato.UseVisualStyleBackColor = False
        Me.btnSalvaXMLVecchioFormato.Visible = False
        '
        'Log
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(4, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(792, 533)
        Me.Controls.Add(Me.btnSalvaXMLVecchioFormato)
        Me.Controls.Add(Me.pnlBTN)
        Me.Controls.Add(Me.picTesta)
        Me.Controls.Add(Me.wbLog)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Log"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LANDERIO - UniEMens Individuale"
        CType(Me.wbLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTesta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBTN.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents wbLog As AxSHDocVw.AxWebBrowser
    Friend WithEvents picTesta As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBTN As System.Windows.Forms.Panel
    Friend WithEvents btnTorna As System.Windows.Forms.Button
    Friend WithEvents btnEsc As System.Windows.Forms.Button
    Friend WithEvents btnSalvaXMLVecchioFormato As System.Windows.Forms.Button
End Class
