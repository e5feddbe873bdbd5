Imports BBlogger
Namespace Global.BBlogger
Partial Class FormFile
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFile))
        Me.BtnImportAdif = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ListImport = New System.Windows.Forms.ListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.DgNotImported = New System.Windows.Forms.DataGridView()
        Me.BtnPathFileImport = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LblDelayeQsl = New System.Windows.Forms.Label()
        Me.DelayeQsl = New System.Windows.Forms.NumericUpDown()
        Me.CheckQslr = New System.Windows.Forms.CheckBox()
        Me.LinkWca = New System.Windows.Forms.LinkLabel()
        Me.CheckComment = New System.Windows.Forms.CheckBox()
        Me.CheckQsls = New System.Windows.Forms.CheckBox()
        Me.OptAuto = New System.Windows.Forms.RadioButton()
        Me.OptManual = New System.Windows.Forms.RadioButton()
        Me.LblFile1 = New System.Windows.Forms.Label()
        Me.CmbFileImport = New System.Windows.Forms.ComboBox()
        Me.TextPathImport = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmbFilterExport = New System.Windows.Forms.ComboBox()
        Me.TextEqslComment = New System.Windows.Forms.TextBox()
        Me.LblEqsl = New System.Windows.Forms.Label()
        Me.LblFile2 = New System.Windows.Forms.Label()
        Me.CmbEsport = New System.Windows.Forms.ComboBox()
        Me.CheckAward = New System.Windows.Forms.CheckBox()
        Me.BtnExportAdif = New System.Windows.Forms.Button()
        Me.CmbField = New System.Windows.Forms.ComboBox()
        Me.BtnPathFileExport = New System.Windows.Forms.Button()
        Me.TextPathExport = New System.Windows.Forms.TextBox()
        Me.TabDownload = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.BtnSaveQrz = New System.Windows.Forms.Button()
        Me.TextPwQrz = New System.Windows.Forms.TextBox()
        Me.TextUsrQrz = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupEQSL = New System.Windows.Forms.GroupBox()
        Me.LblFileNameEqsl = New System.Windows.Forms.Label()
        Me.TextPatheQslDL = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PBarDowneQsl = New System.Windows.Forms.ProgressBar()
        Me.TextPwEqsl = New System.Windows.Forms.TextBox()
        Me.TextUserEqsl = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BtndownloadEQSL = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupLotwUL = New System.Windows.Forms.GroupBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.BtnPathTqsl = New System.Windows.Forms.Button()
        Me.TextTqslStation = New System.Windows.Forms.TextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextPwTQSL = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextPathTQSL = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CmbFiltroLotw = New System.Windows.Forms.ComboBox()
        Me.TextPwLotwUL = New System.Windows.Forms.TextBox()
        Me.TextUserLotwUL = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PBarUplotw = New System.Windows.Forms.ProgressBar()
        Me.BtnUploadLotw = New System.Windows.Forms.Button()
        Me.GroupLotwDL = New System.Windows.Forms.GroupBox()
        Me.TextPathLotwDL = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextpwLotwDL = New System.Windows.Forms.TextBox()
        Me.TextUserlotwDL = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PBarDownLotw = New System.Windows.Forms.ProgressBar()
        Me.BtndownloadLotw = New System.Windows.Forms.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.BtnOKlinker = New System.Windows.Forms.Button()
        Me.BtnLinkDM780 = New System.Windows.Forms.Button()
        Me.TextLinkDM780 = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextPswWff = New System.Windows.Forms.TextBox()
        Me.TextUsrWFF = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BtnWffsite = New System.Windows.Forms.Button()
        Me.PBarDownWff = New System.Windows.Forms.ProgressBar()
        Me.LblLogName = New System.Windows.Forms.Label()
        Me.CmbLogName = New System.Windows.Forms.ComboBox()
        Me.CheckDate = New System.Windows.Forms.CheckBox()
        Me.MaxDate = New System.Windows.Forms.DateTimePicker()
        Me.LblMinDate = New System.Windows.Forms.Label()
        Me.LblMaxDate = New System.Windows.Forms.Label()
        Me.MinDate = New System.Windows.Forms.DateTimePicker()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.TimeMax = New System.Windows.Forms.DateTimePicker()
        Me.TimeMin = New System.Windows.Forms.DateTimePicker()
        Me.TimerNet = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.DgNotImported, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DelayeQsl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabDownload.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupEQSL.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.GroupLotwUL.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLotwDL.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnImportAdif
        '
        Me.BtnImportAdif.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnImportAdif.ForeColor = System.Drawing.Color.Black
        Me.BtnImportAdif.Location = New System.Drawing.Point(458, 81)
        Me.BtnImportAdif.Name = "BtnImportAdif"
        Me.BtnImportAdif.Size = New System.Drawing.Size(86, 22)
        Me.BtnImportAdif.TabIndex = 0
        Me.BtnImportAdif.Text = "OK"
        Me.BtnImportAdif.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabDownload)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(571, 396)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl2)
        Me.TabPage1.Controls.Add(Me.BtnPathFileImport)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.TextPathImport)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(563, 370)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Import Files"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl2.Location = New System.Drawing.Point(3, 185)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(557, 182)
        Me.TabControl2.TabIndex = 33
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ListImport)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(549, 156)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Process"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ListImport
        '
        Me.ListImport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListImport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListImport.FormattingEnabled = True
        Me.ListImport.Location = New System.Drawing.Point(3, 3)
        Me.ListImport.Name = "ListImport"
        Me.ListImport.Size = New System.Drawing.Size(543, 150)
        Me.ListImport.TabIndex = 31
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.DgNotImported)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(549, 156)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "Qso not imported"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'DgNotImported
        '
        Me.DgNotImported.AllowUserToAddRows = False
        Me.DgNotImported.AllowUserToDeleteRows = False
        Me.DgNotImported.AllowUserToResizeRows = False
        Me.DgNotImported.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgNotImported.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgNotImported.Location = New System.Drawing.Point(3, 3)
        Me.DgNotImported.Name = "DgNotImported"
        Me.DgNotImported.Size = New System.Drawing.Size(543, 150)
        Me.DgNotImported.TabIndex = 0
        '
        'BtnPathFileImport
        '
        Me.BtnPathFileImport.ForeColor = System.Drawing.Color.Black
        Me.BtnPathFileImport.Location = New System.Drawing.Point(520, 10)
        Me.BtnPathFileImport.Name = "BtnPathFileImport"
        Me.BtnPathFileImport.Size = New System.Drawing.Size(31, 22)
        Me.BtnPathFileImport.TabIndex = 32
        Me.BtnPathFileImport.Text = "\..."
        Me.BtnPathFileImport.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LblDelayeQsl)
        Me.GroupBox2.Controls.Add(Me.DelayeQsl)
        Me.GroupBox2.Controls.Add(Me.CheckQslr)
        Me.GroupBox2.Controls.Add(Me.LinkWca)
        Me.GroupBox2.Controls.Add(Me.CheckComment)
        Me.GroupBox2.Controls.Add(Me.CheckQsls)
        Me.GroupBox2.Controls.Add(Me.OptAuto)
        Me.GroupBox2.Controls.Add(Me.OptManual)
        Me.GroupBox2.Controls.Add(Me.LblFile1)
        Me.GroupBox2.Controls.Add(Me.BtnImportAdif)
        Me.GroupBox2.Controls.Add(Me.CmbFileImport)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(7, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(550, 136)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'LblDelayeQsl
        '
        Me.LblDelayeQsl.AutoSize = True
        Me.LblDelayeQsl.Location = New System.Drawing.Point(256, 87)
        Me.LblDelayeQsl.Name = "LblDelayeQsl"
        Me.LblDelayeQsl.Size = New System.Drawing.Size(119, 13)
        Me.LblDelayeQsl.TabIndex = 44
        Me.LblDelayeQsl.Text = "eQsl download delay(s)"
        '
        'DelayeQsl
        '
        Me.DelayeQsl.Location = New System.Drawing.Point(381, 82)
        Me.DelayeQsl.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.DelayeQsl.Name = "DelayeQsl"
        Me.DelayeQsl.Size = New System.Drawing.Size(45, 21)
        Me.DelayeQsl.TabIndex = 43
        '
        'CheckQslr
        '
        Me.CheckQslr.AutoSize = True
        Me.CheckQslr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckQslr.Location = New System.Drawing.Point(13, 86)
        Me.CheckQslr.Name = "CheckQslr"
        Me.CheckQslr.Size = New System.Drawing.Size(168, 17)
        Me.CheckQslr.TabIndex = 42
        Me.CheckQslr.Text = "Check QSLr (ignore duplicate)"
        Me.CheckQslr.UseVisualStyleBackColor = True
        '
        'LinkWca
        '
        Me.LinkWca.AutoSize = True
        Me.LinkWca.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LinkWca.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkWca.Location = New System.Drawing.Point(388, 57)
        Me.LinkWca.Name = "LinkWca"
        Me.LinkWca.Size = New System.Drawing.Size(146, 14)
        Me.LinkWca.TabIndex = 41
        Me.LinkWca.TabStop = True
        Me.LinkWca.Text = "Open link to WCA Report"
        '
        'CheckComment
        '
        Me.CheckComment.AutoSize = True
        Me.CheckComment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckComment.Location = New System.Drawing.Point(13, 108)
        Me.CheckComment.Name = "CheckComment"
        Me.CheckComment.Size = New System.Drawing.Size(232, 17)
        Me.CheckComment.TabIndex = 40
        Me.CheckComment.Text = "Sovrascrive campo Comment (se duplicato)"
        Me.CheckComment.UseVisualStyleBackColor = True
        '
        'CheckQsls
        '
        Me.CheckQsls.AutoSize = True
        Me.CheckQsls.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckQsls.Location = New System.Drawing.Point(13, 66)
        Me.CheckQsls.Name = "CheckQsls"
        Me.CheckQsls.Size = New System.Drawing.Size(169, 17)
        Me.CheckQsls.TabIndex = 39
        Me.CheckQsls.Text = "Check QSLs (ignore duplicate)"
        Me.CheckQsls.UseVisualStyleBackColor = True
        '
        'OptAuto
        '
        Me.OptAuto.AutoSize = True
        Me.OptAuto.Checked = True
        Me.OptAuto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAuto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OptAuto.Location = New System.Drawing.Point(13, 20)
        Me.OptAuto.Name = "OptAuto"
        Me.OptAuto.Size = New System.Drawing.Size(167, 17)
        Me.OptAuto.TabIndex = 26
        Me.OptAuto.TabStop = True
        Me.OptAuto.Text = "Verifica automatica DXCC"
        Me.OptAuto.UseVisualStyleBackColor = True
        '
        'OptManual
        '
        Me.OptManual.AutoSize = True
        Me.OptManual.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptManual.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OptManual.Location = New System.Drawing.Point(13, 43)
        Me.OptManual.Name = "OptManual"
        Me.OptManual.Size = New System.Drawing.Size(151, 17)
        Me.OptManual.TabIndex = 25
        Me.OptManual.Text = "Verifica manuale DXCC"
        Me.OptManual.UseVisualStyleBackColor = True
        '
        'LblFile1
        '
        Me.LblFile1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblFile1.Location = New System.Drawing.Point(238, 22)
        Me.LblFile1.Name = "LblFile1"
        Me.LblFile1.Size = New System.Drawing.Size(137, 15)
        Me.LblFile1.TabIndex = 28
        Me.LblFile1.Text = "File Typology"
        Me.LblFile1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbFileImport
        '
        Me.CmbFileImport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFileImport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbFileImport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CmbFileImport.FormattingEnabled = True
        Me.CmbFileImport.Location = New System.Drawing.Point(381, 20)
        Me.CmbFileImport.Name = "CmbFileImport"
        Me.CmbFileImport.Size = New System.Drawing.Size(163, 21)
        Me.CmbFileImport.TabIndex = 27
        '
        'TextPathImport
        '
        Me.TextPathImport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPathImport.Location = New System.Drawing.Point(7, 10)
        Me.TextPathImport.Name = "TextPathImport"
        Me.TextPathImport.Size = New System.Drawing.Size(507, 21)
        Me.TextPathImport.TabIndex = 29
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.BtnPathFileExport)
        Me.TabPage2.Controls.Add(Me.TextPathExport)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(563, 370)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Export Files"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.CmbFilterExport)
        Me.GroupBox3.Controls.Add(Me.TextEqslComment)
        Me.GroupBox3.Controls.Add(Me.LblEqsl)
        Me.GroupBox3.Controls.Add(Me.LblFile2)
        Me.GroupBox3.Controls.Add(Me.CmbEsport)
        Me.GroupBox3.Controls.Add(Me.CheckAward)
        Me.GroupBox3.Controls.Add(Me.BtnExportAdif)
        Me.GroupBox3.Controls.Add(Me.CmbField)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 89)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(560, 262)
        Me.GroupBox3.TabIndex = 37
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Options"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(27, 130)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "QSOs Filter >"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbFilterExport
        '
        Me.CmbFilterExport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFilterExport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbFilterExport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CmbFilterExport.FormattingEnabled = True
        Me.CmbFilterExport.Location = New System.Drawing.Point(186, 127)
        Me.CmbFilterExport.Name = "CmbFilterExport"
        Me.CmbFilterExport.Size = New System.Drawing.Size(193, 21)
        Me.CmbFilterExport.TabIndex = 39
        '
        'TextEqslComment
        '
        Me.TextEqslComment.Location = New System.Drawing.Point(186, 100)
        Me.TextEqslComment.Name = "TextEqslComment"
        Me.TextEqslComment.Size = New System.Drawing.Size(306, 21)
        Me.TextEqslComment.TabIndex = 38
        '
        'LblEqsl
        '
        Me.LblEqsl.AutoSize = True
        Me.LblEqsl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEqsl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblEqsl.Location = New System.Drawing.Point(27, 103)
        Me.LblEqsl.Name = "LblEqsl"
        Me.LblEqsl.Size = New System.Drawing.Size(88, 13)
        Me.LblEqsl.TabIndex = 37
        Me.LblEqsl.Text = "eQSL Message"
        '
        'LblFile2
        '
        Me.LblFile2.AutoSize = True
        Me.LblFile2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFile2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblFile2.Location = New System.Drawing.Point(27, 72)
        Me.LblFile2.Name = "LblFile2"
        Me.LblFile2.Size = New System.Drawing.Size(93, 13)
        Me.LblFile2.TabIndex = 34
        Me.LblFile2.Text = "File Typology >"
        Me.LblFile2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbEsport
        '
        Me.CmbEsport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEsport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbEsport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CmbEsport.FormattingEnabled = True
        Me.CmbEsport.Location = New System.Drawing.Point(186, 69)
        Me.CmbEsport.Name = "CmbEsport"
        Me.CmbEsport.Size = New System.Drawing.Size(193, 21)
        Me.CmbEsport.TabIndex = 33
        '
        'CheckAward
        '
        Me.CheckAward.AutoSize = True
        Me.CheckAward.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckAward.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckAward.Location = New System.Drawing.Point(30, 41)
        Me.CheckAward.Name = "CheckAward"
        Me.CheckAward.Size = New System.Drawing.Size(137, 17)
        Me.CheckAward.TabIndex = 31
        Me.CheckAward.Text = "Copy in Comment >"
        Me.CheckAward.UseVisualStyleBackColor = True
        '
        'BtnExportAdif
        '
        Me.BtnExportAdif.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnExportAdif.ForeColor = System.Drawing.Color.Black
        Me.BtnExportAdif.Location = New System.Drawing.Point(430, 162)
        Me.BtnExportAdif.Name = "BtnExportAdif"
        Me.BtnExportAdif.Size = New System.Drawing.Size(86, 22)
        Me.BtnExportAdif.TabIndex = 25
        Me.BtnExportAdif.Text = "OK"
        Me.BtnExportAdif.UseVisualStyleBackColor = True
        '
        'CmbField
        '
        Me.CmbField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbField.FormattingEnabled = True
        Me.CmbField.Location = New System.Drawing.Point(250, 39)
        Me.CmbField.Name = "CmbField"
        Me.CmbField.Size = New System.Drawing.Size(129, 21)
        Me.CmbField.Sorted = True
        Me.CmbField.TabIndex = 32
        '
        'BtnPathFileExport
        '
        Me.BtnPathFileExport.ForeColor = System.Drawing.Color.Black
        Me.BtnPathFileExport.Location = New System.Drawing.Point(525, 36)
        Me.BtnPathFileExport.Name = "BtnPathFileExport"
        Me.BtnPathFileExport.Size = New System.Drawing.Size(31, 22)
        Me.BtnPathFileExport.TabIndex = 36
        Me.BtnPathFileExport.Text = "\..."
        Me.BtnPathFileExport.UseVisualStyleBackColor = True
        '
        'TextPathExport
        '
        Me.TextPathExport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPathExport.Location = New System.Drawing.Point(3, 37)
        Me.TextPathExport.Name = "TextPathExport"
        Me.TextPathExport.Size = New System.Drawing.Size(516, 21)
        Me.TextPathExport.TabIndex = 35
        '
        'TabDownload
        '
        Me.TabDownload.Controls.Add(Me.GroupBox6)
        Me.TabDownload.Controls.Add(Me.GroupEQSL)
        Me.TabDownload.Location = New System.Drawing.Point(4, 22)
        Me.TabDownload.Name = "TabDownload"
        Me.TabDownload.Size = New System.Drawing.Size(563, 370)
        Me.TabDownload.TabIndex = 2
        Me.TabDownload.Text = "eQsl/QRZ.com"
        Me.TabDownload.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.PictureBox5)
        Me.GroupBox6.Controls.Add(Me.BtnSaveQrz)
        Me.GroupBox6.Controls.Add(Me.TextPwQrz)
        Me.GroupBox6.Controls.Add(Me.TextUsrQrz)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Location = New System.Drawing.Point(5, 247)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(551, 123)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Link to QRZ.com"
        '
        'PictureBox5
        '
        Me.PictureBox5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(353, 51)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(198, 64)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 44
        Me.PictureBox5.TabStop = False
        '
        'BtnSaveQrz
        '
        Me.BtnSaveQrz.Location = New System.Drawing.Point(428, 21)
        Me.BtnSaveQrz.Name = "BtnSaveQrz"
        Me.BtnSaveQrz.Size = New System.Drawing.Size(116, 22)
        Me.BtnSaveQrz.TabIndex = 34
        Me.BtnSaveQrz.Text = "Create QRZ Link"
        Me.BtnSaveQrz.UseVisualStyleBackColor = True
        '
        'TextPwQrz
        '
        Me.TextPwQrz.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPwQrz.Location = New System.Drawing.Point(47, 48)
        Me.TextPwQrz.Name = "TextPwQrz"
        Me.TextPwQrz.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPwQrz.Size = New System.Drawing.Size(246, 21)
        Me.TextPwQrz.TabIndex = 32
        Me.TextPwQrz.UseSystemPasswordChar = True
        '
        'TextUsrQrz
        '
        Me.TextUsrQrz.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextUsrQrz.Location = New System.Drawing.Point(47, 21)
        Me.TextUsrQrz.Name = "TextUsrQrz"
        Me.TextUsrQrz.Size = New System.Drawing.Size(109, 21)
        Me.TextUsrQrz.TabIndex = 31
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Pwd"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "User"
        '
        'GroupEQSL
        '
        Me.GroupEQSL.Controls.Add(Me.LblFileNameEqsl)
        Me.GroupEQSL.Controls.Add(Me.TextPatheQslDL)
        Me.GroupEQSL.Controls.Add(Me.Label15)
        Me.GroupEQSL.Controls.Add(Me.PBarDowneQsl)
        Me.GroupEQSL.Controls.Add(Me.TextPwEqsl)
        Me.GroupEQSL.Controls.Add(Me.TextUserEqsl)
        Me.GroupEQSL.Controls.Add(Me.Label1)
        Me.GroupEQSL.Controls.Add(Me.PictureBox3)
        Me.GroupEQSL.Controls.Add(Me.Label5)
        Me.GroupEQSL.Controls.Add(Me.BtndownloadEQSL)
        Me.GroupEQSL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupEQSL.Location = New System.Drawing.Point(3, 13)
        Me.GroupEQSL.Name = "GroupEQSL"
        Me.GroupEQSL.Size = New System.Drawing.Size(553, 217)
        Me.GroupEQSL.TabIndex = 14
        Me.GroupEQSL.TabStop = False
        Me.GroupEQSL.Text = "Files Adif eQSL"
        '
        'LblFileNameEqsl
        '
        Me.LblFileNameEqsl.AutoSize = True
        Me.LblFileNameEqsl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFileNameEqsl.Location = New System.Drawing.Point(83, 170)
        Me.LblFileNameEqsl.Name = "LblFileNameEqsl"
        Me.LblFileNameEqsl.Size = New System.Drawing.Size(0, 13)
        Me.LblFileNameEqsl.TabIndex = 43
        '
        'TextPatheQslDL
        '
        Me.TextPatheQslDL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPatheQslDL.Location = New System.Drawing.Point(69, 76)
        Me.TextPatheQslDL.Name = "TextPatheQslDL"
        Me.TextPatheQslDL.Size = New System.Drawing.Size(475, 21)
        Me.TextPatheQslDL.TabIndex = 42
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(10, 79)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(44, 13)
        Me.Label15.TabIndex = 41
        Me.Label15.Text = "DIR File"
        '
        'PBarDowneQsl
        '
        Me.PBarDowneQsl.BackColor = System.Drawing.Color.MediumSpringGreen
        Me.PBarDowneQsl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PBarDowneQsl.Location = New System.Drawing.Point(3, 204)
        Me.PBarDowneQsl.Name = "PBarDowneQsl"
        Me.PBarDowneQsl.Size = New System.Drawing.Size(547, 10)
        Me.PBarDowneQsl.TabIndex = 37
        '
        'TextPwEqsl
        '
        Me.TextPwEqsl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPwEqsl.Location = New System.Drawing.Point(71, 49)
        Me.TextPwEqsl.Name = "TextPwEqsl"
        Me.TextPwEqsl.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPwEqsl.ReadOnly = True
        Me.TextPwEqsl.Size = New System.Drawing.Size(246, 21)
        Me.TextPwEqsl.TabIndex = 36
        Me.TextPwEqsl.UseSystemPasswordChar = True
        '
        'TextUserEqsl
        '
        Me.TextUserEqsl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextUserEqsl.Location = New System.Drawing.Point(71, 22)
        Me.TextUserEqsl.Name = "TextUserEqsl"
        Me.TextUserEqsl.ReadOnly = True
        Me.TextUserEqsl.Size = New System.Drawing.Size(246, 21)
        Me.TextUserEqsl.TabIndex = 35
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Password"
        '
        'PictureBox3
        '
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(71, 110)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(224, 73)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 27
        Me.PictureBox3.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(10, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "UserName"
        '
        'BtndownloadEQSL
        '
        Me.BtndownloadEQSL.Location = New System.Drawing.Point(355, 110)
        Me.BtndownloadEQSL.Name = "BtndownloadEQSL"
        Me.BtndownloadEQSL.Size = New System.Drawing.Size(191, 22)
        Me.BtndownloadEQSL.TabIndex = 2
        Me.BtndownloadEQSL.Text = "Download eQSL file report"
        Me.BtndownloadEQSL.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupLotwUL)
        Me.TabPage5.Controls.Add(Me.GroupLotwDL)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(563, 370)
        Me.TabPage5.TabIndex = 3
        Me.TabPage5.Text = "LoTW Management"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupLotwUL
        '
        Me.GroupLotwUL.Controls.Add(Me.LinkLabel1)
        Me.GroupLotwUL.Controls.Add(Me.BtnPathTqsl)
        Me.GroupLotwUL.Controls.Add(Me.TextTqslStation)
        Me.GroupLotwUL.Controls.Add(Me.PictureBox2)
        Me.GroupLotwUL.Controls.Add(Me.Label14)
        Me.GroupLotwUL.Controls.Add(Me.TextPwTQSL)
        Me.GroupLotwUL.Controls.Add(Me.Label13)
        Me.GroupLotwUL.Controls.Add(Me.TextPathTQSL)
        Me.GroupLotwUL.Controls.Add(Me.Label12)
        Me.GroupLotwUL.Controls.Add(Me.Label11)
        Me.GroupLotwUL.Controls.Add(Me.CmbFiltroLotw)
        Me.GroupLotwUL.Controls.Add(Me.TextPwLotwUL)
        Me.GroupLotwUL.Controls.Add(Me.TextUserLotwUL)
        Me.GroupLotwUL.Controls.Add(Me.Label8)
        Me.GroupLotwUL.Controls.Add(Me.Label9)
        Me.GroupLotwUL.Controls.Add(Me.PBarUplotw)
        Me.GroupLotwUL.Controls.Add(Me.BtnUploadLotw)
        Me.GroupLotwUL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupLotwUL.Location = New System.Drawing.Point(3, 143)
        Me.GroupLotwUL.Name = "GroupLotwUL"
        Me.GroupLotwUL.Size = New System.Drawing.Size(553, 213)
        Me.GroupLotwUL.TabIndex = 16
        Me.GroupLotwUL.TabStop = False
        Me.GroupLotwUL.Text = "Upload LoTW QSOs"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(388, 100)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(149, 13)
        Me.LinkLabel1.TabIndex = 50
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Direct access ARRL LoTW"
        '
        'BtnPathTqsl
        '
        Me.BtnPathTqsl.Location = New System.Drawing.Point(516, 131)
        Me.BtnPathTqsl.Name = "BtnPathTqsl"
        Me.BtnPathTqsl.Size = New System.Drawing.Size(31, 21)
        Me.BtnPathTqsl.TabIndex = 49
        Me.BtnPathTqsl.Text = "..."
        Me.BtnPathTqsl.UseVisualStyleBackColor = True
        '
        'TextTqslStation
        '
        Me.TextTqslStation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextTqslStation.Location = New System.Drawing.Point(67, 100)
        Me.TextTqslStation.Name = "TextTqslStation"
        Me.TextTqslStation.ReadOnly = True
        Me.TextTqslStation.Size = New System.Drawing.Size(193, 21)
        Me.TextTqslStation.TabIndex = 48
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(391, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(151, 102)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 26
        Me.PictureBox2.TabStop = False
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(7, 100)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(53, 34)
        Me.Label14.TabIndex = 47
        Me.Label14.Text = "TQSL Station"
        '
        'TextPwTQSL
        '
        Me.TextPwTQSL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPwTQSL.Location = New System.Drawing.Point(67, 70)
        Me.TextPwTQSL.Name = "TextPwTQSL"
        Me.TextPwTQSL.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPwTQSL.ReadOnly = True
        Me.TextPwTQSL.Size = New System.Drawing.Size(193, 21)
        Me.TextPwTQSL.TabIndex = 46
        Me.TextPwTQSL.UseSystemPasswordChar = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(6, 73)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "TQSL Pw"
        '
        'TextPathTQSL
        '
        Me.TextPathTQSL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPathTQSL.Location = New System.Drawing.Point(67, 131)
        Me.TextPathTQSL.Name = "TextPathTQSL"
        Me.TextPathTQSL.Size = New System.Drawing.Size(446, 21)
        Me.TextPathTQSL.TabIndex = 44
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(6, 134)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 13)
        Me.Label12.TabIndex = 43
        Me.Label12.Text = "TQSL exe"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(6, 171)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 13)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "Select >"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbFiltroLotw
        '
        Me.CmbFiltroLotw.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFiltroLotw.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbFiltroLotw.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CmbFiltroLotw.FormattingEnabled = True
        Me.CmbFiltroLotw.Location = New System.Drawing.Point(67, 168)
        Me.CmbFiltroLotw.Name = "CmbFiltroLotw"
        Me.CmbFiltroLotw.Size = New System.Drawing.Size(159, 21)
        Me.CmbFiltroLotw.TabIndex = 41
        '
        'TextPwLotwUL
        '
        Me.TextPwLotwUL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPwLotwUL.Location = New System.Drawing.Point(67, 43)
        Me.TextPwLotwUL.Name = "TextPwLotwUL"
        Me.TextPwLotwUL.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPwLotwUL.ReadOnly = True
        Me.TextPwLotwUL.Size = New System.Drawing.Size(193, 21)
        Me.TextPwLotwUL.TabIndex = 36
        Me.TextPwLotwUL.UseSystemPasswordChar = True
        '
        'TextUserLotwUL
        '
        Me.TextUserLotwUL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextUserLotwUL.Location = New System.Drawing.Point(67, 16)
        Me.TextUserLotwUL.Name = "TextUserLotwUL"
        Me.TextUserLotwUL.ReadOnly = True
        Me.TextUserLotwUL.Size = New System.Drawing.Size(193, 21)
        Me.TextUserLotwUL.TabIndex = 35
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(6, 46)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 13)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Password"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 13)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "UserName"
        '
        'PBarUplotw
        '
        Me.PBarUplotw.BackColor = System.Drawing.Color.MediumSpringGreen
        Me.PBarUplotw.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PBarUplotw.Location = New System.Drawing.Point(3, 200)
        Me.PBarUplotw.Name = "PBarUplotw"
        Me.PBarUplotw.Size = New System.Drawing.Size(547, 10)
        Me.PBarUplotw.TabIndex = 13
        '
        'BtnUploadLotw
        '
        Me.BtnUploadLotw.Location = New System.Drawing.Point(426, 166)
        Me.BtnUploadLotw.Name = "BtnUploadLotw"
        Me.BtnUploadLotw.Size = New System.Drawing.Size(116, 22)
        Me.BtnUploadLotw.TabIndex = 2
        Me.BtnUploadLotw.Text = "Start UpLoad"
        Me.BtnUploadLotw.UseVisualStyleBackColor = True
        '
        'GroupLotwDL
        '
        Me.GroupLotwDL.Controls.Add(Me.TextPathLotwDL)
        Me.GroupLotwDL.Controls.Add(Me.Label10)
        Me.GroupLotwDL.Controls.Add(Me.TextpwLotwDL)
        Me.GroupLotwDL.Controls.Add(Me.TextUserlotwDL)
        Me.GroupLotwDL.Controls.Add(Me.Label6)
        Me.GroupLotwDL.Controls.Add(Me.Label7)
        Me.GroupLotwDL.Controls.Add(Me.PBarDownLotw)
        Me.GroupLotwDL.Controls.Add(Me.BtndownloadLotw)
        Me.GroupLotwDL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupLotwDL.Location = New System.Drawing.Point(3, 3)
        Me.GroupLotwDL.Name = "GroupLotwDL"
        Me.GroupLotwDL.Size = New System.Drawing.Size(553, 124)
        Me.GroupLotwDL.TabIndex = 15
        Me.GroupLotwDL.TabStop = False
        Me.GroupLotwDL.Text = "Download LoTW report"
        '
        'TextPathLotwDL
        '
        Me.TextPathLotwDL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPathLotwDL.Location = New System.Drawing.Point(67, 75)
        Me.TextPathLotwDL.Name = "TextPathLotwDL"
        Me.TextPathLotwDL.Size = New System.Drawing.Size(475, 21)
        Me.TextPathLotwDL.TabIndex = 40
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(6, 78)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 39
        Me.Label10.Text = "DIR File"
        '
        'TextpwLotwDL
        '
        Me.TextpwLotwDL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextpwLotwDL.Location = New System.Drawing.Point(67, 47)
        Me.TextpwLotwDL.Name = "TextpwLotwDL"
        Me.TextpwLotwDL.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextpwLotwDL.ReadOnly = True
        Me.TextpwLotwDL.Size = New System.Drawing.Size(159, 21)
        Me.TextpwLotwDL.TabIndex = 36
        Me.TextpwLotwDL.UseSystemPasswordChar = True
        '
        'TextUserlotwDL
        '
        Me.TextUserlotwDL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextUserlotwDL.Location = New System.Drawing.Point(67, 20)
        Me.TextUserlotwDL.Name = "TextUserlotwDL"
        Me.TextUserlotwDL.ReadOnly = True
        Me.TextUserlotwDL.Size = New System.Drawing.Size(159, 21)
        Me.TextUserlotwDL.TabIndex = 35
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "Password"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "UserName"
        '
        'PBarDownLotw
        '
        Me.PBarDownLotw.BackColor = System.Drawing.Color.MediumSpringGreen
        Me.PBarDownLotw.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PBarDownLotw.Location = New System.Drawing.Point(3, 111)
        Me.PBarDownLotw.Name = "PBarDownLotw"
        Me.PBarDownLotw.Size = New System.Drawing.Size(547, 10)
        Me.PBarDownLotw.TabIndex = 13
        '
        'BtndownloadLotw
        '
        Me.BtndownloadLotw.Location = New System.Drawing.Point(426, 47)
        Me.BtndownloadLotw.Name = "BtndownloadLotw"
        Me.BtndownloadLotw.Size = New System.Drawing.Size(116, 22)
        Me.BtndownloadLotw.TabIndex = 2
        Me.BtndownloadLotw.Text = "Start DownLoad"
        Me.BtndownloadLotw.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox5)
        Me.TabPage6.Controls.Add(Me.GroupBox4)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(563, 370)
        Me.TabPage6.TabIndex = 4
        Me.TabPage6.Text = "WWFF/Hrd-DM780"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PictureBox4)
        Me.GroupBox5.Controls.Add(Me.BtnOKlinker)
        Me.GroupBox5.Controls.Add(Me.BtnLinkDM780)
        Me.GroupBox5.Controls.Add(Me.TextLinkDM780)
        Me.GroupBox5.Location = New System.Drawing.Point(5, 250)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(551, 112)
        Me.GroupBox5.TabIndex = 17
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Path File Logbook DM780"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(15, 47)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(385, 55)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 28
        Me.PictureBox4.TabStop = False
        '
        'BtnOKlinker
        '
        Me.BtnOKlinker.Location = New System.Drawing.Point(428, 58)
        Me.BtnOKlinker.Name = "BtnOKlinker"
        Me.BtnOKlinker.Size = New System.Drawing.Size(116, 22)
        Me.BtnOKlinker.TabIndex = 27
        Me.BtnOKlinker.Text = "Import HRD log"
        Me.BtnOKlinker.UseVisualStyleBackColor = True
        '
        'BtnLinkDM780
        '
        Me.BtnLinkDM780.Location = New System.Drawing.Point(513, 20)
        Me.BtnLinkDM780.Name = "BtnLinkDM780"
        Me.BtnLinkDM780.Size = New System.Drawing.Size(31, 21)
        Me.BtnLinkDM780.TabIndex = 26
        Me.BtnLinkDM780.Text = "\..."
        Me.BtnLinkDM780.UseVisualStyleBackColor = True
        '
        'TextLinkDM780
        '
        Me.TextLinkDM780.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextLinkDM780.Location = New System.Drawing.Point(15, 20)
        Me.TextLinkDM780.Name = "TextLinkDM780"
        Me.TextLinkDM780.Size = New System.Drawing.Size(492, 21)
        Me.TextLinkDM780.TabIndex = 25
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextPswWff)
        Me.GroupBox4.Controls.Add(Me.TextUsrWFF)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.PictureBox1)
        Me.GroupBox4.Controls.Add(Me.BtnWffsite)
        Me.GroupBox4.Controls.Add(Me.PBarDownWff)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(5, 19)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(553, 225)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Download WWFF report"
        '
        'TextPswWff
        '
        Me.TextPswWff.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPswWff.Location = New System.Drawing.Point(74, 172)
        Me.TextPswWff.Name = "TextPswWff"
        Me.TextPswWff.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPswWff.Size = New System.Drawing.Size(159, 21)
        Me.TextPswWff.TabIndex = 40
        Me.TextPswWff.UseSystemPasswordChar = True
        '
        'TextUsrWFF
        '
        Me.TextUsrWFF.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextUsrWFF.Location = New System.Drawing.Point(74, 145)
        Me.TextUsrWFF.Name = "TextUsrWFF"
        Me.TextUsrWFF.Size = New System.Drawing.Size(159, 21)
        Me.TextUsrWFF.TabIndex = 39
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(13, 175)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 13)
        Me.Label16.TabIndex = 38
        Me.Label16.Text = "Password"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(13, 147)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(56, 13)
        Me.Label17.TabIndex = 37
        Me.Label17.Text = "UserName"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 20)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(538, 107)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'BtnWffsite
        '
        Me.BtnWffsite.BackColor = System.Drawing.Color.Lime
        Me.BtnWffsite.Location = New System.Drawing.Point(378, 170)
        Me.BtnWffsite.Name = "BtnWffsite"
        Me.BtnWffsite.Size = New System.Drawing.Size(146, 22)
        Me.BtnWffsite.TabIndex = 14
        Me.BtnWffsite.Text = "Link to WWFF Log"
        Me.BtnWffsite.UseVisualStyleBackColor = False
        '
        'PBarDownWff
        '
        Me.PBarDownWff.BackColor = System.Drawing.Color.MediumSpringGreen
        Me.PBarDownWff.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PBarDownWff.Location = New System.Drawing.Point(3, 212)
        Me.PBarDownWff.Name = "PBarDownWff"
        Me.PBarDownWff.Size = New System.Drawing.Size(547, 10)
        Me.PBarDownWff.TabIndex = 13
        '
        'LblLogName
        '
        Me.LblLogName.AutoSize = True
        Me.LblLogName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLogName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblLogName.Location = New System.Drawing.Point(6, 197)
        Me.LblLogName.Name = "LblLogName"
        Me.LblLogName.Size = New System.Drawing.Size(90, 13)
        Me.LblLogName.TabIndex = 38
        Me.LblLogName.Text = "Origina del Log"
        '
        'CmbLogName
        '
        Me.CmbLogName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLogName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbLogName.FormattingEnabled = True
        Me.CmbLogName.Location = New System.Drawing.Point(3, 223)
        Me.CmbLogName.Name = "CmbLogName"
        Me.CmbLogName.Size = New System.Drawing.Size(177, 21)
        Me.CmbLogName.Sorted = True
        Me.CmbLogName.TabIndex = 37
        '
        'CheckDate
        '
        Me.CheckDate.AutoSize = True
        Me.CheckDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckDate.Location = New System.Drawing.Point(15, 20)
        Me.CheckDate.Name = "CheckDate"
        Me.CheckDate.Size = New System.Drawing.Size(109, 17)
        Me.CheckDate.TabIndex = 24
        Me.CheckDate.Text = "Filter Date Qso"
        Me.CheckDate.UseVisualStyleBackColor = True
        '
        'MaxDate
        '
        Me.MaxDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MaxDate.Location = New System.Drawing.Point(15, 111)
        Me.MaxDate.Name = "MaxDate"
        Me.MaxDate.Size = New System.Drawing.Size(96, 21)
        Me.MaxDate.TabIndex = 23
        '
        'LblMinDate
        '
        Me.LblMinDate.AutoSize = True
        Me.LblMinDate.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinDate.Location = New System.Drawing.Point(12, 41)
        Me.LblMinDate.Name = "LblMinDate"
        Me.LblMinDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMinDate.TabIndex = 22
        Me.LblMinDate.Text = "Data >="
        '
        'LblMaxDate
        '
        Me.LblMaxDate.AutoSize = True
        Me.LblMaxDate.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxDate.Location = New System.Drawing.Point(12, 93)
        Me.LblMaxDate.Name = "LblMaxDate"
        Me.LblMaxDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMaxDate.TabIndex = 21
        Me.LblMaxDate.Text = "Data <="
        '
        'MinDate
        '
        Me.MinDate.CustomFormat = ""
        Me.MinDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MinDate.Location = New System.Drawing.Point(15, 59)
        Me.MinDate.Name = "MinDate"
        Me.MinDate.Size = New System.Drawing.Size(96, 21)
        Me.MinDate.TabIndex = 20
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(761, 396)
        Me.SplitContainer1.SplitterDistance = 186
        Me.SplitContainer1.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.BtnCancel)
        Me.GroupBox1.Controls.Add(Me.TimeMax)
        Me.GroupBox1.Controls.Add(Me.LblLogName)
        Me.GroupBox1.Controls.Add(Me.TimeMin)
        Me.GroupBox1.Controls.Add(Me.CmbLogName)
        Me.GroupBox1.Controls.Add(Me.CheckDate)
        Me.GroupBox1.Controls.Add(Me.LblMinDate)
        Me.GroupBox1.Controls.Add(Me.MaxDate)
        Me.GroupBox1.Controls.Add(Me.MinDate)
        Me.GroupBox1.Controls.Add(Me.LblMaxDate)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(186, 396)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(41, 145)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(114, 23)
        Me.BtnCancel.TabIndex = 30
        Me.BtnCancel.Text = "Stop adif  import"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'TimeMax
        '
        Me.TimeMax.CustomFormat = "HH:mm"
        Me.TimeMax.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimeMax.Location = New System.Drawing.Point(117, 111)
        Me.TimeMax.Name = "TimeMax"
        Me.TimeMax.Size = New System.Drawing.Size(58, 21)
        Me.TimeMax.TabIndex = 29
        '
        'TimeMin
        '
        Me.TimeMin.CustomFormat = "HH:mm"
        Me.TimeMin.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimeMin.Location = New System.Drawing.Point(117, 59)
        Me.TimeMin.Name = "TimeMin"
        Me.TimeMin.Size = New System.Drawing.Size(58, 21)
        Me.TimeMin.TabIndex = 28
        '
        'TimerNet
        '
        Me.TimerNet.Interval = 1000
        '
        'FormFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 396)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Files Manager"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        CType(Me.DgNotImported, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DelayeQsl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabDownload.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupEQSL.ResumeLayout(False)
        Me.GroupEQSL.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupLotwUL.ResumeLayout(False)
        Me.GroupLotwUL.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLotwDL.ResumeLayout(False)
        Me.GroupLotwDL.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
