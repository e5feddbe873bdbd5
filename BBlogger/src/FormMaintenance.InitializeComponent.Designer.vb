Partial Class FormMaintenance
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMaintenance))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.CheckLogQTH = New System.Windows.Forms.CheckBox
        Me.CheckHAMQTH = New System.Windows.Forms.CheckBox
        Me.ChecKQRZ = New System.Windows.Forms.CheckBox
        Me.OptNoCallbook = New System.Windows.Forms.RadioButton
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.CheckRADAMATO = New System.Windows.Forms.CheckBox
        Me.CheckDBF = New System.Windows.Forms.CheckBox
        Me.CheckRAC = New System.Windows.Forms.CheckBox
        Me.BtnPathRadamato = New System.Windows.Forms.Button
        Me.TextRadamato = New System.Windows.Forms.TextBox
        Me.BtnPathLogvrr = New System.Windows.Forms.Button
        Me.BtnPathRac = New System.Windows.Forms.Button
        Me.TextLogvrr = New System.Windows.Forms.TextBox
        Me.TextRac = New System.Windows.Forms.TextBox
        Me.BtnOK = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.btnManutenzioneDB = New System.Windows.Forms.Button
        Me.BtnRestore = New System.Windows.Forms.Button
        Me.BtnBackUp = New System.Windows.Forms.Button
        Me.BtnDefPwr = New System.Windows.Forms.Button
        Me.BtnCheckSwl = New System.Windows.Forms.Button
        Me.Pblog = New System.Windows.Forms.ProgressBar
        Me.BtnManagers = New System.Windows.Forms.Button
        Me.PwrRtty = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.PwrCw = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.PwrDigi = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.BtnPower = New System.Windows.Forms.Button
        Me.PwrPhone = New System.Windows.Forms.NumericUpDown
        Me.Label33 = New System.Windows.Forms.Label
        Me.BtnCheckFreq = New System.Windows.Forms.Button
        Me.BtnCheckQrb = New System.Windows.Forms.Button
        Me.CheckDatedxcc = New System.Windows.Forms.CheckBox
        Me.Maxdatedxcc = New System.Windows.Forms.DateTimePicker
        Me.Lblmindatedxcc = New System.Windows.Forms.Label
        Me.Lblmaxdatedxcc = New System.Windows.Forms.Label
        Me.Mindatedxcc = New System.Windows.Forms.DateTimePicker
        Me.LblWait = New System.Windows.Forms.Label
        Me.BtnCheckLog = New System.Windows.Forms.Button
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupDate = New System.Windows.Forms.GroupBox
        Me.CheckDate = New System.Windows.Forms.CheckBox
        Me.MaxDate = New System.Windows.Forms.DateTimePicker
        Me.LblMinDate = New System.Windows.Forms.Label
        Me.LblMaxDate = New System.Windows.Forms.Label
        Me.MinDate = New System.Windows.Forms.DateTimePicker
        Me.ListResult = New System.Windows.Forms.ListBox
        Me.LblAw = New System.Windows.Forms.Label
        Me.ComboAw = New System.Windows.Forms.ComboBox
        Me.BtnCheckAw = New System.Windows.Forms.Button
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.txtUpdateIntervallo = New System.Windows.Forms.TextBox
        Me.lblUpdateBBL2 = New System.Windows.Forms.Label
        Me.lblUpdateBBL = New System.Windows.Forms.Label
        Me.gpbRotore = New System.Windows.Forms.GroupBox
        Me.txtRtrUDP = New System.Windows.Forms.TextBox
        Me.txtRtrIP = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.BtnClearPreferred = New System.Windows.Forms.Button
        Me.CheckAutoComplete = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.OptLotwCfm = New System.Windows.Forms.RadioButton
        Me.OptEqslCfm = New System.Windows.Forms.RadioButton
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.OptEditQsoDblClic = New System.Windows.Forms.RadioButton
        Me.OptEditQsoF4 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.CmbLanguage = New System.Windows.Forms.ComboBox
        Me.CmbDefQslS = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.CheckNoqslCBM = New System.Windows.Forms.CheckBox
        Me.Btnfont = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.OptOpenOffice = New System.Windows.Forms.RadioButton
        Me.OptOffice = New System.Windows.Forms.RadioButton
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.LblNote3 = New System.Windows.Forms.Label
        Me.txtNote3 = New System.Windows.Forms.TextBox
        Me.cmbFormato3 = New System.Windows.Forms.ComboBox
        Me.lblFormato3 = New System.Windows.Forms.Label
        Me.lblPorta3 = New System.Windows.Forms.Label
        Me.txtPorta3 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtIP3 = New System.Windows.Forms.TextBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.lblNote2 = New System.Windows.Forms.Label
        Me.txtNote2 = New System.Windows.Forms.TextBox
        Me.cmbFormato2 = New System.Windows.Forms.ComboBox
        Me.lblFormato2 = New System.Windows.Forms.Label
        Me.lblPorta2 = New System.Windows.Forms.Label
        Me.txtPorta2 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtIP2 = New System.Windows.Forms.TextBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.lblNote1 = New System.Windows.Forms.Label
        Me.txtNote1 = New System.Windows.Forms.TextBox
        Me.cmbFormato1 = New System.Windows.Forms.ComboBox
        Me.lblFormato1 = New System.Windows.Forms.Label
        Me.lblPorta1 = New System.Windows.Forms.Label
        Me.txtPorta1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtIP1 = New System.Windows.Forms.TextBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.LinkLabel27 = New System.Windows.Forms.LinkLabel
        Me.LinkIz2bkt = New System.Windows.Forms.LinkLabel
        Me.LinkClublog = New System.Windows.Forms.LinkLabel
        Me.LinkOmnirig = New System.Windows.Forms.LinkLabel
        Me.LinkTorvolia = New System.Windows.Forms.LinkLabel
        Me.LinkHrdlog = New System.Windows.Forms.LinkLabel
        Me.LinkLotw = New System.Windows.Forms.LinkLabel
        Me.LinkEqsl = New System.Windows.Forms.LinkLabel
        Me.LinkgroupIT = New System.Windows.Forms.LinkLabel
        Me.Linkbblogger = New System.Windows.Forms.LinkLabel
        Me.LinkLabel13 = New System.Windows.Forms.LinkLabel
        Me.TextInfo = New System.Windows.Forms.TextBox
        Me.LinkLabel11 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel10 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel9 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel8 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel12 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.LinkLabel14 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel15 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel16 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel17 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel18 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel19 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel20 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel21 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel22 = New System.Windows.Forms.LinkLabel
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.LinkLabel23 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel24 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel25 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel26 = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnSatList = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PwrRtty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PwrCw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PwrDigi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PwrPhone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupDate.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.gpbRotore.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(679, 343)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(671, 317)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Callbooks"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.GroupBox8)
        Me.GroupBox2.Controls.Add(Me.CheckRADAMATO)
        Me.GroupBox2.Controls.Add(Me.CheckDBF)
        Me.GroupBox2.Controls.Add(Me.CheckRAC)
        Me.GroupBox2.Controls.Add(Me.BtnPathRadamato)
        Me.GroupBox2.Controls.Add(Me.TextRadamato)
        Me.GroupBox2.Controls.Add(Me.BtnPathLogvrr)
        Me.GroupBox2.Controls.Add(Me.BtnPathRac)
        Me.GroupBox2.Controls.Add(Me.TextLogvrr)
        Me.GroupBox2.Controls.Add(Me.TextRac)
        Me.GroupBox2.Controls.Add(Me.BtnOK)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(671, 317)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CheckLogQTH)
        Me.GroupBox8.Controls.Add(Me.CheckHAMQTH)
        Me.GroupBox8.Controls.Add(Me.ChecKQRZ)
        Me.GroupBox8.Controls.Add(Me.OptNoCallbook)
        Me.GroupBox8.Controls.Add(Me.PictureBox3)
        Me.GroupBox8.Location = New System.Drawing.Point(9, 20)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(587, 117)
        Me.GroupBox8.TabIndex = 24
        Me.GroupBox8.TabStop = False
        '
        'CheckLogQTH
        '
        Me.CheckLogQTH.AutoSize = True
        Me.CheckLogQTH.Location = New System.Drawing.Point(6, 91)
        Me.CheckLogQTH.Name = "CheckLogQTH"
        Me.CheckLogQTH.Size = New System.Drawing.Size(156, 17)
        Me.CheckLogQTH.TabIndex = 37
        Me.CheckLogQTH.Text = "Callbook = QTH Logged"
        Me.CheckLogQTH.UseVisualStyleBackColor = True
        '
        'CheckHAMQTH
        '
        Me.CheckHAMQTH.AutoSize = True
        Me.CheckHAMQTH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CheckHAMQTH.Location = New System.Drawing.Point(6, 68)
        Me.CheckHAMQTH.Name = "CheckHAMQTH"
        Me.CheckHAMQTH.Size = New System.Drawing.Size(133, 17)
        Me.CheckHAMQTH.TabIndex = 27
        Me.CheckHAMQTH.Text = "Auto HAMQTH.COM"
        Me.CheckHAMQTH.UseVisualStyleBackColor = True
        '
        'ChecKQRZ
        '
        Me.ChecKQRZ.AutoSize = True
        Me.ChecKQRZ.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ChecKQRZ.Location = New System.Drawing.Point(6, 45)
        Me.ChecKQRZ.Name = "ChecKQRZ"
        Me.ChecKQRZ.Size = New System.Drawing.Size(107, 17)
        Me.ChecKQRZ.TabIndex = 26
        Me.ChecKQRZ.Text = "Auto QRZ.COM"
        Me.ChecKQRZ.UseVisualStyleBackColor = True
        '
        'OptNoCallbook
        '
        Me.OptNoCallbook.AutoSize = True
        Me.OptNoCallbook.Checked = True
        Me.OptNoCallbook.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.OptNoCallbook.Location = New System.Drawing.Point(6, 20)
        Me.OptNoCallbook.Name = "OptNoCallbook"
        Me.OptNoCallbook.Size = New System.Drawing.Size(116, 17)
        Me.OptNoCallbook.TabIndex = 5
        Me.OptNoCallbook.TabStop = True
        Me.OptNoCallbook.Text = "On-line Callbook"
        Me.OptNoCallbook.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(419, 20)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(162, 65)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 23
        Me.PictureBox3.TabStop = False
        '
        'CheckRADAMATO
        '
        Me.CheckRADAMATO.AutoSize = True
        Me.CheckRADAMATO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CheckRADAMATO.Location = New System.Drawing.Point(15, 215)
        Me.CheckRADAMATO.Name = "CheckRADAMATO"
        Me.CheckRADAMATO.Size = New System.Drawing.Size(91, 17)
        Me.CheckRADAMATO.TabIndex = 22
        Me.CheckRADAMATO.Text = "RADAMATO"
        Me.CheckRADAMATO.UseVisualStyleBackColor = True
        '
        'CheckDBF
        '
        Me.CheckDBF.AutoSize = True
        Me.CheckDBF.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CheckDBF.Location = New System.Drawing.Point(15, 189)
        Me.CheckDBF.Name = "CheckDBF"
        Me.CheckDBF.Size = New System.Drawing.Size(88, 17)
        Me.CheckDBF.TabIndex = 21
        Me.CheckDBF.Text = "WORLD.dbf"
        Me.CheckDBF.UseVisualStyleBackColor = True
        '
        'CheckRAC
        '
        Me.CheckRAC.AutoSize = True
        Me.CheckRAC.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CheckRAC.Location = New System.Drawing.Point(15, 162)
        Me.CheckRAC.Name = "CheckRAC"
        Me.CheckRAC.Size = New System.Drawing.Size(58, 17)
        Me.CheckRAC.TabIndex = 20
        Me.CheckRAC.Text = "R.A.C."
        Me.CheckRAC.UseVisualStyleBackColor = True
        '
        'BtnPathRadamato
        '
        Me.BtnPathRadamato.Location = New System.Drawing.Point(602, 213)
        Me.BtnPathRadamato.Name = "BtnPathRadamato"
        Me.BtnPathRadamato.Size = New System.Drawing.Size(31, 18)
        Me.BtnPathRadamato.TabIndex = 18
        Me.BtnPathRadamato.Text = "\..."
        Me.BtnPathRadamato.UseVisualStyleBackColor = True
        '
        'TextRadamato
        '
        Me.TextRadamato.Location = New System.Drawing.Point(150, 214)
        Me.TextRadamato.Name = "TextRadamato"
        Me.TextRadamato.Size = New System.Drawing.Size(446, 21)
        Me.TextRadamato.TabIndex = 17
        '
        'BtnPathLogvrr
        '
        Me.BtnPathLogvrr.Location = New System.Drawing.Point(602, 187)
        Me.BtnPathLogvrr.Name = "BtnPathLogvrr"
        Me.BtnPathLogvrr.Size = New System.Drawing.Size(31, 18)
        Me.BtnPathLogvrr.TabIndex = 15
        Me.BtnPathLogvrr.Text = "\..."
        Me.BtnPathLogvrr.UseVisualStyleBackColor = True
        '
        'BtnPathRac
        '
        Me.BtnPathRac.Location = New System.Drawing.Point(602, 160)
        Me.BtnPathRac.Name = "BtnPathRac"
        Me.BtnPathRac.Size = New System.Drawing.Size(31, 18)
        Me.BtnPathRac.TabIndex = 14
        Me.BtnPathRac.Text = "\..."
        Me.BtnPathRac.UseVisualStyleBackColor = True
        '
        'TextLogvrr
        '
        Me.TextLogvrr.Location = New System.Drawing.Point(150, 187)
        Me.TextLogvrr.Name = "TextLogvrr"
        Me.TextLogvrr.Size = New System.Drawing.Size(446, 21)
        Me.TextLogvrr.TabIndex = 13
        '
        'TextRac
        '
        Me.TextRac.Location = New System.Drawing.Point(150, 160)
        Me.TextRac.Name = "TextRac"
        Me.TextRac.Size = New System.Drawing.Size(446, 21)
        Me.TextRac.TabIndex = 7
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(528, 262)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(68, 22)
        Me.BtnOK.TabIndex = 6
        Me.BtnOK.Text = "Ok"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(671, 317)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Utilities"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnManutenzioneDB)
        Me.GroupBox5.Controls.Add(Me.BtnRestore)
        Me.GroupBox5.Controls.Add(Me.BtnBackUp)
        Me.GroupBox5.Controls.Add(Me.BtnDefPwr)
        Me.GroupBox5.Controls.Add(Me.BtnCheckSwl)
        Me.GroupBox5.Controls.Add(Me.Pblog)
        Me.GroupBox5.Controls.Add(Me.BtnManagers)
        Me.GroupBox5.Controls.Add(Me.PwrRtty)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.PwrCw)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.PwrDigi)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.BtnPower)
        Me.GroupBox5.Controls.Add(Me.PwrPhone)
        Me.GroupBox5.Controls.Add(Me.Label33)
        Me.GroupBox5.Controls.Add(Me.BtnCheckFreq)
        Me.GroupBox5.Controls.Add(Me.BtnCheckQrb)
        Me.GroupBox5.Controls.Add(Me.CheckDatedxcc)
        Me.GroupBox5.Controls.Add(Me.Maxdatedxcc)
        Me.GroupBox5.Controls.Add(Me.Lblmindatedxcc)
        Me.GroupBox5.Controls.Add(Me.Lblmaxdatedxcc)
        Me.GroupBox5.Controls.Add(Me.Mindatedxcc)
        Me.GroupBox5.Controls.Add(Me.LblWait)
        Me.GroupBox5.Controls.Add(Me.BtnCheckLog)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(665, 311)
        Me.GroupBox5.TabIndex = 18
        Me.GroupBox5.TabStop = False
        '
        'btnManutenzioneDB
        '
        Me.btnManutenzioneDB.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnManutenzioneDB.ForeColor = System.Drawing.Color.Red
        Me.btnManutenzioneDB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnManutenzioneDB.Location = New System.Drawing.Point(77, 20)
        Me.btnManutenzioneDB.Name = "btnManutenzioneDB"
        Me.btnManutenzioneDB.Size = New System.Drawing.Size(202, 26)
        Me.btnManutenzioneDB.TabIndex = 118
        Me.btnManutenzioneDB.Text = "MAINTENANCE"
        Me.btnManutenzioneDB.UseVisualStyleBackColor = True
        '
        'BtnRestore
        '
        Me.BtnRestore.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRestore.Image = CType(resources.GetObject("BtnRestore.Image"), System.Drawing.Image)
        Me.BtnRestore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnRestore.Location = New System.Drawing.Point(480, 20)
        Me.BtnRestore.Name = "BtnRestore"
        Me.BtnRestore.Size = New System.Drawing.Size(170, 26)
        Me.BtnRestore.TabIndex = 1
        Me.BtnRestore.Text = "DATABASE RESTORE"
        Me.BtnRestore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnRestore.UseVisualStyleBackColor = True
        '
        'BtnBackUp
        '
        Me.BtnBackUp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBackUp.Image = CType(resources.GetObject("BtnBackUp.Image"), System.Drawing.Image)
        Me.BtnBackUp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnBackUp.Location = New System.Drawing.Point(299, 20)
        Me.BtnBackUp.Name = "BtnBackUp"
        Me.BtnBackUp.Size = New System.Drawing.Size(170, 26)
        Me.BtnBackUp.TabIndex = 0
        Me.BtnBackUp.Text = "DATABASE BACKUP"
        Me.BtnBackUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnBackUp.UseVisualStyleBackColor = True
        '
        'BtnDefPwr
        '
        Me.BtnDefPwr.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDefPwr.Location = New System.Drawing.Point(123, 111)
        Me.BtnDefPwr.Name = "BtnDefPwr"
        Me.BtnDefPwr.Size = New System.Drawing.Size(55, 21)
        Me.BtnDefPwr.TabIndex = 117
        Me.BtnDefPwr.Text = "Qso Def."
        Me.BtnDefPwr.UseVisualStyleBackColor = True
        '
        'BtnCheckSwl
        '
        Me.BtnCheckSwl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnCheckSwl.Location = New System.Drawing.Point(12, 192)
        Me.BtnCheckSwl.Name = "BtnCheckSwl"
        Me.BtnCheckSwl.Size = New System.Drawing.Size(166, 21)
        Me.BtnCheckSwl.TabIndex = 116
        Me.BtnCheckSwl.Text = "SWL COMMENT > Call WKD"
        Me.BtnCheckSwl.UseVisualStyleBackColor = False
        '
        'Pblog
        '
        Me.Pblog.BackColor = System.Drawing.Color.MediumSpringGreen
        Me.Pblog.Location = New System.Drawing.Point(12, 269)
        Me.Pblog.Name = "Pblog"
        Me.Pblog.Size = New System.Drawing.Size(632, 10)
        Me.Pblog.TabIndex = 115
        '
        'BtnManagers
        '
        Me.BtnManagers.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnManagers.Location = New System.Drawing.Point(12, 165)
        Me.BtnManagers.Name = "BtnManagers"
        Me.BtnManagers.Size = New System.Drawing.Size(166, 21)
        Me.BtnManagers.TabIndex = 114
        Me.BtnManagers.Text = "Check Log Managers"
        Me.BtnManagers.UseVisualStyleBackColor = False
        '
        'PwrRtty
        '
        Me.PwrRtty.BackColor = System.Drawing.Color.White
        Me.PwrRtty.DecimalPlaces = 1
        Me.PwrRtty.ForeColor = System.Drawing.Color.Black
        Me.PwrRtty.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.PwrRtty.Location = New System.Drawing.Point(593, 115)
        Me.PwrRtty.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.PwrRtty.Name = "PwrRtty"
        Me.PwrRtty.Size = New System.Drawing.Size(63, 21)
        Me.PwrRtty.TabIndex = 113
        Me.PwrRtty.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PwrRtty.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(552, 117)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 112
        Me.Label4.Text = "RTTY"
        '
        'PwrCw
        '
        Me.PwrCw.BackColor = System.Drawing.Color.White
        Me.PwrCw.DecimalPlaces = 1
        Me.PwrCw.ForeColor = System.Drawing.Color.Black
        Me.PwrCw.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.PwrCw.Location = New System.Drawing.Point(464, 115)
        Me.PwrCw.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.PwrCw.Name = "PwrCw"
        Me.PwrCw.Size = New System.Drawing.Size(63, 21)
        Me.PwrCw.TabIndex = 111
        Me.PwrCw.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PwrCw.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(316, 117)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 13)
        Me.Label3.TabIndex = 110
        Me.Label3.Text = "Digi"
        '
        'PwrDigi
        '
        Me.PwrDigi.BackColor = System.Drawing.Color.White
        Me.PwrDigi.DecimalPlaces = 1
        Me.PwrDigi.ForeColor = System.Drawing.Color.Black
        Me.PwrDigi.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.PwrDigi.Location = New System.Drawing.Point(349, 115)
        Me.PwrDigi.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.PwrDigi.Name = "PwrDigi"
        Me.PwrDigi.Size = New System.Drawing.Size(63, 21)
        Me.PwrDigi.TabIndex = 109
        Me.PwrDigi.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PwrDigi.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(438, 117)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 108
        Me.Label2.Text = "CW"
        '
        'BtnPower
        '
        Me.BtnPower.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnPower.Location = New System.Drawing.Point(12, 111)
        Me.BtnPower.Name = "BtnPower"
        Me.BtnPower.Size = New System.Drawing.Size(105, 21)
        Me.BtnPower.TabIndex = 107
        Me.BtnPower.Text = "Set Log Tx Pwr"
        Me.BtnPower.UseVisualStyleBackColor = False
        '
        'PwrPhone
        '
        Me.PwrPhone.BackColor = System.Drawing.Color.White
        Me.PwrPhone.DecimalPlaces = 1
        Me.PwrPhone.ForeColor = System.Drawing.Color.Black
        Me.PwrPhone.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.PwrPhone.Location = New System.Drawing.Point(237, 115)
        Me.PwrPhone.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.PwrPhone.Name = "PwrPhone"
        Me.PwrPhone.Size = New System.Drawing.Size(63, 21)
        Me.PwrPhone.TabIndex = 106
        Me.PwrPhone.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PwrPhone.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(190, 117)
        Me.Label33.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(42, 13)
        Me.Label33.TabIndex = 105
        Me.Label33.Text = "Phone"
        '
        'BtnCheckFreq
        '
        Me.BtnCheckFreq.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnCheckFreq.Location = New System.Drawing.Point(12, 84)
        Me.BtnCheckFreq.Name = "BtnCheckFreq"
        Me.BtnCheckFreq.Size = New System.Drawing.Size(166, 21)
        Me.BtnCheckFreq.TabIndex = 31
        Me.BtnCheckFreq.Text = "Check Log FREQ."
        Me.BtnCheckFreq.UseVisualStyleBackColor = False
        '
        'BtnCheckQrb
        '
        Me.BtnCheckQrb.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnCheckQrb.Location = New System.Drawing.Point(12, 57)
        Me.BtnCheckQrb.Name = "BtnCheckQrb"
        Me.BtnCheckQrb.Size = New System.Drawing.Size(166, 21)
        Me.BtnCheckQrb.TabIndex = 30
        Me.BtnCheckQrb.Text = "Check Log QRB"
        Me.BtnCheckQrb.UseVisualStyleBackColor = False
        '
        'CheckDatedxcc
        '
        Me.CheckDatedxcc.AutoSize = True
        Me.CheckDatedxcc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckDatedxcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckDatedxcc.Location = New System.Drawing.Point(42, 227)
        Me.CheckDatedxcc.Name = "CheckDatedxcc"
        Me.CheckDatedxcc.Size = New System.Drawing.Size(128, 17)
        Me.CheckDatedxcc.TabIndex = 29
        Me.CheckDatedxcc.Text = "Range Date Qso >"
        Me.CheckDatedxcc.UseVisualStyleBackColor = True
        '
        'Maxdatedxcc
        '
        Me.Maxdatedxcc.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Maxdatedxcc.Location = New System.Drawing.Point(511, 223)
        Me.Maxdatedxcc.Name = "Maxdatedxcc"
        Me.Maxdatedxcc.Size = New System.Drawing.Size(100, 21)
        Me.Maxdatedxcc.TabIndex = 28
        '
        'Lblmindatedxcc
        '
        Me.Lblmindatedxcc.AutoSize = True
        Me.Lblmindatedxcc.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblmindatedxcc.Location = New System.Drawing.Point(224, 228)
        Me.Lblmindatedxcc.Name = "Lblmindatedxcc"
        Me.Lblmindatedxcc.Size = New System.Drawing.Size(55, 13)
        Me.Lblmindatedxcc.TabIndex = 27
        Me.Lblmindatedxcc.Text = "Data >="
        '
        'Lblmaxdatedxcc
        '
        Me.Lblmaxdatedxcc.AutoSize = True
        Me.Lblmaxdatedxcc.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblmaxdatedxcc.Location = New System.Drawing.Point(438, 228)
        Me.Lblmaxdatedxcc.Name = "Lblmaxdatedxcc"
        Me.Lblmaxdatedxcc.Size = New System.Drawing.Size(55, 13)
        Me.Lblmaxdatedxcc.TabIndex = 26
        Me.Lblmaxdatedxcc.Text = "Data <="
        '
        'Mindatedxcc
        '
        Me.Mindatedxcc.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Mindatedxcc.Location = New System.Drawing.Point(306, 224)
        Me.Mindatedxcc.Name = "Mindatedxcc"
        Me.Mindatedxcc.Size = New System.Drawing.Size(98, 21)
        Me.Mindatedxcc.TabIndex = 25
        '
        'LblWait
        '
        Me.LblWait.AutoSize = True
        Me.LblWait.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWait.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblWait.Location = New System.Drawing.Point(22, 253)
        Me.LblWait.Name = "LblWait"
        Me.LblWait.Size = New System.Drawing.Size(0, 13)
        Me.LblWait.TabIndex = 16
        '
        'BtnCheckLog
        '
        Me.BtnCheckLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BtnCheckLog.Location = New System.Drawing.Point(12, 138)
        Me.BtnCheckLog.Name = "BtnCheckLog"
        Me.BtnCheckLog.Size = New System.Drawing.Size(166, 21)
        Me.BtnCheckLog.TabIndex = 14
        Me.BtnCheckLog.Text = "Check Log DXCC "
        Me.BtnCheckLog.UseVisualStyleBackColor = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(671, 317)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "AwardAutoChecking"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.GroupDate)
        Me.GroupBox1.Controls.Add(Me.ListResult)
        Me.GroupBox1.Controls.Add(Me.LblAw)
        Me.GroupBox1.Controls.Add(Me.ComboAw)
        Me.GroupBox1.Controls.Add(Me.BtnCheckAw)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(671, 317)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'GroupDate
        '
        Me.GroupDate.Controls.Add(Me.CheckDate)
        Me.GroupDate.Controls.Add(Me.MaxDate)
        Me.GroupDate.Controls.Add(Me.LblMinDate)
        Me.GroupDate.Controls.Add(Me.LblMaxDate)
        Me.GroupDate.Controls.Add(Me.MinDate)
        Me.GroupDate.Location = New System.Drawing.Point(11, 46)
        Me.GroupDate.Name = "GroupDate"
        Me.GroupDate.Size = New System.Drawing.Size(652, 47)
        Me.GroupDate.TabIndex = 25
        Me.GroupDate.TabStop = False
        '
        'CheckDate
        '
        Me.CheckDate.AutoSize = True
        Me.CheckDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckDate.Location = New System.Drawing.Point(42, 20)
        Me.CheckDate.Name = "CheckDate"
        Me.CheckDate.Size = New System.Drawing.Size(128, 17)
        Me.CheckDate.TabIndex = 29
        Me.CheckDate.Text = "Range Date Qso >"
        Me.CheckDate.UseVisualStyleBackColor = True
        '
        'MaxDate
        '
        Me.MaxDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MaxDate.Location = New System.Drawing.Point(511, 16)
        Me.MaxDate.Name = "MaxDate"
        Me.MaxDate.Size = New System.Drawing.Size(100, 21)
        Me.MaxDate.TabIndex = 28
        '
        'LblMinDate
        '
        Me.LblMinDate.AutoSize = True
        Me.LblMinDate.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinDate.Location = New System.Drawing.Point(240, 20)
        Me.LblMinDate.Name = "LblMinDate"
        Me.LblMinDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMinDate.TabIndex = 27
        Me.LblMinDate.Text = "Data >="
        '
        'LblMaxDate
        '
        Me.LblMaxDate.AutoSize = True
        Me.LblMaxDate.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxDate.Location = New System.Drawing.Point(450, 20)
        Me.LblMaxDate.Name = "LblMaxDate"
        Me.LblMaxDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMaxDate.TabIndex = 26
        Me.LblMaxDate.Text = "Data <="
        '
        'MinDate
        '
        Me.MinDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MinDate.Location = New System.Drawing.Point(314, 16)
        Me.MinDate.Name = "MinDate"
        Me.MinDate.Size = New System.Drawing.Size(98, 21)
        Me.MinDate.TabIndex = 25
        '
        'ListResult
        '
        Me.ListResult.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListResult.FormattingEnabled = True
        Me.ListResult.Location = New System.Drawing.Point(3, 154)
        Me.ListResult.Name = "ListResult"
        Me.ListResult.Size = New System.Drawing.Size(665, 160)
        Me.ListResult.TabIndex = 3
        '
        'LblAw
        '
        Me.LblAw.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LblAw.Location = New System.Drawing.Point(6, 22)
        Me.LblAw.Name = "LblAw"
        Me.LblAw.Size = New System.Drawing.Size(198, 13)
        Me.LblAw.TabIndex = 2
        Me.LblAw.Text = "Scelta Award da analizzare >"
        Me.LblAw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboAw
        '
        Me.ComboAw.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAw.FormattingEnabled = True
        Me.ComboAw.Location = New System.Drawing.Point(210, 19)
        Me.ComboAw.Name = "ComboAw"
        Me.ComboAw.Size = New System.Drawing.Size(279, 21)
        Me.ComboAw.Sorted = True
        Me.ComboAw.TabIndex = 1
        '
        'BtnCheckAw
        '
        Me.BtnCheckAw.Location = New System.Drawing.Point(506, 18)
        Me.BtnCheckAw.Name = "BtnCheckAw"
        Me.BtnCheckAw.Size = New System.Drawing.Size(157, 21)
        Me.BtnCheckAw.TabIndex = 0
        Me.BtnCheckAw.Text = "Inizia il controllo"
        Me.BtnCheckAw.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(671, 317)
        Me.TabPage1.TabIndex = 4
        Me.TabPage1.Text = "Preferences"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnSatList)
        Me.GroupBox6.Controls.Add(Me.txtUpdateIntervallo)
        Me.GroupBox6.Controls.Add(Me.lblUpdateBBL2)
        Me.GroupBox6.Controls.Add(Me.lblUpdateBBL)
        Me.GroupBox6.Controls.Add(Me.gpbRotore)
        Me.GroupBox6.Controls.Add(Me.BtnClearPreferred)
        Me.GroupBox6.Controls.Add(Me.CheckAutoComplete)
        Me.GroupBox6.Controls.Add(Me.GroupBox3)
        Me.GroupBox6.Controls.Add(Me.GroupBox7)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.CmbLanguage)
        Me.GroupBox6.Controls.Add(Me.CmbDefQslS)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.CheckNoqslCBM)
        Me.GroupBox6.Controls.Add(Me.Btnfont)
        Me.GroupBox6.Controls.Add(Me.GroupBox4)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(671, 317)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        '
        'txtUpdateIntervallo
        '
        Me.txtUpdateIntervallo.BackColor = System.Drawing.Color.White
        Me.txtUpdateIntervallo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUpdateIntervallo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUpdateIntervallo.ForeColor = System.Drawing.Color.Black
        Me.txtUpdateIntervallo.Location = New System.Drawing.Point(298, 14)
        Me.txtUpdateIntervallo.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.txtUpdateIntervallo.MaxLength = 12
        Me.txtUpdateIntervallo.Name = "txtUpdateIntervallo"
        Me.txtUpdateIntervallo.Size = New System.Drawing.Size(41, 21)
        Me.txtUpdateIntervallo.TabIndex = 134
        Me.txtUpdateIntervallo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblUpdateBBL2
        '
        Me.lblUpdateBBL2.AutoSize = True
        Me.lblUpdateBBL2.ForeColor = System.Drawing.Color.Black
        Me.lblUpdateBBL2.Location = New System.Drawing.Point(344, 17)
        Me.lblUpdateBBL2.Name = "lblUpdateBBL2"
        Me.lblUpdateBBL2.Size = New System.Drawing.Size(141, 13)
        Me.lblUpdateBBL2.TabIndex = 133
        Me.lblUpdateBBL2.Text = "days ( 0 for not control)"
        '
        'lblUpdateBBL
        '
        Me.lblUpdateBBL.ForeColor = System.Drawing.Color.Black
        Me.lblUpdateBBL.Location = New System.Drawing.Point(17, 17)
        Me.lblUpdateBBL.Name = "lblUpdateBBL"
        Me.lblUpdateBBL.Size = New System.Drawing.Size(276, 13)
        Me.lblUpdateBBL.TabIndex = 132
        Me.lblUpdateBBL.Text = "Check for BBLogger updates every"
        Me.lblUpdateBBL.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gpbRotore
        '
        Me.gpbRotore.Controls.Add(Me.txtRtrUDP)
        Me.gpbRotore.Controls.Add(Me.txtRtrIP)
        Me.gpbRotore.Controls.Add(Me.Label40)
        Me.gpbRotore.Controls.Add(Me.Label41)
        Me.gpbRotore.Location = New System.Drawing.Point(276, 194)
        Me.gpbRotore.Name = "gpbRotore"
        Me.gpbRotore.Size = New System.Drawing.Size(268, 69)
        Me.gpbRotore.TabIndex = 131
        Me.gpbRotore.TabStop = False
        Me.gpbRotore.Text = "Rotator"
        '
        'txtRtrUDP
        '
        Me.txtRtrUDP.BackColor = System.Drawing.Color.White
        Me.txtRtrUDP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRtrUDP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRtrUDP.ForeColor = System.Drawing.Color.Black
        Me.txtRtrUDP.Location = New System.Drawing.Point(183, 26)
        Me.txtRtrUDP.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.txtRtrUDP.MaxLength = 12
        Me.txtRtrUDP.Name = "txtRtrUDP"
        Me.txtRtrUDP.Size = New System.Drawing.Size(61, 21)
        Me.txtRtrUDP.TabIndex = 127
        Me.txtRtrUDP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRtrIP
        '
        Me.txtRtrIP.BackColor = System.Drawing.Color.White
        Me.txtRtrIP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRtrIP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRtrIP.ForeColor = System.Drawing.Color.Black
        Me.txtRtrIP.Location = New System.Drawing.Point(34, 26)
        Me.txtRtrIP.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.txtRtrIP.MaxLength = 15
        Me.txtRtrIP.Name = "txtRtrIP"
        Me.txtRtrIP.Size = New System.Drawing.Size(84, 21)
        Me.txtRtrIP.TabIndex = 129
        Me.txtRtrIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label40.Location = New System.Drawing.Point(122, 26)
        Me.Label40.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(57, 13)
        Me.Label40.TabIndex = 128
        Me.Label40.Text = "UDP Port"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label41.Location = New System.Drawing.Point(11, 26)
        Me.Label41.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(19, 13)
        Me.Label41.TabIndex = 130
        Me.Label41.Text = "IP"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnClearPreferred
        '
        Me.BtnClearPreferred.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClearPreferred.Location = New System.Drawing.Point(523, 151)
        Me.BtnClearPreferred.Name = "BtnClearPreferred"
        Me.BtnClearPreferred.Size = New System.Drawing.Size(140, 22)
        Me.BtnClearPreferred.TabIndex = 38
        Me.BtnClearPreferred.Text = "Clear favorite calls"
        Me.BtnClearPreferred.UseVisualStyleBackColor = True
        '
        'CheckAutoComplete
        '
        Me.CheckAutoComplete.AutoSize = True
        Me.CheckAutoComplete.Location = New System.Drawing.Point(276, 157)
        Me.CheckAutoComplete.Name = "CheckAutoComplete"
        Me.CheckAutoComplete.Size = New System.Drawing.Size(209, 17)
        Me.CheckAutoComplete.TabIndex = 36
        Me.CheckAutoComplete.Text = "AutoComplete Favorite Callsigns"
        Me.CheckAutoComplete.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.OptLotwCfm)
        Me.GroupBox3.Controls.Add(Me.OptEqslCfm)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 226)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(237, 69)
        Me.GroupBox3.TabIndex = 35
        Me.GroupBox3.TabStop = False
        '
        'OptLotwCfm
        '
        Me.OptLotwCfm.AutoSize = True
        Me.OptLotwCfm.Location = New System.Drawing.Point(12, 41)
        Me.OptLotwCfm.Name = "OptLotwCfm"
        Me.OptLotwCfm.Size = New System.Drawing.Size(159, 17)
        Me.OptLotwCfm.TabIndex = 1
        Me.OptLotwCfm.Text = "Marker on log LoTw cfm"
        Me.OptLotwCfm.UseVisualStyleBackColor = True
        '
        'OptEqslCfm
        '
        Me.OptEqslCfm.AutoSize = True
        Me.OptEqslCfm.Checked = True
        Me.OptEqslCfm.Location = New System.Drawing.Point(12, 20)
        Me.OptEqslCfm.Name = "OptEqslCfm"
        Me.OptEqslCfm.Size = New System.Drawing.Size(158, 17)
        Me.OptEqslCfm.TabIndex = 0
        Me.OptEqslCfm.TabStop = True
        Me.OptEqslCfm.Text = "Marker on log eQSL cfm"
        Me.OptEqslCfm.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.OptEditQsoDblClic)
        Me.GroupBox7.Controls.Add(Me.OptEditQsoF4)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 141)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(237, 69)
        Me.GroupBox7.TabIndex = 34
        Me.GroupBox7.TabStop = False
        '
        'OptEditQsoDblClic
        '
        Me.OptEditQsoDblClic.AutoSize = True
        Me.OptEditQsoDblClic.Location = New System.Drawing.Point(12, 41)
        Me.OptEditQsoDblClic.Name = "OptEditQsoDblClic"
        Me.OptEditQsoDblClic.Size = New System.Drawing.Size(168, 17)
        Me.OptEditQsoDblClic.TabIndex = 1
        Me.OptEditQsoDblClic.TabStop = True
        Me.OptEditQsoDblClic.Text = "Edit QSO with double click"
        Me.OptEditQsoDblClic.UseVisualStyleBackColor = True
        '
        'OptEditQsoF4
        '
        Me.OptEditQsoF4.AutoSize = True
        Me.OptEditQsoF4.Location = New System.Drawing.Point(12, 20)
        Me.OptEditQsoF4.Name = "OptEditQsoF4"
        Me.OptEditQsoF4.Size = New System.Drawing.Size(115, 17)
        Me.OptEditQsoF4.TabIndex = 0
        Me.OptEditQsoF4.TabStop = True
        Me.OptEditQsoF4.Text = "Edit QSO with F4"
        Me.OptEditQsoF4.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(274, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(74, 13)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Language >"
        '
        'CmbLanguage
        '
        Me.CmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLanguage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmbLanguage.FormattingEnabled = True
        Me.CmbLanguage.Location = New System.Drawing.Point(369, 45)
        Me.CmbLanguage.Name = "CmbLanguage"
        Me.CmbLanguage.Size = New System.Drawing.Size(116, 21)
        Me.CmbLanguage.TabIndex = 33
        '
        'CmbDefQslS
        '
        Me.CmbDefQslS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDefQslS.FormattingEnabled = True
        Me.CmbDefQslS.Items.AddRange(New Object() {"N", "I"})
        Me.CmbDefQslS.Location = New System.Drawing.Point(368, 82)
        Me.CmbDefQslS.Name = "CmbDefQslS"
        Me.CmbDefQslS.Size = New System.Drawing.Size(48, 21)
        Me.CmbDefQslS.TabIndex = 22
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(273, 85)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Default QSLs"
        '
        'CheckNoqslCBM
        '
        Me.CheckNoqslCBM.AutoSize = True
        Me.CheckNoqslCBM.Location = New System.Drawing.Point(276, 125)
        Me.CheckNoqslCBM.Name = "CheckNoqslCBM"
        Me.CheckNoqslCBM.Size = New System.Drawing.Size(246, 17)
        Me.CheckNoqslCBM.TabIndex = 20
        Me.CheckNoqslCBM.Text = "Not send QSL for same call/band/mode"
        Me.CheckNoqslCBM.UseVisualStyleBackColor = True
        '
        'Btnfont
        '
        Me.Btnfont.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btnfont.Location = New System.Drawing.Point(524, 46)
        Me.Btnfont.Name = "Btnfont"
        Me.Btnfont.Size = New System.Drawing.Size(140, 22)
        Me.Btnfont.TabIndex = 17
        Me.Btnfont.Text = "Preferred Font"
        Me.Btnfont.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.OptOpenOffice)
        Me.GroupBox4.Controls.Add(Me.OptOffice)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 45)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(237, 73)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        '
        'OptOpenOffice
        '
        Me.OptOpenOffice.AutoSize = True
        Me.OptOpenOffice.Location = New System.Drawing.Point(12, 41)
        Me.OptOpenOffice.Name = "OptOpenOffice"
        Me.OptOpenOffice.Size = New System.Drawing.Size(200, 17)
        Me.OptOpenOffice.TabIndex = 1
        Me.OptOpenOffice.TabStop = True
        Me.OptOpenOffice.Text = "Documents in OpenOffice (Sun)"
        Me.OptOpenOffice.UseVisualStyleBackColor = True
        '
        'OptOffice
        '
        Me.OptOffice.AutoSize = True
        Me.OptOffice.Location = New System.Drawing.Point(12, 17)
        Me.OptOffice.Name = "OptOffice"
        Me.OptOffice.Size = New System.Drawing.Size(203, 17)
        Me.OptOffice.TabIndex = 0
        Me.OptOffice.TabStop = True
        Me.OptOffice.Text = "Documents in Office (Microsoft)"
        Me.OptOffice.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox9)
        Me.TabPage6.Controls.Add(Me.GroupBox10)
        Me.TabPage6.Controls.Add(Me.GroupBox11)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(671, 317)
        Me.TabPage6.TabIndex = 6
        Me.TabPage6.Text = "QSO UDP Broadcast"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.LblNote3)
        Me.GroupBox9.Controls.Add(Me.txtNote3)
        Me.GroupBox9.Controls.Add(Me.cmbFormato3)
        Me.GroupBox9.Controls.Add(Me.lblFormato3)
        Me.GroupBox9.Controls.Add(Me.lblPorta3)
        Me.GroupBox9.Controls.Add(Me.txtPorta3)
        Me.GroupBox9.Controls.Add(Me.Label9)
        Me.GroupBox9.Controls.Add(Me.txtIP3)
        Me.GroupBox9.Location = New System.Drawing.Point(68, 209)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(528, 100)
        Me.GroupBox9.TabIndex = 14
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "UDP 3"
        '
        'LblNote3
        '
        Me.LblNote3.AutoSize = True
        Me.LblNote3.Location = New System.Drawing.Point(19, 67)
        Me.LblNote3.Name = "LblNote3"
        Me.LblNote3.Size = New System.Drawing.Size(39, 13)
        Me.LblNote3.TabIndex = 7
        Me.LblNote3.Text = "Notes"
        '
        'txtNote3
        '
        Me.txtNote3.Location = New System.Drawing.Point(78, 64)
        Me.txtNote3.Name = "txtNote3"
        Me.txtNote3.Size = New System.Drawing.Size(417, 21)
        Me.txtNote3.TabIndex = 6
        '
        'cmbFormato3
        '
        Me.cmbFormato3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormato3.FormattingEnabled = True
        Me.cmbFormato3.Items.AddRange(New Object() {"ADIF", "XML (N1MM)"})
        Me.cmbFormato3.Location = New System.Drawing.Point(398, 31)
        Me.cmbFormato3.Name = "cmbFormato3"
        Me.cmbFormato3.Size = New System.Drawing.Size(97, 21)
        Me.cmbFormato3.TabIndex = 5
        '
        'lblFormato3
        '
        Me.lblFormato3.AutoSize = True
        Me.lblFormato3.Location = New System.Drawing.Point(343, 38)
        Me.lblFormato3.Name = "lblFormato3"
        Me.lblFormato3.Size = New System.Drawing.Size(48, 13)
        Me.lblFormato3.TabIndex = 4
        Me.lblFormato3.Text = "Format"
        '
        'lblPorta3
        '
        Me.lblPorta3.AutoSize = True
        Me.lblPorta3.Location = New System.Drawing.Point(223, 35)
        Me.lblPorta3.Name = "lblPorta3"
        Me.lblPorta3.Size = New System.Drawing.Size(31, 13)
        Me.lblPorta3.TabIndex = 3
        Me.lblPorta3.Text = "Port"
        '
        'txtPorta3
        '
        Me.txtPorta3.Location = New System.Drawing.Point(264, 32)
        Me.txtPorta3.Name = "txtPorta3"
        Me.txtPorta3.Size = New System.Drawing.Size(48, 21)
        Me.txtPorta3.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "IP/Host"
        '
        'txtIP3
        '
        Me.txtIP3.Location = New System.Drawing.Point(78, 32)
        Me.txtIP3.Name = "txtIP3"
        Me.txtIP3.Size = New System.Drawing.Size(127, 21)
        Me.txtIP3.TabIndex = 0
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.lblNote2)
        Me.GroupBox10.Controls.Add(Me.txtNote2)
        Me.GroupBox10.Controls.Add(Me.cmbFormato2)
        Me.GroupBox10.Controls.Add(Me.lblFormato2)
        Me.GroupBox10.Controls.Add(Me.lblPorta2)
        Me.GroupBox10.Controls.Add(Me.txtPorta2)
        Me.GroupBox10.Controls.Add(Me.Label1)
        Me.GroupBox10.Controls.Add(Me.txtIP2)
        Me.GroupBox10.Location = New System.Drawing.Point(68, 103)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(528, 100)
        Me.GroupBox10.TabIndex = 13
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "UDP 2"
        '
        'lblNote2
        '
        Me.lblNote2.AutoSize = True
        Me.lblNote2.Location = New System.Drawing.Point(19, 67)
        Me.lblNote2.Name = "lblNote2"
        Me.lblNote2.Size = New System.Drawing.Size(39, 13)
        Me.lblNote2.TabIndex = 7
        Me.lblNote2.Text = "Notes"
        '
        'txtNote2
        '
        Me.txtNote2.Location = New System.Drawing.Point(78, 64)
        Me.txtNote2.Name = "txtNote2"
        Me.txtNote2.Size = New System.Drawing.Size(417, 21)
        Me.txtNote2.TabIndex = 6
        '
        'cmbFormato2
        '
        Me.cmbFormato2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormato2.FormattingEnabled = True
        Me.cmbFormato2.Items.AddRange(New Object() {"ADIF", "XML (N1MM)"})
        Me.cmbFormato2.Location = New System.Drawing.Point(398, 31)
        Me.cmbFormato2.Name = "cmbFormato2"
        Me.cmbFormato2.Size = New System.Drawing.Size(97, 21)
        Me.cmbFormato2.TabIndex = 5
        '
        'lblFormato2
        '
        Me.lblFormato2.AutoSize = True
        Me.lblFormato2.Location = New System.Drawing.Point(343, 38)
        Me.lblFormato2.Name = "lblFormato2"
        Me.lblFormato2.Size = New System.Drawing.Size(48, 13)
        Me.lblFormato2.TabIndex = 4
        Me.lblFormato2.Text = "Format"
        '
        'lblPorta2
        '
        Me.lblPorta2.AutoSize = True
        Me.lblPorta2.Location = New System.Drawing.Point(223, 35)
        Me.lblPorta2.Name = "lblPorta2"
        Me.lblPorta2.Size = New System.Drawing.Size(31, 13)
        Me.lblPorta2.TabIndex = 3
        Me.lblPorta2.Text = "Port"
        '
        'txtPorta2
        '
        Me.txtPorta2.Location = New System.Drawing.Point(264, 32)
        Me.txtPorta2.Name = "txtPorta2"
        Me.txtPorta2.Size = New System.Drawing.Size(48, 21)
        Me.txtPorta2.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "IP/Host"
        '
        'txtIP2
        '
        Me.txtIP2.Location = New System.Drawing.Point(78, 32)
        Me.txtIP2.Name = "txtIP2"
        Me.txtIP2.Size = New System.Drawing.Size(127, 21)
        Me.txtIP2.TabIndex = 0
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.lblNote1)
        Me.GroupBox11.Controls.Add(Me.txtNote1)
        Me.GroupBox11.Controls.Add(Me.cmbFormato1)
        Me.GroupBox11.Controls.Add(Me.lblFormato1)
        Me.GroupBox11.Controls.Add(Me.lblPorta1)
        Me.GroupBox11.Controls.Add(Me.txtPorta1)
        Me.GroupBox11.Controls.Add(Me.Label6)
        Me.GroupBox11.Controls.Add(Me.txtIP1)
        Me.GroupBox11.Location = New System.Drawing.Point(68, 3)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(528, 94)
        Me.GroupBox11.TabIndex = 12
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "UDP 1"
        '
        'lblNote1
        '
        Me.lblNote1.AutoSize = True
        Me.lblNote1.Location = New System.Drawing.Point(19, 67)
        Me.lblNote1.Name = "lblNote1"
        Me.lblNote1.Size = New System.Drawing.Size(39, 13)
        Me.lblNote1.TabIndex = 7
        Me.lblNote1.Text = "Notes"
        '
        'txtNote1
        '
        Me.txtNote1.Location = New System.Drawing.Point(78, 64)
        Me.txtNote1.Name = "txtNote1"
        Me.txtNote1.Size = New System.Drawing.Size(417, 21)
        Me.txtNote1.TabIndex = 6
        '
        'cmbFormato1
        '
        Me.cmbFormato1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormato1.FormattingEnabled = True
        Me.cmbFormato1.Items.AddRange(New Object() {"ADIF", "XML (N1MM)"})
        Me.cmbFormato1.Location = New System.Drawing.Point(398, 31)
        Me.cmbFormato1.Name = "cmbFormato1"
        Me.cmbFormato1.Size = New System.Drawing.Size(97, 21)
        Me.cmbFormato1.TabIndex = 5
        '
        'lblFormato1
        '
        Me.lblFormato1.AutoSize = True
        Me.lblFormato1.Location = New System.Drawing.Point(343, 38)
        Me.lblFormato1.Name = "lblFormato1"
        Me.lblFormato1.Size = New System.Drawing.Size(48, 13)
        Me.lblFormato1.TabIndex = 4
        Me.lblFormato1.Text = "Format"
        '
        'lblPorta1
        '
        Me.lblPorta1.AutoSize = True
        Me.lblPorta1.Location = New System.Drawing.Point(223, 35)
        Me.lblPorta1.Name = "lblPorta1"
        Me.lblPorta1.Size = New System.Drawing.Size(31, 13)
        Me.lblPorta1.TabIndex = 3
        Me.lblPorta1.Text = "Port"
        '
        'txtPorta1
        '
        Me.txtPorta1.Location = New System.Drawing.Point(264, 32)
        Me.txtPorta1.Name = "txtPorta1"
        Me.txtPorta1.Size = New System.Drawing.Size(48, 21)
        Me.txtPorta1.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "IP/Host"
        '
        'txtIP1
        '
        Me.txtIP1.Location = New System.Drawing.Point(78, 32)
        Me.txtIP1.Name = "txtIP1"
        Me.txtIP1.Size = New System.Drawing.Size(127, 21)
        Me.txtIP1.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.LinkLabel27)
        Me.TabPage5.Controls.Add(Me.LinkIz2bkt)
        Me.TabPage5.Controls.Add(Me.LinkClublog)
        Me.TabPage5.Controls.Add(Me.LinkOmnirig)
        Me.TabPage5.Controls.Add(Me.LinkTorvolia)
        Me.TabPage5.Controls.Add(Me.LinkHrdlog)
        Me.TabPage5.Controls.Add(Me.LinkLotw)
        Me.TabPage5.Controls.Add(Me.LinkEqsl)
        Me.TabPage5.Controls.Add(Me.LinkgroupIT)
        Me.TabPage5.Controls.Add(Me.Linkbblogger)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(671, 317)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Favorite Web Links"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'LinkIz2bkt
        '
        Me.LinkIz2bkt.AutoSize = True
        Me.LinkIz2bkt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkIz2bkt.Location = New System.Drawing.Point(308, 204)
        Me.LinkIz2bkt.Name = "LinkIz2bkt"
        Me.LinkIz2bkt.Size = New System.Drawing.Size(124, 16)
        Me.LinkIz2bkt.TabIndex = 32
        Me.LinkIz2bkt.TabStop = True
        Me.LinkIz2bkt.Text = "IZ2BKT CAT Home Page"
        '
        'LinkLabel27
        '
        Me.LinkLabel27.AutoSize = True
        Me.LinkLabel27.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel27.Location = New System.Drawing.Point(308, 160)
        Me.LinkLabel27.Name = "LinkLabel27"
        Me.LinkLabel27.Size = New System.Drawing.Size(100, 16)
        Me.LinkLabel27.TabIndex = 31
        Me.LinkLabel27.TabStop = True
        Me.LinkLabel27.Text = "QRZ Home Page"
        '
        'LinkClublog
        '
        Me.LinkClublog.AutoSize = True
        Me.LinkClublog.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkClublog.Location = New System.Drawing.Point(308, 122)
        Me.LinkClublog.Name = "LinkClublog"
        Me.LinkClublog.Size = New System.Drawing.Size(121, 16)
        Me.LinkClublog.TabIndex = 30
        Me.LinkClublog.TabStop = True
        Me.LinkClublog.Text = "ClubLog Home Page"
        '
        'LinkOmnirig
        '
        Me.LinkOmnirig.AutoSize = True
        Me.LinkOmnirig.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkOmnirig.Location = New System.Drawing.Point(308, 84)
        Me.LinkOmnirig.Name = "LinkOmnirig"
        Me.LinkOmnirig.Size = New System.Drawing.Size(124, 16)
        Me.LinkOmnirig.TabIndex = 28
        Me.LinkOmnirig.TabStop = True
        Me.LinkOmnirig.Text = "OmniRig Home Page"
        '
        'LinkTorvolia
        '
        Me.LinkTorvolia.AutoSize = True
        Me.LinkTorvolia.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkTorvolia.Location = New System.Drawing.Point(19, 122)
        Me.LinkTorvolia.Name = "LinkTorvolia"
        Me.LinkTorvolia.Size = New System.Drawing.Size(142, 16)
        Me.LinkTorvolia.TabIndex = 27
        Me.LinkTorvolia.TabStop = True
        Me.LinkTorvolia.Text = "ManiaRadio Home Page"
        '
        'LinkHrdlog
        '
        Me.LinkHrdlog.AutoSize = True
        Me.LinkHrdlog.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkHrdlog.Location = New System.Drawing.Point(308, 45)
        Me.LinkHrdlog.Name = "LinkHrdlog"
        Me.LinkHrdlog.Size = New System.Drawing.Size(120, 16)
        Me.LinkHrdlog.TabIndex = 26
        Me.LinkHrdlog.TabStop = True
        Me.LinkHrdlog.Text = "HRDLog Home Page"
        '
        'LinkLotw
        '
        Me.LinkLotw.AutoSize = True
        Me.LinkLotw.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLotw.Location = New System.Drawing.Point(19, 204)
        Me.LinkLotw.Name = "LinkLotw"
        Me.LinkLotw.Size = New System.Drawing.Size(109, 16)
        Me.LinkLotw.TabIndex = 25
        Me.LinkLotw.TabStop = True
        Me.LinkLotw.Text = "LoTW Home Page"
        '
        'LinkEqsl
        '
        Me.LinkEqsl.AutoSize = True
        Me.LinkEqsl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkEqsl.Location = New System.Drawing.Point(19, 160)
        Me.LinkEqsl.Name = "LinkEqsl"
        Me.LinkEqsl.Size = New System.Drawing.Size(106, 16)
        Me.LinkEqsl.TabIndex = 24
        Me.LinkEqsl.TabStop = True
        Me.LinkEqsl.Text = "eQSL Home Page"
        '
        'LinkgroupIT
        '
        Me.LinkgroupIT.AutoSize = True
        Me.LinkgroupIT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkgroupIT.Location = New System.Drawing.Point(19, 84)
        Me.LinkgroupIT.Name = "LinkgroupIT"
        Me.LinkgroupIT.Size = New System.Drawing.Size(101, 16)
        Me.LinkgroupIT.TabIndex = 22
        Me.LinkgroupIT.TabStop = True
        Me.LinkgroupIT.Text = "BBLogger Forum"
        '
        'Linkbblogger
        '
        Me.Linkbblogger.AutoSize = True
        Me.Linkbblogger.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Linkbblogger.Location = New System.Drawing.Point(19, 45)
        Me.Linkbblogger.Name = "Linkbblogger"
        Me.Linkbblogger.Size = New System.Drawing.Size(92, 16)
        Me.Linkbblogger.TabIndex = 21
        Me.Linkbblogger.TabStop = True
        Me.Linkbblogger.Text = "BBLogger Page"
        '
        'LinkLabel13
        '
        Me.LinkLabel13.AutoSize = True
        Me.LinkLabel13.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel13.Location = New System.Drawing.Point(26, 79)
        Me.LinkLabel13.Name = "LinkLabel13"
        Me.LinkLabel13.Size = New System.Drawing.Size(118, 16)
        Me.LinkLabel13.TabIndex = 19
        Me.LinkLabel13.TabStop = True
        Me.LinkLabel13.Text = "BBLogger SP Group"
        '
        'TextInfo
        '
        Me.TextInfo.BackColor = System.Drawing.Color.White
        Me.TextInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextInfo.ForeColor = System.Drawing.Color.Navy
        Me.TextInfo.Location = New System.Drawing.Point(242, 19)
        Me.TextInfo.Multiline = True
        Me.TextInfo.Name = "TextInfo"
        Me.TextInfo.ReadOnly = True
        Me.TextInfo.Size = New System.Drawing.Size(255, 141)
        Me.TextInfo.TabIndex = 18
        '
        'LinkLabel11
        '
        Me.LinkLabel11.AutoSize = True
        Me.LinkLabel11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel11.Location = New System.Drawing.Point(26, 239)
        Me.LinkLabel11.Name = "LinkLabel11"
        Me.LinkLabel11.Size = New System.Drawing.Size(136, 16)
        Me.LinkLabel11.TabIndex = 17
        Me.LinkLabel11.TabStop = True
        Me.LinkLabel11.Text = "CQFriends Home Page"
        '
        'LinkLabel10
        '
        Me.LinkLabel10.AutoSize = True
        Me.LinkLabel10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel10.Location = New System.Drawing.Point(26, 219)
        Me.LinkLabel10.Name = "LinkLabel10"
        Me.LinkLabel10.Size = New System.Drawing.Size(122, 16)
        Me.LinkLabel10.TabIndex = 16
        Me.LinkLabel10.TabStop = True
        Me.LinkLabel10.Text = "ClubLog Home Page"
        '
        'LinkLabel9
        '
        Me.LinkLabel9.AutoSize = True
        Me.LinkLabel9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel9.Location = New System.Drawing.Point(26, 199)
        Me.LinkLabel9.Name = "LinkLabel9"
        Me.LinkLabel9.Size = New System.Drawing.Size(124, 16)
        Me.LinkLabel9.TabIndex = 15
        Me.LinkLabel9.TabStop = True
        Me.LinkLabel9.Text = "EnzoLog Home Page"
        '
        'LinkLabel8
        '
        Me.LinkLabel8.AutoSize = True
        Me.LinkLabel8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel8.Location = New System.Drawing.Point(26, 179)
        Me.LinkLabel8.Name = "LinkLabel8"
        Me.LinkLabel8.Size = New System.Drawing.Size(125, 16)
        Me.LinkLabel8.TabIndex = 14
        Me.LinkLabel8.TabStop = True
        Me.LinkLabel8.Text = "OmniRig Home Page"
        '
        'LinkLabel7
        '
        Me.LinkLabel7.AutoSize = True
        Me.LinkLabel7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel7.Location = New System.Drawing.Point(26, 159)
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.Size = New System.Drawing.Size(117, 16)
        Me.LinkLabel7.TabIndex = 13
        Me.LinkLabel7.TabStop = True
        Me.LinkLabel7.Text = "TORVOLIA Home Page"
        '
        'LinkLabel6
        '
        Me.LinkLabel6.AutoSize = True
        Me.LinkLabel6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel6.Location = New System.Drawing.Point(26, 139)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(121, 16)
        Me.LinkLabel6.TabIndex = 12
        Me.LinkLabel6.TabStop = True
        Me.LinkLabel6.Text = "HRDLog Home Page"
        '
        'LinkLabel5
        '
        Me.LinkLabel5.AutoSize = True
        Me.LinkLabel5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel5.Location = New System.Drawing.Point(26, 119)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(110, 16)
        Me.LinkLabel5.TabIndex = 11
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Text = "LoTW Home Page"
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel4.Location = New System.Drawing.Point(26, 99)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(107, 16)
        Me.LinkLabel4.TabIndex = 10
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "eQSL Home Page"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel3.Location = New System.Drawing.Point(26, 59)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(118, 16)
        Me.LinkLabel3.TabIndex = 9
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "BBLogger EN Group"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.Location = New System.Drawing.Point(26, 39)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(115, 16)
        Me.LinkLabel2.TabIndex = 8
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "BBLogger IT Group"
        '
        'LinkLabel12
        '
        Me.LinkLabel12.AutoSize = True
        Me.LinkLabel12.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel12.Location = New System.Drawing.Point(26, 19)
        Me.LinkLabel12.Name = "LinkLabel12"
        Me.LinkLabel12.Size = New System.Drawing.Size(93, 16)
        Me.LinkLabel12.TabIndex = 7
        Me.LinkLabel12.TabStop = True
        Me.LinkLabel12.Text = "BBLogger Page"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(26, 19)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(93, 16)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "BBLogger Page"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(333, 187)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(164, 48)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'LinkLabel14
        '
        Me.LinkLabel14.AutoSize = True
        Me.LinkLabel14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel14.Location = New System.Drawing.Point(26, 239)
        Me.LinkLabel14.Name = "LinkLabel14"
        Me.LinkLabel14.Size = New System.Drawing.Size(136, 16)
        Me.LinkLabel14.TabIndex = 17
        Me.LinkLabel14.TabStop = True
        Me.LinkLabel14.Text = "CQFriends Home Page"
        '
        'LinkLabel15
        '
        Me.LinkLabel15.AutoSize = True
        Me.LinkLabel15.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel15.Location = New System.Drawing.Point(26, 219)
        Me.LinkLabel15.Name = "LinkLabel15"
        Me.LinkLabel15.Size = New System.Drawing.Size(122, 16)
        Me.LinkLabel15.TabIndex = 16
        Me.LinkLabel15.TabStop = True
        Me.LinkLabel15.Text = "ClubLog Home Page"
        '
        'LinkLabel16
        '
        Me.LinkLabel16.AutoSize = True
        Me.LinkLabel16.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel16.Location = New System.Drawing.Point(26, 199)
        Me.LinkLabel16.Name = "LinkLabel16"
        Me.LinkLabel16.Size = New System.Drawing.Size(124, 16)
        Me.LinkLabel16.TabIndex = 15
        Me.LinkLabel16.TabStop = True
        Me.LinkLabel16.Text = "EnzoLog Home Page"
        '
        'LinkLabel17
        '
        Me.LinkLabel17.AutoSize = True
        Me.LinkLabel17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel17.Location = New System.Drawing.Point(26, 179)
        Me.LinkLabel17.Name = "LinkLabel17"
        Me.LinkLabel17.Size = New System.Drawing.Size(125, 16)
        Me.LinkLabel17.TabIndex = 14
        Me.LinkLabel17.TabStop = True
        Me.LinkLabel17.Text = "OmniRig Home Page"
        '
        'LinkLabel18
        '
        Me.LinkLabel18.AutoSize = True
        Me.LinkLabel18.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel18.Location = New System.Drawing.Point(26, 159)
        Me.LinkLabel18.Name = "LinkLabel18"
        Me.LinkLabel18.Size = New System.Drawing.Size(117, 16)
        Me.LinkLabel18.TabIndex = 13
        Me.LinkLabel18.TabStop = True
        Me.LinkLabel18.Text = "TORVOLIA Home Page"
        '
        'LinkLabel19
        '
        Me.LinkLabel19.AutoSize = True
        Me.LinkLabel19.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel19.Location = New System.Drawing.Point(26, 139)
        Me.LinkLabel19.Name = "LinkLabel19"
        Me.LinkLabel19.Size = New System.Drawing.Size(121, 16)
        Me.LinkLabel19.TabIndex = 12
        Me.LinkLabel19.TabStop = True
        Me.LinkLabel19.Text = "HRDLog Home Page"
        '
        'LinkLabel20
        '
        Me.LinkLabel20.AutoSize = True
        Me.LinkLabel20.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel20.Location = New System.Drawing.Point(26, 19)
        Me.LinkLabel20.Name = "LinkLabel20"
        Me.LinkLabel20.Size = New System.Drawing.Size(93, 16)
        Me.LinkLabel20.TabIndex = 7
        Me.LinkLabel20.TabStop = True
        Me.LinkLabel20.Text = "BBLogger Page"
        '
        'LinkLabel21
        '
        Me.LinkLabel21.AutoSize = True
        Me.LinkLabel21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel21.Location = New System.Drawing.Point(26, 79)
        Me.LinkLabel21.Name = "LinkLabel21"
        Me.LinkLabel21.Size = New System.Drawing.Size(118, 16)
        Me.LinkLabel21.TabIndex = 19
        Me.LinkLabel21.TabStop = True
        Me.LinkLabel21.Text = "BBLogger SP Group"
        '
        'LinkLabel22
        '
        Me.LinkLabel22.AutoSize = True
        Me.LinkLabel22.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel22.Location = New System.Drawing.Point(26, 119)
        Me.LinkLabel22.Name = "LinkLabel22"
        Me.LinkLabel22.Size = New System.Drawing.Size(110, 16)
        Me.LinkLabel22.TabIndex = 11
        Me.LinkLabel22.TabStop = True
        Me.LinkLabel22.Text = "LoTW Home Page"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.Navy
        Me.TextBox1.Location = New System.Drawing.Point(242, 19)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(255, 141)
        Me.TextBox1.TabIndex = 18
        '
        'LinkLabel23
        '
        Me.LinkLabel23.AutoSize = True
        Me.LinkLabel23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel23.Location = New System.Drawing.Point(26, 99)
        Me.LinkLabel23.Name = "LinkLabel23"
        Me.LinkLabel23.Size = New System.Drawing.Size(107, 16)
        Me.LinkLabel23.TabIndex = 10
        Me.LinkLabel23.TabStop = True
        Me.LinkLabel23.Text = "eQSL Home Page"
        '
        'LinkLabel24
        '
        Me.LinkLabel24.AutoSize = True
        Me.LinkLabel24.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel24.Location = New System.Drawing.Point(26, 59)
        Me.LinkLabel24.Name = "LinkLabel24"
        Me.LinkLabel24.Size = New System.Drawing.Size(118, 16)
        Me.LinkLabel24.TabIndex = 9
        Me.LinkLabel24.TabStop = True
        Me.LinkLabel24.Text = "BBLogger EN Group"
        '
        'LinkLabel25
        '
        Me.LinkLabel25.AutoSize = True
        Me.LinkLabel25.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel25.Location = New System.Drawing.Point(26, 39)
        Me.LinkLabel25.Name = "LinkLabel25"
        Me.LinkLabel25.Size = New System.Drawing.Size(115, 16)
        Me.LinkLabel25.TabIndex = 8
        Me.LinkLabel25.TabStop = True
        Me.LinkLabel25.Text = "BBLogger IT Group"
        '
        'LinkLabel26
        '
        Me.LinkLabel26.AutoSize = True
        Me.LinkLabel26.Location = New System.Drawing.Point(26, 19)
        Me.LinkLabel26.Name = "LinkLabel26"
        Me.LinkLabel26.Size = New System.Drawing.Size(93, 16)
        Me.LinkLabel26.TabIndex = 7
        Me.LinkLabel26.TabStop = True
        Me.LinkLabel26.Text = "BBLogger Page"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(333, 187)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(164, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'btnSatList
        '
        Me.btnSatList.Location = New System.Drawing.Point(277, 271)
        Me.btnSatList.Name = "btnSatList"
        Me.btnSatList.Size = New System.Drawing.Size(75, 23)
        Me.btnSatList.TabIndex = 135
        Me.btnSatList.Text = "SAT List"
        Me.btnSatList.UseVisualStyleBackColor = True
        '
        'FormMaintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(679, 343)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMaintenance"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DataBase"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.PwrRtty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PwrCw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PwrDigi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PwrPhone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupDate.ResumeLayout(False)
        Me.GroupDate.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.gpbRotore.ResumeLayout(False)
        Me.gpbRotore.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
