<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CCViewerSelector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CCViewerSelector))
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.picPosDMAG = New System.Windows.Forms.PictureBox
        Me.btnPosDMAG = New System.Windows.Forms.Button
        Me.picPosSportSpett = New System.Windows.Forms.PictureBox
        Me.btnPosSportSpett = New System.Windows.Forms.Button
        Me.picPosContributiva = New System.Windows.Forms.PictureBox
        Me.btnPosContributiva = New System.Windows.Forms.Button
        Me.txtMsg = New System.Windows.Forms.TextBox
        Me.btnEsci = New System.Windows.Forms.Button
        Me.btnTorna = New System.Windows.Forms.Button
        Me.picPosPA = New System.Windows.Forms.PictureBox
        Me.btnPosPA = New System.Windows.Forms.Button
        Me.Panel2.SuspendLayout()
        CType(Me.picPosDMAG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPosSportSpett, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPosContributiva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPosPA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.picPosPA)
        Me.Panel2.Controls.Add(Me.btnPosPA)
        Me.Panel2.Controls.Add(Me.picPosDMAG)
        Me.Panel2.Controls.Add(Me.btnPosDMAG)
        Me.Panel2.Controls.Add(Me.picPosSportSpett)
        Me.Panel2.Controls.Add(Me.btnPosSportSpett)
        Me.Panel2.Controls.Add(Me.picPosContributiva)
        Me.Panel2.Controls.Add(Me.btnPosContributiva)
        Me.Panel2.Controls.Add(Me.txtMsg)
        Me.Panel2.Location = New System.Drawing.Point(12, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(362, 185)
        Me.Panel2.TabIndex = 69
        '
        'picPosDMAG
        '
        Me.picPosDMAG.Image = My.Resources.Resources.ko
        Me.picPosDMAG.Location = New System.Drawing.Point(19, 148)
        Me.picPosDMAG.Name = "picPosDMAG"
        Me.picPosDMAG.Size = New System.Drawing.Size(16, 16)
        Me.picPosDMAG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPosDMAG.TabIndex = 73
        Me.picPosDMAG.TabStop = False
        '
        'btnPosDMAG
        '
        Me.btnPosDMAG.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnPosDMAG.Enabled = False
        Me.btnPosDMAG.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPosDMAG.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPosDMAG.Location = New System.Drawing.Point(44, 144)
        Me.btnPosDMAG.Name = "btnPosDMAG"
        Me.btnPosDMAG.Size = New System.Drawing.Size(156, 24)
        Me.btnPosDMAG.TabIndex = 72
        Me.btnPosDMAG.Text = "  PosAgri"
        Me.btnPosDMAG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPosDMAG.UseVisualStyleBackColor = False
        '
        'picPosSportSpett
        '
        Me.picPosSportSpett.Image = My.Resources.Resources.ko
        Me.picPosSportSpett.Location = New System.Drawing.Point(19, 118)
        Me.picPosSportSpett.Name = "picPosSportSpett"
        Me.picPosSportSpett.Size = New System.Drawing.Size(16, 16)
        Me.picPosSportSpett.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPosSportSpett.TabIndex = 71
        Me.picPosSportSpett.TabStop = False
        '
        'btnPosSportSpett
        '
        Me.btnPosSportSpett.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnPosSportSpett.Enabled = False
        Me.btnPosSportSpett.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPosSportSpett.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPosSportSpett.Location = New System.Drawing.Point(44, 114)
        Me.btnPosSportSpett.Name = "btnPosSportSpett"
        Me.btnPosSportSpett.Size = New System.Drawing.Size(156, 24)
        Me.btnPosSportSpett.TabIndex = 70
        Me.btnPosSportSpett.Text = "  ex Enpals"
        Me.btnPosSportSpett.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPosSportSpett.UseVisualStyleBackColor = False
        '
        'picPosContributiva
        '
        Me.picPosContributiva.Image = My.Resources.Resources.ko
        Me.picPosContributiva.Location = New System.Drawing.Point(19, 57)
        Me.picPosContributiva.Name = "picPosContributiva"
        Me.picPosContributiva.Size = New System.Drawing.Size(16, 16)
        Me.picPosContributiva.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPosContributiva.TabIndex = 69
        Me.picPosContributiva.TabStop = False
        '
        'btnPosContributiva
        '
        Me.btnPosContributiva.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnPosContributiva.Enabled = False
        Me.btnPosContributiva.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPosContributiva.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPosContributiva.Location = New System.Drawing.Point(44, 53)
        Me.btnPosContributiva.Name = "btnPosContributiva"
        Me.btnPosContributiva.Size = New System.Drawing.Size(156, 24)
        Me.btnPosContributiva.TabIndex = 68
        Me.btnPosContributiva.Text = "  Pos. Contributiva"
        Me.btnPosContributiva.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPosContributiva.UseVisualStyleBackColor = False
        '
        'txtMsg
        '
        Me.txtMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.txtMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtMsg.Location = New System.Drawing.Point(19, 8)
        Me.txtMsg.MaxLength = 0
        Me.txtMsg.Multiline = True
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.ReadOnly = True
        Me.txtMsg.Size = New System.Drawing.Size(316, 39)
        Me.txtMsg.TabIndex = 61
        Me.txtMsg.TabStop = False
        Me.txtMsg.Text = "Sono abilitati i comandi relativi alle sezioni presenti nel file elaborato:"
        '
        'btnEsci
        '
        Me.btnEsci.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnEsci.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsci.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEsci.Location = New System.Drawing.Point(232, 203)
        Me.btnEsci.Name = "btnEsci"
        Me.btnEsci.Size = New System.Drawing.Size(64, 24)
        Me.btnEsci.TabIndex = 67
        Me.btnEsci.Text = "Uscita"
        Me.btnEsci.UseVisualStyleBackColor = False
        Me.btnEsci.Visible = False
        '
        'btnTorna
        '
        Me.btnTorna.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnTorna.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTorna.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnTorna.Location = New System.Drawing.Point(310, 203)
        Me.btnTorna.Name = "btnTorna"
        Me.btnTorna.Size = New System.Drawing.Size(64, 24)
        Me.btnTorna.TabIndex = 70
        Me.btnTorna.Text = "Ritorno"
        Me.btnTorna.UseVisualStyleBackColor = False
        '
        'picPosPA
        '
        Me.picPosPA.Image = My.Resources.Resources.ko
        Me.picPosPA.Location = New System.Drawing.Point(19, 88)
        Me.picPosPA.Name = "picPosPA"
        Me.picPosPA.Size = New System.Drawing.Size(16, 16)
        Me.picPosPA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPosPA.TabIndex = 75
        Me.picPosPA.TabStop = False
        '
        'btnPosPA
        '
        Me.btnPosPA.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnPosPA.Enabled = False
        Me.btnPosPA.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPosPA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPosPA.Location = New System.Drawing.Point(44, 84)
        Me.btnPosPA.Name = "btnPosPA"
        Me.btnPosPA.Size = New System.Drawing.Size(156, 24)
        Me.btnPosPA.TabIndex = 74
        Me.btnPosPA.Text = "  PosPA"
        Me.btnPosPA.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPosPA.UseVisualStyleBackColor = False
        '
        'CCViewerSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(387, 239)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.btnEsci)
        Me.Controls.Add(Me.btnTorna)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CCViewerSelector"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "INPS - UniEMens Individuale     Dati aziendali"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.picPosDMAG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPosSportSpett, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPosContributiva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPosPA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtMsg As System.Windows.Forms.TextBox
    Friend WithEvents btnEsci As System.Windows.Forms.Button
    Friend WithEvents btnTorna As System.Windows.Forms.Button
    Friend WithEvents btnPosContributiva As System.Windows.Forms.Button
    Friend WithEvents picPosSportSpett As System.Windows.Forms.PictureBox
    Friend WithEvents btnPosSportSpett As System.Windows.Forms.Button
    Friend WithEvents picPosContributiva As System.Windows.Forms.PictureBox
    Friend WithEvents picPosDMAG As System.Windows.Forms.PictureBox
    Friend WithEvents btnPosDMAG As System.Windows.Forms.Button
    Friend WithEvents picPosPA As System.Windows.Forms.PictureBox
    Friend WithEvents btnPosPA As System.Windows.Forms.Button
End Class
