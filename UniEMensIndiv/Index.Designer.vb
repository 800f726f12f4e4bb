<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Index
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Index))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.lblVers = New System.Windows.Forms.Label()
        Me.btn_util = New System.Windows.Forms.Button()
        Me.btnElabora = New System.Windows.Forms.Button()
        Me.btnEsc = New System.Windows.Forms.Button()
        Me.pnlScelta = New System.Windows.Forms.Panel()
        Me.btnSceltaEsc = New System.Windows.Forms.Button()
        Me.pnlFineElab = New System.Windows.Forms.Panel()
        Me.lblMsgErr = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.rdbCreateFile_yes = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cmdSfoglia = New System.Windows.Forms.Button()
        Me.txtNomeFile = New System.Windows.Forms.TextBox()
        Me.rdbCreateFile_no = New System.Windows.Forms.RadioButton()
        Me.lblScelta = New System.Windows.Forms.Label()
        Me.lblMsgVers = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlScelta.SuspendLayout()
        Me.pnlFineElab.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackgroundImage = My.Resources.Resources.Testata1_PosAgri
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lblVers)
        Me.Panel1.Controls.Add(Me.btn_util)
        Me.Panel1.Controls.Add(Me.btnElabora)
        Me.Panel1.Controls.Add(Me.btnEsc)
        Me.Panel1.Controls.Add(Me.pnlScelta)
        Me.Panel1.Controls.Add(Me.lblMsgVers)
        Me.Panel1.Location = New System.Drawing.Point(0, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(834, 600)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel2.Controls.Add(Me.ShapeContainer2)
        Me.Panel2.Location = New System.Drawing.Point(277, 552)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(280, 10)
        Me.Panel2.TabIndex = 46
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer2.Size = New System.Drawing.Size(280, 10)
        Me.ShapeContainer2.TabIndex = 0
        Me.ShapeContainer2.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 0
        Me.LineShape1.X2 = 278
        Me.LineShape1.Y1 = 5
        Me.LineShape1.Y2 = 5
        '
        'lblVers
        '
        Me.lblVers.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblVers.BackColor = System.Drawing.Color.Transparent
        Me.lblVers.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblVers.Location = New System.Drawing.Point(224, 530)
        Me.lblVers.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVers.Name = "lblVers"
        Me.lblVers.Size = New System.Drawing.Size(386, 20)
        Me.lblVers.TabIndex = 43
        Me.lblVers.Text = "<versione software xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx>"
        Me.lblVers.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btn_util
        '
        Me.btn_util.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_util.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_util.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_util.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_util.Location = New System.Drawing.Point(323, 401)
        Me.btn_util.Margin = New System.Windows.Forms.Padding(4)
        Me.btn_util.Name = "btn_util"
        Me.btn_util.Size = New System.Drawing.Size(189, 39)
        Me.btn_util.TabIndex = 40
        Me.btn_util.Text = "Utilità"
        Me.btn_util.UseVisualStyleBackColor = False
        '
        'btnElabora
        '
        Me.btnElabora.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnElabora.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnElabora.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnElabora.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnElabora.Location = New System.Drawing.Point(323, 348)
        Me.btnElabora.Margin = New System.Windows.Forms.Padding(4)
        Me.btnElabora.Name = "btnElabora"
        Me.btnElabora.Size = New System.Drawing.Size(189, 39)
        Me.btnElabora.TabIndex = 39
        Me.btnElabora.Text = "Elaborazione"
        Me.btnElabora.UseVisualStyleBackColor = False
        '
        'btnEsc
        '
        Me.btnEsc.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnEsc.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnEsc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnEsc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEsc.Location = New System.Drawing.Point(323, 480)
        Me.btnEsc.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEsc.Name = "btnEsc"
        Me.btnEsc.Size = New System.Drawing.Size(189, 39)
        Me.btnEsc.TabIndex = 41
        Me.btnEsc.Text = "Uscita"
        Me.btnEsc.UseVisualStyleBackColor = False
        '
        'pnlScelta
        '
        Me.pnlScelta.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlScelta.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.pnlScelta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlScelta.Controls.Add(Me.btnSceltaEsc)
        Me.pnlScelta.Controls.Add(Me.pnlFineElab)
        Me.pnlScelta.Controls.Add(Me.Panel3)
        Me.pnlScelta.Controls.Add(Me.lblScelta)
        Me.pnlScelta.Location = New System.Drawing.Point(20, 207)
        Me.pnlScelta.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlScelta.Name = "pnlScelta"
        Me.pnlScelta.Size = New System.Drawing.Size(794, 279)
        Me.pnlScelta.TabIndex = 42
        Me.pnlScelta.Visible = False
        '
        'btnSceltaEsc
        '
        Me.btnSceltaEsc.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnSceltaEsc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSceltaEsc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSceltaEsc.Location = New System.Drawing.Point(354, 238)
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
        Me.pnlFineElab.Location = New System.Drawing.Point(9, 160)
        Me.pnlFineElab.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlFineElab.Name = "pnlFineElab"
        Me.pnlFineElab.Size = New System.Drawing.Size(779, 70)
        Me.pnlFineElab.TabIndex = 73
        Me.pnlFineElab.Visible = False
        '
        'lblMsgErr
        '
        Me.lblMsgErr.BackColor = System.Drawing.Color.White
        Me.lblMsgErr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsgErr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsgErr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblMsgErr.Location = New System.Drawing.Point(6, 9)
        Me.lblMsgErr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsgErr.Name = "lblMsgErr"
        Me.lblMsgErr.Size = New System.Drawing.Size(766, 50)
        Me.lblMsgErr.TabIndex = 1
        Me.lblMsgErr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.rdbCreateFile_yes)
        Me.Panel3.Controls.Add(Me.btnOK)
        Me.Panel3.Controls.Add(Me.cmdSfoglia)
        Me.Panel3.Controls.Add(Me.txtNomeFile)
        Me.Panel3.Controls.Add(Me.rdbCreateFile_no)
        Me.Panel3.Location = New System.Drawing.Point(6, 38)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(779, 114)
        Me.Panel3.TabIndex = 72
        '
        'rdbCreateFile_yes
        '
        Me.rdbCreateFile_yes.AutoSize = True
        Me.rdbCreateFile_yes.Checked = True
        Me.rdbCreateFile_yes.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.rdbCreateFile_yes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.rdbCreateFile_yes.Location = New System.Drawing.Point(14, 16)
        Me.rdbCreateFile_yes.Name = "rdbCreateFile_yes"
        Me.rdbCreateFile_yes.Size = New System.Drawing.Size(311, 20)
        Me.rdbCreateFile_yes.TabIndex = 8
        Me.rdbCreateFile_yes.TabStop = True
        Me.rdbCreateFile_yes.Text = "Valida File e genera Flusso Uniemens/EMens"
        Me.rdbCreateFile_yes.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnOK.Location = New System.Drawing.Point(707, 73)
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
        Me.cmdSfoglia.Location = New System.Drawing.Point(606, 73)
        Me.cmdSfoglia.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSfoglia.Name = "cmdSfoglia"
        Me.cmdSfoglia.Size = New System.Drawing.Size(93, 26)
        Me.cmdSfoglia.TabIndex = 6
        Me.cmdSfoglia.Text = "Scelta file"
        Me.cmdSfoglia.UseVisualStyleBackColor = False
        '
        'txtNomeFile
        '
        Me.txtNomeFile.BackColor = System.Drawing.Color.White
        Me.txtNomeFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeFile.Location = New System.Drawing.Point(4, 76)
        Me.txtNomeFile.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNomeFile.Name = "txtNomeFile"
        Me.txtNomeFile.Size = New System.Drawing.Size(590, 21)
        Me.txtNomeFile.TabIndex = 4
        '
        'rdbCreateFile_no
        '
        Me.rdbCreateFile_no.AutoSize = True
        Me.rdbCreateFile_no.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.rdbCreateFile_no.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.rdbCreateFile_no.Location = New System.Drawing.Point(14, 42)
        Me.rdbCreateFile_no.Name = "rdbCreateFile_no"
        Me.rdbCreateFile_no.Size = New System.Drawing.Size(313, 20)
        Me.rdbCreateFile_no.TabIndex = 9
        Me.rdbCreateFile_no.Text = "Prova di validazione Flusso Uniemens/EMens"
        Me.rdbCreateFile_no.UseVisualStyleBackColor = True
        '
        'lblScelta
        '
        Me.lblScelta.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblScelta.BackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblScelta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblScelta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScelta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblScelta.Location = New System.Drawing.Point(-1, 0)
        Me.lblScelta.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblScelta.Name = "lblScelta"
        Me.lblScelta.Size = New System.Drawing.Size(794, 22)
        Me.lblScelta.TabIndex = 25
        Me.lblScelta.Text = "Scelta file da elaborare"
        Me.lblScelta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblScelta.Visible = False
        '
        'lblMsgVers
        '
        Me.lblMsgVers.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblMsgVers.BackColor = System.Drawing.Color.White
        Me.lblMsgVers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMsgVers.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsgVers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblMsgVers.Location = New System.Drawing.Point(17, 299)
        Me.lblMsgVers.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsgVers.Name = "lblMsgVers"
        Me.lblMsgVers.Size = New System.Drawing.Size(800, 50)
        Me.lblMsgVers.TabIndex = 45
        Me.lblMsgVers.Text = "Software non aggiornato. E' necessario scaricare l'ultima versione del software Un" & _
            "iEMens individuale che si sta utilizzando."
        Me.lblMsgVers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMsgVers.Visible = False
        '
        'Index
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(840, 617)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(846, 646)
        Me.MinimumSize = New System.Drawing.Size(846, 646)
        Me.Name = "Index"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "INPS - UniEMens Individuale"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.pnlScelta.ResumeLayout(False)
        Me.pnlFineElab.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lblVers As System.Windows.Forms.Label
    Friend WithEvents btn_util As System.Windows.Forms.Button
    Friend WithEvents btnElabora As System.Windows.Forms.Button
    Friend WithEvents btnEsc As System.Windows.Forms.Button
    Friend WithEvents pnlScelta As System.Windows.Forms.Panel
    Friend WithEvents btnSceltaEsc As System.Windows.Forms.Button
    Friend WithEvents pnlFineElab As System.Windows.Forms.Panel
    Friend WithEvents lblMsgErr As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rdbCreateFile_yes As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmdSfoglia As System.Windows.Forms.Button
    Friend WithEvents txtNomeFile As System.Windows.Forms.TextBox
    Friend WithEvents rdbCreateFile_no As System.Windows.Forms.RadioButton
    Friend WithEvents lblScelta As System.Windows.Forms.Label
    Friend WithEvents lblMsgVers As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
