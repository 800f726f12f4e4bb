Partial Class GestUniEMensIndiv
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GestUniEMensIndiv))
        Me.lblAvviso = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lbl_F2 = New System.Windows.Forms.RichTextBox()
        Me.lbl_F = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblScelta = New System.Windows.Forms.Label()
        Me.lblNomeFile = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lbl_V = New System.Windows.Forms.Label()
        Me.btn_V = New System.Windows.Forms.Button()
        Me.lblValida = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.lbl_P = New System.Windows.Forms.Label()
        Me.lblPrelievo = New System.Windows.Forms.Label()
        Me.btn_CC = New System.Windows.Forms.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.lbl_C = New System.Windows.Forms.Label()
        Me.btn_ctrl1 = New System.Windows.Forms.Button()
        Me.btn_ctrl = New System.Windows.Forms.Button()
        Me.btn_Gest1 = New System.Windows.Forms.Button()
        Me.lblControllo = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.btnSaveUniEMAs = New System.Windows.Forms.Button()
        Me.btn_XMl = New System.Windows.Forms.Button()
        Me.lbl_Z = New System.Windows.Forms.Label()
        Me.btn_ZipOK = New System.Windows.Forms.Button()
        Me.lblZippatura = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.lblMSG = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlTrasm = New System.Windows.Forms.Panel()
        Me.lbl_Trasm = New System.Windows.Forms.Label()
        Me.picPrima = New System.Windows.Forms.PictureBox()
        Me.picConEstOK = New System.Windows.Forms.PictureBox()
        Me.picValidTest = New System.Windows.Forms.PictureBox()
        Me.picConEstTest = New System.Windows.Forms.PictureBox()
        Me.picConEstNo = New System.Windows.Forms.PictureBox()
        Me.picCriptTest = New System.Windows.Forms.PictureBox()
        Me.picCriptOK = New System.Windows.Forms.PictureBox()
        Me.picCriptNO = New System.Windows.Forms.PictureBox()
        Me.picCarConNo = New System.Windows.Forms.PictureBox()
        Me.picCarConOK = New System.Windows.Forms.PictureBox()
        Me.picCarConTest = New System.Windows.Forms.PictureBox()
        Me.picValidNo = New System.Windows.Forms.PictureBox()
        Me.picValidOK = New System.Windows.Forms.PictureBox()
        Me.PicNomeFile = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblProva = New System.Windows.Forms.Label()
        Me.pnlBTN = New System.Windows.Forms.Panel()
        Me.btnMostraCC = New System.Windows.Forms.Button()
        Me.btnContinua = New System.Windows.Forms.Button()
        Me.btnEsci = New System.Windows.Forms.Button()
        Me.Testata = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblTest = New System.Windows.Forms.Label()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.pnlTrasm.SuspendLayout()
        CType(Me.picPrima, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConEstOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picValidTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConEstTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConEstNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCriptTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCriptOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCriptNO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCarConNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCarConOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCarConTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picValidNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picValidOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicNomeFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlBTN.SuspendLayout()
        CType(Me.Testata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblAvviso
        '
        Me.lblAvviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.lblAvviso.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvviso.ForeColor = System.Drawing.Color.Black
        Me.lblAvviso.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAvviso.Location = New System.Drawing.Point(107, 476)
        Me.lblAvviso.Name = "lblAvviso"
        Me.lblAvviso.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAvviso.Size = New System.Drawing.Size(650, 35)
        Me.lblAvviso.TabIndex = 44
        Me.lblAvviso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblAvviso.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Location = New System.Drawing.Point(125, 42)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(625, 51)
        Me.Panel2.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel3.Controls.Add(Me.lbl_F2)
        Me.Panel3.Controls.Add(Me.lbl_F)
        Me.Panel3.Controls.Add(Me.btnOK)
        Me.Panel3.Controls.Add(Me.lblScelta)
        Me.Panel3.Controls.Add(Me.lblNomeFile)
        Me.Panel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.Panel3.Location = New System.Drawing.Point(0, 2)
        Me.Panel3.MinimumSize = New System.Drawing.Size(623, 47)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(623, 47)
        Me.Panel3.TabIndex = 0
        '
        'lbl_F2
        '
        Me.lbl_F2.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.lbl_F2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lbl_F2.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.lbl_F2.Location = New System.Drawing.Point(12, 14)
        Me.lbl_F2.Multiline = False
        Me.lbl_F2.Name = "lbl_F2"
        Me.lbl_F2.ReadOnly = True
        Me.lbl_F2.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.lbl_F2.Size = New System.Drawing.Size(289, 23)
        Me.lbl_F2.TabIndex = 8
        Me.lbl_F2.Text = ""
        '
        'lbl_F
        '
        Me.lbl_F.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lbl_F.Location = New System.Drawing.Point(9, 17)
        Me.lbl_F.Name = "lbl_F"
        Me.lbl_F.Size = New System.Drawing.Size(293, 20)
        Me.lbl_F.TabIndex = 0
        Me.lbl_F.Text = "File in elaborazione:"
        Me.lbl_F.Visible = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnOK.Location = New System.Drawing.Point(534, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "Continua"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'lblScelta
        '
        Me.lblScelta.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.lblScelta.Location = New System.Drawing.Point(307, 12)
        Me.lblScelta.Name = "lblScelta"
        Me.lblScelta.Size = New System.Drawing.Size(221, 27)
        Me.lblScelta.TabIndex = 4
        Me.lblScelta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNomeFile
        '
        Me.lblNomeFile.AutoSize = True
        Me.lblNomeFile.Location = New System.Drawing.Point(176, 16)
        Me.lblNomeFile.Name = "lblNomeFile"
        Me.lblNomeFile.Size = New System.Drawing.Size(0, 16)
        Me.lblNomeFile.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Location = New System.Drawing.Point(125, 96)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(625, 51)
        Me.Panel4.TabIndex = 6
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel5.Controls.Add(Me.lbl_V)
        Me.Panel5.Controls.Add(Me.btn_V)
        Me.Panel5.Controls.Add(Me.lblValida)
        Me.Panel5.Location = New System.Drawing.Point(0, 2)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(623, 47)
        Me.Panel5.TabIndex = 0
        '
        'lbl_V
        '
        Me.lbl_V.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_V.Location = New System.Drawing.Point(9, 14)
        Me.lbl_V.Name = "lbl_V"
        Me.lbl_V.Size = New System.Drawing.Size(530, 24)
        Me.lbl_V.TabIndex = 2
        Me.lbl_V.Text = "Validazione di conformità"
        '
        'btn_V
        '
        Me.btn_V.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_V.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_V.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_V.Location = New System.Drawing.Point(568, 12)
        Me.btn_V.Name = "btn_V"
        Me.btn_V.Size = New System.Drawing.Size(46, 23)
        Me.btn_V.TabIndex = 7
        Me.btn_V.Text = "Esito"
        Me.btn_V.UseVisualStyleBackColor = False
        Me.btn_V.Visible = False
        '
        'lblValida
        '
        Me.lblValida.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValida.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValida.Location = New System.Drawing.Point(191, 11)
        Me.lblValida.Name = "lblValida"
        Me.lblValida.Size = New System.Drawing.Size(349, 27)
        Me.lblValida.TabIndex = 3
        Me.lblValida.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.Panel6.Controls.Add(Me.Panel7)
        Me.Panel6.Location = New System.Drawing.Point(125, 150)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(625, 51)
        Me.Panel6.TabIndex = 7
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel7.Controls.Add(Me.lbl_P)
        Me.Panel7.Controls.Add(Me.lblPrelievo)
        Me.Panel7.Controls.Add(Me.btn_CC)
        Me.Panel7.Location = New System.Drawing.Point(0, 2)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(623, 47)
        Me.Panel7.TabIndex = 0
        '
        'lbl_P
        '
        Me.lbl_P.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_P.Location = New System.Drawing.Point(9, 16)
        Me.lbl_P.Name = "lbl_P"
        Me.lbl_P.Size = New System.Drawing.Size(530, 18)
        Me.lbl_P.TabIndex = 3
        Me.lbl_P.Text = "Verifica Posizioni aziendali e prelievo delle car. contributive"
        '
        'lblPrelievo
        '
        Me.lblPrelievo.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.lblPrelievo.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrelievo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrelievo.Location = New System.Drawing.Point(294, 9)
        Me.lblPrelievo.Name = "lblPrelievo"
        Me.lblPrelievo.Size = New System.Drawing.Size(256, 27)
        Me.lblPrelievo.TabIndex = 4
        Me.lblPrelievo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_CC
        '
        Me.btn_CC.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_CC.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_CC.Location = New System.Drawing.Point(568, 11)
        Me.btn_CC.Name = "btn_CC"
        Me.btn_CC.Size = New System.Drawing.Size(46, 23)
        Me.btn_CC.TabIndex = 5
        Me.btn_CC.Text = "Esito"
        Me.btn_CC.UseVisualStyleBackColor = False
        Me.btn_CC.Visible = False
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.Panel8.Controls.Add(Me.Panel9)
        Me.Panel8.Location = New System.Drawing.Point(125, 204)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(625, 51)
        Me.Panel8.TabIndex = 8
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel9.Controls.Add(Me.lbl_C)
        Me.Panel9.Controls.Add(Me.btn_ctrl1)
        Me.Panel9.Controls.Add(Me.btn_ctrl)
        Me.Panel9.Controls.Add(Me.btn_Gest1)
        Me.Panel9.Controls.Add(Me.lblControllo)
        Me.Panel9.Location = New System.Drawing.Point(0, 2)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(623, 47)
        Me.Panel9.TabIndex = 0
        '
        'lbl_C
        '
        Me.lbl_C.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_C.Location = New System.Drawing.Point(9, 15)
        Me.lbl_C.Name = "lbl_C"
        Me.lbl_C.Size = New System.Drawing.Size(117, 21)
        Me.lbl_C.TabIndex = 4
        Me.lbl_C.Text = "Controlli estesi"
        '
        'btn_ctrl1
        '
        Me.btn_ctrl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_ctrl1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ctrl1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_ctrl1.Location = New System.Drawing.Point(414, 15)
        Me.btn_ctrl1.Name = "btn_ctrl1"
        Me.btn_ctrl1.Size = New System.Drawing.Size(46, 23)
        Me.btn_ctrl1.TabIndex = 9
        Me.btn_ctrl1.Text = "Esito"
        Me.btn_ctrl1.UseVisualStyleBackColor = False
        Me.btn_ctrl1.Visible = False
        '
        'btn_ctrl
        '
        Me.btn_ctrl.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_ctrl.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ctrl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_ctrl.Location = New System.Drawing.Point(568, 14)
        Me.btn_ctrl.Name = "btn_ctrl"
        Me.btn_ctrl.Size = New System.Drawing.Size(46, 23)
        Me.btn_ctrl.TabIndex = 6
        Me.btn_ctrl.Text = "Esito"
        Me.btn_ctrl.UseVisualStyleBackColor = False
        Me.btn_ctrl.Visible = False
        '
        'btn_Gest1
        '
        Me.btn_Gest1.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_Gest1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Gest1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_Gest1.Location = New System.Drawing.Point(466, 14)
        Me.btn_Gest1.Name = "btn_Gest1"
        Me.btn_Gest1.Size = New System.Drawing.Size(150, 23)
        Me.btn_Gest1.TabIndex = 10
        Me.btn_Gest1.Text = "Forza l'elaborazione"
        Me.btn_Gest1.UseVisualStyleBackColor = False
        Me.btn_Gest1.Visible = False
        '
        'lblControllo
        '
        Me.lblControllo.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControllo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblControllo.Location = New System.Drawing.Point(126, 14)
        Me.lblControllo.Name = "lblControllo"
        Me.lblControllo.Size = New System.Drawing.Size(226, 18)
        Me.lblControllo.TabIndex = 5
        Me.lblControllo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.Panel10.Controls.Add(Me.Panel11)
        Me.Panel10.Location = New System.Drawing.Point(125, 258)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Panel10.Size = New System.Drawing.Size(625, 51)
        Me.Panel10.TabIndex = 9
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel11.Controls.Add(Me.btnSaveUniEMAs)
        Me.Panel11.Controls.Add(Me.btn_XMl)
        Me.Panel11.Controls.Add(Me.lbl_Z)
        Me.Panel11.Controls.Add(Me.btn_ZipOK)
        Me.Panel11.Controls.Add(Me.lblZippatura)
        Me.Panel11.Location = New System.Drawing.Point(0, 2)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel11.Size = New System.Drawing.Size(623, 47)
        Me.Panel11.TabIndex = 0
        '
        'btnSaveUniEMAs
        '
        Me.btnSaveUniEMAs.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnSaveUniEMAs.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveUniEMAs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSaveUniEMAs.Location = New System.Drawing.Point(475, 16)
        Me.btnSaveUniEMAs.Name = "btnSaveUniEMAs"
        Me.btnSaveUniEMAs.Size = New System.Drawing.Size(139, 23)
        Me.btnSaveUniEMAs.TabIndex = 10
        Me.btnSaveUniEMAs.Text = "Salva file..."
        Me.btnSaveUniEMAs.UseVisualStyleBackColor = False
        Me.btnSaveUniEMAs.Visible = False
        '
        'btn_XMl
        '
        Me.btn_XMl.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_XMl.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_XMl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_XMl.Location = New System.Drawing.Point(475, 16)
        Me.btn_XMl.Name = "btn_XMl"
        Me.btn_XMl.Size = New System.Drawing.Size(90, 23)
        Me.btn_XMl.TabIndex = 9
        Me.btn_XMl.Text = "Mostra xml"
        Me.btn_XMl.UseVisualStyleBackColor = False
        Me.btn_XMl.Visible = False
        '
        'lbl_Z
        '
        Me.lbl_Z.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Z.Location = New System.Drawing.Point(9, 11)
        Me.lbl_Z.Name = "lbl_Z"
        Me.lbl_Z.Size = New System.Drawing.Size(254, 27)
        Me.lbl_Z.TabIndex = 7
        Me.lbl_Z.Text = "Zippatura, crittografia e firma digitale"
        Me.lbl_Z.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_ZipOK
        '
        Me.btn_ZipOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_ZipOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ZipOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_ZipOK.Location = New System.Drawing.Point(568, 16)
        Me.btn_ZipOK.Name = "btn_ZipOK"
        Me.btn_ZipOK.Size = New System.Drawing.Size(46, 23)
        Me.btn_ZipOK.TabIndex = 8
        Me.btn_ZipOK.Text = "Esito"
        Me.btn_ZipOK.UseVisualStyleBackColor = False
        Me.btn_ZipOK.Visible = False
        '
        'lblZippatura
        '
        Me.lblZippatura.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZippatura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblZippatura.Location = New System.Drawing.Point(261, 11)
        Me.lblZippatura.Name = "lblZippatura"
        Me.lblZippatura.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZippatura.Size = New System.Drawing.Size(208, 27)
        Me.lblZippatura.TabIndex = 6
        Me.lblZippatura.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.Panel12.Controls.Add(Me.Panel13)
        Me.Panel12.Location = New System.Drawing.Point(125, 312)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(625, 51)
        Me.Panel12.TabIndex = 30
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.Panel13.Controls.Add(Me.lblMSG)
        Me.Panel13.Controls.Add(Me.Label1)
        Me.Panel13.Location = New System.Drawing.Point(0, 2)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(623, 47)
        Me.Panel13.TabIndex = 0
        '
        'lblMSG
        '
        Me.lblMSG.AutoEllipsis = True
        Me.lblMSG.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMSG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMSG.Location = New System.Drawing.Point(9, 3)
        Me.lblMSG.Name = "lblMSG"
        Me.lblMSG.Size = New System.Drawing.Size(608, 44)
        Me.lblMSG.TabIndex = 22
        Me.lblMSG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(536, 16)
        Me.Label1.TabIndex = 21
        '
        'pnlTrasm
        '
        Me.pnlTrasm.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.pnlTrasm.Controls.Add(Me.lbl_Trasm)
        Me.pnlTrasm.Location = New System.Drawing.Point(90, 381)
        Me.pnlTrasm.Name = "pnlTrasm"
        Me.pnlTrasm.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pnlTrasm.Size = New System.Drawing.Size(658, 85)
        Me.pnlTrasm.TabIndex = 35
        Me.pnlTrasm.Visible = False
        '
        'lbl_Trasm
        '
        Me.lbl_Trasm.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.lbl_Trasm.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Trasm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.lbl_Trasm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_Trasm.Location = New System.Drawing.Point(2, 2)
        Me.lbl_Trasm.Name = "lbl_Trasm"
        Me.lbl_Trasm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl_Trasm.Size = New System.Drawing.Size(654, 81)
        Me.lbl_Trasm.TabIndex = 25
        Me.lbl_Trasm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picPrima
        '
        Me.picPrima.Image = CType(resources.GetObject("picPrima.Image"), System.Drawing.Image)
        Me.picPrima.Location = New System.Drawing.Point(34, 42)
        Me.picPrima.Name = "picPrima"
        Me.picPrima.Size = New System.Drawing.Size(99, 321)
        Me.picPrima.TabIndex = 48
        Me.picPrima.TabStop = False
        '
        'picConEstOK
        '
        Me.picConEstOK.Image = CType(resources.GetObject("picConEstOK.Image"), System.Drawing.Image)
        Me.picConEstOK.Location = New System.Drawing.Point(34, 42)
        Me.picConEstOK.Name = "picConEstOK"
        Me.picConEstOK.Size = New System.Drawing.Size(99, 321)
        Me.picConEstOK.TabIndex = 49
        Me.picConEstOK.TabStop = False
        Me.picConEstOK.Visible = False
        '
        'picValidTest
        '
        Me.picValidTest.Image = CType(resources.GetObject("picValidTest.Image"), System.Drawing.Image)
        Me.picValidTest.Location = New System.Drawing.Point(34, 42)
        Me.picValidTest.Name = "picValidTest"
        Me.picValidTest.Size = New System.Drawing.Size(99, 321)
        Me.picValidTest.TabIndex = 45
        Me.picValidTest.TabStop = False
        Me.picValidTest.Visible = False
        '
        'picConEstTest
        '
        Me.picConEstTest.Image = CType(resources.GetObject("picConEstTest.Image"), System.Drawing.Image)
        Me.picConEstTest.Location = New System.Drawing.Point(34, 42)
        Me.picConEstTest.Name = "picConEstTest"
        Me.picConEstTest.Size = New System.Drawing.Size(99, 321)
        Me.picConEstTest.TabIndex = 50
        Me.picConEstTest.TabStop = False
        Me.picConEstTest.Visible = False
        '
        'picConEstNo
        '
        Me.picConEstNo.Image = CType(resources.GetObject("picConEstNo.Image"), System.Drawing.Image)
        Me.picConEstNo.Location = New System.Drawing.Point(34, 42)
        Me.picConEstNo.Name = "picConEstNo"
        Me.picConEstNo.Size = New System.Drawing.Size(99, 321)
        Me.picConEstNo.TabIndex = 51
        Me.picConEstNo.TabStop = False
        Me.picConEstNo.Visible = False
        '
        'picCriptTest
        '
        Me.picCriptTest.Image = CType(resources.GetObject("picCriptTest.Image"), System.Drawing.Image)
        Me.picCriptTest.Location = New System.Drawing.Point(34, 42)
        Me.picCriptTest.Name = "picCriptTest"
        Me.picCriptTest.Size = New System.Drawing.Size(99, 321)
        Me.picCriptTest.TabIndex = 52
        Me.picCriptTest.TabStop = False
        Me.picCriptTest.Visible = False
        '
        'picCriptOK
        '
        Me.picCriptOK.Image = CType(resources.GetObject("picCriptOK.Image"), System.Drawing.Image)
        Me.picCriptOK.Location = New System.Drawing.Point(34, 42)
        Me.picCriptOK.Name = "picCriptOK"
        Me.picCriptOK.Size = New System.Drawing.Size(99, 321)
        Me.picCriptOK.TabIndex = 53
        Me.picCriptOK.TabStop = False
        Me.picCriptOK.Visible = False
        '
        'picCriptNO
        '
        Me.picCriptNO.Image = CType(resources.GetObject("picCriptNO.Image"), System.Drawing.Image)
        Me.picCriptNO.Location = New System.Drawing.Point(34, 42)
        Me.picCriptNO.Name = "picCriptNO"
        Me.picCriptNO.Size = New System.Drawing.Size(99, 321)
        Me.picCriptNO.TabIndex = 54
        Me.picCriptNO.TabStop = False
        Me.picCriptNO.Visible = False
        '
        'picCarConNo
        '
        Me.picCarConNo.Image = CType(resources.GetObject("picCarConNo.Image"), System.Drawing.Image)
        Me.picCarConNo.Location = New System.Drawing.Point(34, 42)
        Me.picCarConNo.Name = "picCarConNo"
        Me.picCarConNo.Size = New System.Drawing.Size(99, 321)
        Me.picCarConNo.TabIndex = 55
        Me.picCarConNo.TabStop = False
        Me.picCarConNo.Visible = False
        '
        'picCarConOK
        '
        Me.picCarConOK.Image = CType(resources.GetObject("picCarConOK.Image"), System.Drawing.Image)
        Me.picCarConOK.Location = New System.Drawing.Point(33, 42)
        Me.picCarConOK.Name = "picCarConOK"
        Me.picCarConOK.Size = New System.Drawing.Size(99, 321)
        Me.picCarConOK.TabIndex = 56
        Me.picCarConOK.TabStop = False
        Me.picCarConOK.Visible = False
        '
        'picCarConTest
        '
        Me.picCarConTest.Image = CType(resources.GetObject("picCarConTest.Image"), System.Drawing.Image)
        Me.picCarConTest.Location = New System.Drawing.Point(34, 42)
        Me.picCarConTest.Name = "picCarConTest"
        Me.picCarConTest.Size = New System.Drawing.Size(99, 321)
        Me.picCarConTest.TabIndex = 57
        Me.picCarConTest.TabStop = False
        Me.picCarConTest.Visible = False
        '
        'picValidNo
        '
        Me.picValidNo.Image = CType(resources.GetObject("picValidNo.Image"), System.Drawing.Image)
        Me.picValidNo.Location = New System.Drawing.Point(34, 42)
        Me.picValidNo.Name = "picValidNo"
        Me.picValidNo.Size = New System.Drawing.Size(99, 321)
        Me.picValidNo.TabIndex = 58
        Me.picValidNo.TabStop = False
        Me.picValidNo.Visible = False
        '
        'picValidOK
        '
        Me.picValidOK.Image = CType(resources.GetObject("picValidOK.Image"), System.Drawing.Image)
        Me.picValidOK.Location = New System.Drawing.Point(34, 42)
        Me.picValidOK.Name = "picValidOK"
        Me.picValidOK.Size = New System.Drawing.Size(99, 321)
        Me.picValidOK.TabIndex = 59
        Me.picValidOK.TabStop = False
        Me.picValidOK.Visible = False
        '
        'PicNomeFile
        '
        Me.PicNomeFile.Image = CType(resources.GetObject("PicNomeFile.Image"), System.Drawing.Image)
        Me.PicNomeFile.Location = New System.Drawing.Point(34, 42)
        Me.PicNomeFile.Name = "PicNomeFile"
        Me.PicNomeFile.Size = New System.Drawing.Size(99, 321)
        Me.PicNomeFile.TabIndex = 60
        Me.PicNomeFile.TabStop = False
        Me.PicNomeFile.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblProva)
        Me.Panel1.Controls.Add(Me.pnlBTN)
        Me.Panel1.Controls.Add(Me.PicNomeFile)
        Me.Panel1.Controls.Add(Me.picValidOK)
        Me.Panel1.Controls.Add(Me.picValidNo)
        Me.Panel1.Controls.Add(Me.picCarConTest)
        Me.Panel1.Controls.Add(Me.picCarConOK)
        Me.Panel1.Controls.Add(Me.picCarConNo)
        Me.Panel1.Controls.Add(Me.picCriptNO)
        Me.Panel1.Controls.Add(Me.picCriptOK)
        Me.Panel1.Controls.Add(Me.picCriptTest)
        Me.Panel1.Controls.Add(Me.picConEstNo)
        Me.Panel1.Controls.Add(Me.picConEstTest)
        Me.Panel1.Controls.Add(Me.picValidTest)
        Me.Panel1.Controls.Add(Me.picConEstOK)
        Me.Panel1.Controls.Add(Me.picPrima)
        Me.Panel1.Controls.Add(Me.pnlTrasm)
        Me.Panel1.Controls.Add(Me.Panel12)
        Me.Panel1.Controls.Add(Me.Panel10)
        Me.Panel1.Controls.Add(Me.Panel8)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(11, 75)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(802, 514)
        Me.Panel1.TabIndex = 2
        '
        'lblProva
        '
        Me.lblProva.AutoSize = True
        Me.lblProva.BackColor = System.Drawing.Color.Transparent
        Me.lblProva.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblProva.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblProva.Location = New System.Drawing.Point(220, 13)
        Me.lblProva.Name = "lblProva"
        Me.lblProva.Size = New System.Drawing.Size(336, 16)
        Me.lblProva.TabIndex = 67
        Me.lblProva.Text = "PROVA DI VALIDAZIONE FLUSSO UNIEMENS/EMENS"
        '
        'pnlBTN
        '
        Me.pnlBTN.Controls.Add(Me.btnMostraCC)
        Me.pnlBTN.Controls.Add(Me.btnContinua)
        Me.pnlBTN.Controls.Add(Me.btnEsci)
        Me.pnlBTN.Location = New System.Drawing.Point(215, 475)
        Me.pnlBTN.Name = "pnlBTN"
        Me.pnlBTN.Size = New System.Drawing.Size(369, 27)
        Me.pnlBTN.TabIndex = 63
        '
        'btnMostraCC
        '
        Me.btnMostraCC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnMostraCC.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnMostraCC.Enabled = False
        Me.btnMostraCC.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMostraCC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnMostraCC.Location = New System.Drawing.Point(206, 0)
        Me.btnMostraCC.Name = "btnMostraCC"
        Me.btnMostraCC.Size = New System.Drawing.Size(160, 24)
        Me.btnMostraCC.TabIndex = 46
        Me.btnMostraCC.Text = "Mostra dati aziendali"
        Me.btnMostraCC.UseVisualStyleBackColor = False
        '
        'btnContinua
        '
        Me.btnContinua.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnContinua.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnContinua.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinua.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnContinua.Location = New System.Drawing.Point(104, 0)
        Me.btnContinua.Name = "btnContinua"
        Me.btnContinua.Size = New System.Drawing.Size(76, 24)
        Me.btnContinua.TabIndex = 45
        Me.btnContinua.Text = "Ritorno"
        Me.btnContinua.UseVisualStyleBackColor = False
        '
        'btnEsci
        '
        Me.btnEsci.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnEsci.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btnEsci.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEsci.ForeColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEsci.Location = New System.Drawing.Point(3, 0)
        Me.btnEsci.Name = "btnEsci"
        Me.btnEsci.Size = New System.Drawing.Size(76, 24)
        Me.btnEsci.TabIndex = 44
        Me.btnEsci.Text = "Uscita"
        Me.btnEsci.UseVisualStyleBackColor = False
        '
        'Testata
        '
        Me.Testata.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Testata.BackColor = System.Drawing.Color.Transparent
        Me.Testata.Image = CType(resources.GetObject("Testata.Image"), System.Drawing.Image)
        Me.Testata.Location = New System.Drawing.Point(211, 2)
        Me.Testata.Margin = New System.Windows.Forms.Padding(0)
        Me.Testata.Name = "Testata"
        Me.Testata.Size = New System.Drawing.Size(492, 51)
        Me.Testata.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Testata.TabIndex = 66
        Me.Testata.TabStop = False
        '
        'lblTest
        '
        Me.lblTest.AutoSize = True
        Me.lblTest.BackColor = System.Drawing.Color.Transparent
        Me.lblTest.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblTest.Font = New System.Drawing.Font("Arial Black", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTest.Location = New System.Drawing.Point(51, 45)
        Me.lblTest.Name = "lblTest"
        Me.lblTest.Size = New System.Drawing.Size(714, 47)
        Me.lblTest.TabIndex = 67
        Me.lblTest.Text = "VERSIONE DI TEST! NON DISTRIBUIRE!"
        Me.lblTest.Visible = False
        '
        'GestUniEMensIndiv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(823, 601)
        Me.Controls.Add(Me.lblTest)
        Me.Controls.Add(Me.Testata)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblAvviso)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(829, 630)
        Me.MinimumSize = New System.Drawing.Size(829, 630)
        Me.Name = "GestUniEMensIndiv"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "INPS - UniEMens Individuale        Creazione file UniEMens da inviare all'INPS"
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.pnlTrasm.ResumeLayout(False)
        CType(Me.picPrima, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConEstOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picValidTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConEstTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConEstNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCriptTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCriptOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCriptNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCarConNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCarConOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCarConTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picValidNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picValidOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicNomeFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlBTN.ResumeLayout(False)
        CType(Me.Testata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
