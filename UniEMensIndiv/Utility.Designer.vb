<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Utility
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Utility))
        Me.lblCaricamento = New System.Windows.Forms.Label
        Me.btnConn = New System.Windows.Forms.Button
        Me.btnDistinta = New System.Windows.Forms.Button
        Me.btnEsci = New System.Windows.Forms.Button
        Me.btnTorna = New System.Windows.Forms.Button
        Me.pnlScelta = New System.Windows.Forms.Panel
        Me.btnSceltaEsc = New System.Windows.Forms.Button
        Me.pnlFineElab = New System.Windows.Forms.Panel
        Me.lblMsgErr = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkOldUniemFormat = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.cmdSfoglia = New System.Windows.Forms.Button
        Me.txtNomeFile = New System.Windows.Forms.TextBox
        Me.lblScelta = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Testata1 = New System.Windows.Forms.PictureBox
        Me.btnPreparaLOG = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.pnlScelta.SuspendLayout()
        Me.pnlFineElab.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.Testata1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCaricamento
        '
        Me.lblCaricamento.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.lblCaricamento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCaricamento.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaricamento.Location = New System.Drawing.Point(325, 326)
        Me.lblCaricamento.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCaricamento.Name = "lblCaricamento"
        Me.lblCaricamento.Size = New System.Drawing.Size(409, 51)
        Me.lblCaricamento.TabIndex = 65
        Me.lblCaricamento.Text = "Caricamento dati su cartelle di lavoro in corso  ......"
        Me.lblCaricamento.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCaricamento.Visible = False
        '
        'btnConn
        '
        Me.btnConn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnConn.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnConn.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnConn.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnConn.Location = New System.Drawing.Point(352, 345)
        Me.btnConn.Margin = New System.Windows.Forms.Padding(4)
        Me.btnConn.Name = "btnConn"
        Me.btnConn.Size = New System.Drawing.Size(364, 38)
        Me.btnConn.TabIndex = 64
        Me.btnConn.Text = "Impostazione parametri di connessione"
        Me.btnConn.UseVisualStyleBackColor = False
        '
        'btnDistinta
        '
        Me.btnDistinta.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDistinta.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnDistinta.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDistinta.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDistinta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDistinta.Location = New System.Drawing.Point(352, 394)
        Me.btnDistinta.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDistinta.Name = "btnDistinta"
        Me.btnDistinta.Size = New System.Drawing.Size(364, 38)
        Me.btnDistinta.TabIndex = 63
        Me.btnDistinta.Text = "Distinta contenuto file validato"
        Me.btnDistinta.UseVisualStyleBackColor = False
        '
        'btnEsci
        '
        Me.btnEsci.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnEsci.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnEsci.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsci.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEsci.Location = New System.Drawing.Point(472, 548)
        Me.btnEsci.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEsci.Name = "btnEsci"
        Me.btnEsci.Size = New System.Drawing.Size(120, 36)
        Me.btnEsci.TabIndex = 62
        Me.btnEsci.Text = "Uscita"
        Me.btnEsci.UseVisualStyleBackColor = False
        '
        'btnTorna
        '
        Me.btnTorna.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTorna.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnTorna.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTorna.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnTorna.Location = New System.Drawing.Point(472, 496)
        Me.btnTorna.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTorna.Name = "btnTorna"
        Me.btnTorna.Size = New System.Drawing.Size(120, 36)
        Me.btnTorna.TabIndex = 66
        Me.btnTorna.Text = "Ritorno"
        Me.btnTorna.UseVisualStyleBackColor = False
        '
        'pnlScelta
        '
        Me.pnlScelta.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlScelta.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.pnlScelta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlScelta.Controls.Add(Me.btnSceltaEsc)
        Me.pnlScelta.Controls.Add(Me.pnlFineElab)
        Me.pnlScelta.Controls.Add(Me.Panel1)
        Me.pnlScelta.Location = New System.Drawing.Point(124, 330)
        Me.pnlScelta.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlScelta.Name = "pnlScelta"
        Me.pnlScelta.Size = New System.Drawing.Size(794, 201)
        Me.pnlScelta.TabIndex = 67
        Me.pnlScelta.Visible = False
        '
        'btnSceltaEsc
        '
        Me.btnSceltaEsc.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSceltaEsc.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnSceltaEsc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSceltaEsc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSceltaEsc.Location = New System.Drawing.Point(355, 162)
        Me.btnSceltaEsc.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSceltaEsc.Name = "btnSceltaEsc"
        Me.btnSceltaEsc.Size = New System.Drawing.Size(85, 33)
        Me.btnSceltaEsc.TabIndex = 74
        Me.btnSceltaEsc.Text = "Ritorno"
        Me.btnSceltaEsc.UseVisualStyleBackColor = False
        '
        'pnlFineElab
        '
        Me.pnlFineElab.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.pnlFineElab.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFineElab.Controls.Add(Me.lblMsgErr)
        Me.pnlFineElab.Location = New System.Drawing.Point(11, 79)
        Me.pnlFineElab.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlFineElab.Name = "pnlFineElab"
        Me.pnlFineElab.Size = New System.Drawing.Size(772, 70)
        Me.pnlFineElab.TabIndex = 73
        Me.pnlFineElab.Visible = False
        '
        'lblMsgErr
        '
        Me.lblMsgErr.BackColor = System.Drawing.Color.White
        Me.lblMsgErr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsgErr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsgErr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblMsgErr.Location = New System.Drawing.Point(4, 9)
        Me.lblMsgErr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsgErr.Name = "lblMsgErr"
        Me.lblMsgErr.Size = New System.Drawing.Size(752, 50)
        Me.lblMsgErr.TabIndex = 1
        Me.lblMsgErr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chkOldUniemFormat)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.cmdSfoglia)
        Me.Panel1.Controls.Add(Me.txtNomeFile)
        Me.Panel1.Location = New System.Drawing.Point(5, 4)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 70)
        Me.Panel1.TabIndex = 72
        '
        'chkOldUniemFormat
        '
        Me.chkOldUniemFormat.AutoSize = True
        Me.chkOldUniemFormat.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.chkOldUniemFormat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.chkOldUniemFormat.Location = New System.Drawing.Point(10, 9)
        Me.chkOldUniemFormat.Name = "chkOldUniemFormat"
        Me.chkOldUniemFormat.Size = New System.Drawing.Size(263, 20)
        Me.chkOldUniemFormat.TabIndex = 8
        Me.chkOldUniemFormat.Text = "Utilizza il precedente formato .UniEM"
        Me.chkOldUniemFormat.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnOK.Location = New System.Drawing.Point(711, 36)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(53, 26)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'cmdSfoglia
        '
        Me.cmdSfoglia.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.cmdSfoglia.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSfoglia.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdSfoglia.Location = New System.Drawing.Point(619, 36)
        Me.cmdSfoglia.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSfoglia.Name = "cmdSfoglia"
        Me.cmdSfoglia.Size = New System.Drawing.Size(89, 26)
        Me.cmdSfoglia.TabIndex = 6
        Me.cmdSfoglia.Text = "Scelta file"
        Me.cmdSfoglia.UseVisualStyleBackColor = False
        '
        'txtNomeFile
        '
        Me.txtNomeFile.BackColor = System.Drawing.Color.White
        Me.txtNomeFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeFile.Location = New System.Drawing.Point(6, 39)
        Me.txtNomeFile.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNomeFile.Name = "txtNomeFile"
        Me.txtNomeFile.Size = New System.Drawing.Size(607, 21)
        Me.txtNomeFile.TabIndex = 4
        '
        'lblScelta
        '
        Me.lblScelta.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblScelta.BackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblScelta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblScelta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScelta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblScelta.Location = New System.Drawing.Point(124, 309)
        Me.lblScelta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblScelta.Name = "lblScelta"
        Me.lblScelta.Size = New System.Drawing.Size(794, 22)
        Me.lblScelta.TabIndex = 68
        Me.lblScelta.Text = "Scelta file da elaborare"
        Me.lblScelta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblScelta.Visible = False
        '
        'Testata1
        '
        Me.Testata1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Testata1.Image = My.Resources.Resources.Testata1_Base___NoBanner
        Me.Testata1.Location = New System.Drawing.Point(131, 0)
        Me.Testata1.Name = "Testata1"
        Me.Testata1.Size = New System.Drawing.Size(781, 306)
        Me.Testata1.TabIndex = 69
        Me.Testata1.TabStop = False
        '
        'btnPreparaLOG
        '
        Me.btnPreparaLOG.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPreparaLOG.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnPreparaLOG.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPreparaLOG.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreparaLOG.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPreparaLOG.Location = New System.Drawing.Point(352, 444)
        Me.btnPreparaLOG.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPreparaLOG.Name = "btnPreparaLOG"
        Me.btnPreparaLOG.Size = New System.Drawing.Size(364, 37)
        Me.btnPreparaLOG.TabIndex = 70
        Me.btnPreparaLOG.Text = "Preparazione LOG per invio"
        Me.btnPreparaLOG.UseVisualStyleBackColor = False
        '
        'Utility
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(1068, 687)
        Me.Controls.Add(Me.btnPreparaLOG)
        Me.Controls.Add(Me.Testata1)
        Me.Controls.Add(Me.pnlScelta)
        Me.Controls.Add(Me.lblScelta)
        Me.Controls.Add(Me.btnTorna)
        Me.Controls.Add(Me.lblCaricamento)
        Me.Controls.Add(Me.btnConn)
        Me.Controls.Add(Me.btnDistinta)
        Me.Controls.Add(Me.btnEsci)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Utility"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "INPS - UniEMens Individuale      Utilità"
        Me.pnlScelta.ResumeLayout(False)
        Me.pnlFineElab.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Testata1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCaricamento As System.Windows.Forms.Label
    Friend WithEvents btnConn As System.Windows.Forms.Button
    Friend WithEvents btnDistinta As System.Windows.Forms.Button
    Friend WithEvents btnEsci As System.Windows.Forms.Button
    Friend WithEvents btnTorna As System.Windows.Forms.Button
    Friend WithEvents pnlScelta As System.Windows.Forms.Panel
    Friend WithEvents btnSceltaEsc As System.Windows.Forms.Button
    Friend WithEvents pnlFineElab As System.Windows.Forms.Panel
    Friend WithEvents lblMsgErr As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmdSfoglia As System.Windows.Forms.Button
    Friend WithEvents txtNomeFile As System.Windows.Forms.TextBox
    Friend WithEvents lblScelta As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Testata1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkOldUniemFormat As System.Windows.Forms.CheckBox
    Friend WithEvents btnPreparaLOG As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
