Partial Class FormQSOFast
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormQSOFast))
        BtnDate = New System.Windows.Forms.Button()
        DatePicker = New System.Windows.Forms.DateTimePicker()
        Label2 = New System.Windows.Forms.Label()
        Label21 = New System.Windows.Forms.Label()
        TimePicker2 = New System.Windows.Forms.DateTimePicker()
        TimePicker = New System.Windows.Forms.DateTimePicker()
        Label3 = New System.Windows.Forms.Label()
        TextCall = New System.Windows.Forms.TextBox()
        Label1 = New System.Windows.Forms.Label()
        Label39 = New System.Windows.Forms.Label()
        TxtMyLocator = New System.Windows.Forms.TextBox()
        Label19 = New System.Windows.Forms.Label()
        TextLOC = New System.Windows.Forms.TextBox()
        TextComment = New System.Windows.Forms.TextBox()
        Label18 = New System.Windows.Forms.Label()
        TextQth = New System.Windows.Forms.TextBox()
        Label17 = New System.Windows.Forms.Label()
        LblNomeOM = New System.Windows.Forms.Label()
        TextNameOM = New System.Windows.Forms.TextBox()
        CmbRsts = New System.Windows.Forms.ComboBox()
        CmbRstr = New System.Windows.Forms.ComboBox()
        Label7 = New System.Windows.Forms.Label()
        Label6 = New System.Windows.Forms.Label()
        Label5 = New System.Windows.Forms.Label()
        Label4 = New System.Windows.Forms.Label()
        CmbModo = New System.Windows.Forms.ComboBox()
        CmbBanda = New System.Windows.Forms.ComboBox()
        CheckSincroBKT = New System.Windows.Forms.CheckBox()
        BtnCat = New System.Windows.Forms.Button()
        chkClipboard = New System.Windows.Forms.CheckBox()
        gpWsjtx = New System.Windows.Forms.Panel()
        chkWsjtx = New System.Windows.Forms.CheckBox()
        chkWsjtxAutoSave = New System.Windows.Forms.CheckBox()
        ChkInternet = New System.Windows.Forms.CheckBox()
        btnReset = New System.Windows.Forms.Button()
        lblDaVerificare = New System.Windows.Forms.Label()
        lblNonSalvato = New System.Windows.Forms.Label()
        grdView1 = New System.Windows.Forms.DataGridView()
        TextFreq = New System.Windows.Forms.TextBox()
        LblFreq = New System.Windows.Forms.Label()
        Label32 = New System.Windows.Forms.Label()
        BtnSave = New System.Windows.Forms.Button()
        TimerUtc = New System.Windows.Forms.Timer(components)
        btnUDP3 = New System.Windows.Forms.Button()
        btnUDP2 = New System.Windows.Forms.Button()
        btnUDP1 = New System.Windows.Forms.Button()
        lblUDPInvia = New System.Windows.Forms.Label()
        POWER = New System.Windows.Forms.NumericUpDown()
        Label33 = New System.Windows.Forms.Label()
        CmbSatmode = New System.Windows.Forms.ComboBox()
        Label31 = New System.Windows.Forms.Label()
        CmbSat = New System.Windows.Forms.ComboBox()
        Label29 = New System.Windows.Forms.Label()
        Label27 = New System.Windows.Forms.Label()
        CmbProp = New System.Windows.Forms.ComboBox()
        Label24 = New System.Windows.Forms.Label()
        TextManager = New System.Windows.Forms.TextBox()
        btnSpotDX = New System.Windows.Forms.Button()
        txtMsgOut = New System.Windows.Forms.TextBox()
        btnQRZ = New System.Windows.Forms.Button()
        btnHamQTH = New System.Windows.Forms.Button()
        BtnManagerDB = New System.Windows.Forms.Button()
        lblOperatore = New System.Windows.Forms.Label()
        TxtOperatore = New System.Windows.Forms.TextBox()
        gpWsjtx.SuspendLayout()
        CType(grdView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(POWER, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' BtnDate
        ' 
        BtnDate.BackColor = System.Drawing.Color.Lime
        BtnDate.Font = New System.Drawing.Font("Tahoma", 6.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        BtnDate.Location = New System.Drawing.Point(168, 10)
        BtnDate.Name = "BtnDate"
        BtnDate.Size = New System.Drawing.Size(28, 22)
        BtnDate.TabIndex = 102
        BtnDate.Text = "A"
        BtnDate.UseVisualStyleBackColor = False
        ' 
        ' DatePicker
        ' 
        DatePicker.CalendarFont = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        DatePicker.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        DatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        DatePicker.Location = New System.Drawing.Point(52, 13)
        DatePicker.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        DatePicker.Name = "DatePicker"
        DatePicker.Size = New System.Drawing.Size(105, 21)
        DatePicker.TabIndex = 101
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label2.ForeColor = System.Drawing.Color.Black
        Label2.Location = New System.Drawing.Point(5, 18)
        Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(34, 13)
        Label2.TabIndex = 103
        Label2.Text = "Data"
        ' 
        ' Label21
        ' 
        Label21.AutoSize = True
        Label21.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label21.ForeColor = System.Drawing.Color.Black
        Label21.Location = New System.Drawing.Point(318, 13)
        Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label21.Name = "Label21"
        Label21.Size = New System.Drawing.Size(33, 13)
        Label21.TabIndex = 107
        Label21.Text = "T Off"
        ' 
        ' TimePicker2
        ' 
        TimePicker2.CalendarFont = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        TimePicker2.CustomFormat = "HH.mm"
        TimePicker2.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        TimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        TimePicker2.Location = New System.Drawing.Point(357, 9)
        TimePicker2.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TimePicker2.Name = "TimePicker2"
        TimePicker2.ShowUpDown = True
        TimePicker2.Size = New System.Drawing.Size(55, 21)
        TimePicker2.TabIndex = 105
        ' 
        ' TimePicker
        ' 
        TimePicker.CalendarFont = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        TimePicker.CustomFormat = "HH.mm"
        TimePicker.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        TimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        TimePicker.Location = New System.Drawing.Point(247, 9)
        TimePicker.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TimePicker.Name = "TimePicker"
        TimePicker.ShowUpDown = True
        TimePicker.Size = New System.Drawing.Size(57, 21)
        TimePicker.TabIndex = 104
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label3.ForeColor = System.Drawing.Color.Black
        Label3.Location = New System.Drawing.Point(201, 13)
        Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(32, 13)
        Label3.TabIndex = 106
        Label3.Text = "T On"
        ' 
        ' TextCall
        ' 
        TextCall.BackColor = System.Drawing.Color.White
        TextCall.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        TextCall.Font = New System.Drawing.Font("Tahoma", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        TextCall.ForeColor = System.Drawing.Color.Black
        TextCall.Location = New System.Drawing.Point(52, 42)
        TextCall.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TextCall.Name = "TextCall"
        TextCall.Size = New System.Drawing.Size(119, 26)
        TextCall.TabIndex = 108
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = System.Drawing.Color.Black
        Label1.Location = New System.Drawing.Point(5, 50)
        Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(34, 13)
        Label1.TabIndex = 109
        Label1.Text = "CALL"
        ' 
        ' Label39
        ' 
        Label39.AutoSize = True
        Label39.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label39.ForeColor = System.Drawing.Color.Red
        Label39.Location = New System.Drawing.Point(541, 17)
        Label39.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label39.Name = "Label39"
        Label39.Size = New System.Drawing.Size(67, 13)
        Label39.TabIndex = 153
        Label39.Text = "MY WWL >"
        ' 
        ' TxtMyLocator
        ' 
        TxtMyLocator.BackColor = System.Drawing.Color.Yellow
        TxtMyLocator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        TxtMyLocator.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        TxtMyLocator.ForeColor = System.Drawing.Color.Black
        TxtMyLocator.Location = New System.Drawing.Point(613, 14)
        TxtMyLocator.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TxtMyLocator.MaxLength = 6
        TxtMyLocator.Name = "TxtMyLocator"
        TxtMyLocator.Size = New System.Drawing.Size(65, 21)
        TxtMyLocator.TabIndex = 152
        TxtMyLocator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        ' 
        ' Label19
        ' 
        Label19.AutoSize = True
        Label19.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label19.ForeColor = System.Drawing.Color.Navy
        Label19.Location = New System.Drawing.Point(411, 109)
        Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label19.Name = "Label19"
        Label19.Size = New System.Drawing.Size(47, 13)
        Label19.TabIndex = 150
        Label19.Text = "WWL >"
        ' 
        ' TextLOC
        ' 
        TextLOC.BackColor = System.Drawing.Color.White
        TextLOC.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        TextLOC.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        TextLOC.Location = New System.Drawing.Point(463, 106)
        TextLOC.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TextLOC.MaxLength = 6
        TextLOC.Name = "TextLOC"
        TextLOC.Size = New System.Drawing.Size(64, 21)
        TextLOC.TabIndex = 138
        TextLOC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        ' 
        ' TextComment
        ' 
        TextComment.BackColor = System.Drawing.Color.White
        TextComment.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        TextComment.Location = New System.Drawing.Point(52, 181)
        TextComment.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TextComment.MaxLength = 255
        TextComment.Name = "TextComment"
        TextComment.Size = New System.Drawing.Size(519, 21)
        TextComment.TabIndex = 141
        ' 
        ' Label18
        ' 
        Label18.AutoSize = True
        Label18.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label18.ForeColor = System.Drawing.Color.Black
        Label18.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Label18.Location = New System.Drawing.Point(5, 184)
        Label18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(33, 13)
        Label18.TabIndex = 149
        Label18.Text = "Note"
        Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        ' 
        ' TextQth
        ' 
        TextQth.BackColor = System.Drawing.Color.White
        TextQth.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        TextQth.Location = New System.Drawing.Point(52, 156)
        TextQth.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TextQth.MaxLength = 255
        TextQth.Name = "TextQth"
        TextQth.Size = New System.Drawing.Size(519, 21)
        TextQth.TabIndex = 140
        ' 
        ' Label17
        ' 
        Label17.AutoSize = True
        Label17.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label17.ForeColor = System.Drawing.Color.Black
        Label17.Location = New System.Drawing.Point(5, 159)
        Label17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label17.Name = "Label17"
        Label17.Size = New System.Drawing.Size(30, 13)
        Label17.TabIndex = 148
        Label17.Text = "QTH"
        ' 
        ' LblNomeOM
        ' 
        LblNomeOM.AutoSize = True
        LblNomeOM.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        LblNomeOM.ForeColor = System.Drawing.Color.Black
        LblNomeOM.Location = New System.Drawing.Point(5, 134)
        LblNomeOM.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        LblNomeOM.Name = "LblNomeOM"
        LblNomeOM.Size = New System.Drawing.Size(39, 13)
        LblNomeOM.TabIndex = 147
        LblNomeOM.Text = "Nome"
        LblNomeOM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        ' 
        ' TextNameOM
        ' 
        TextNameOM.BackColor = System.Drawing.Color.White
        TextNameOM.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        TextNameOM.Location = New System.Drawing.Point(52, 131)
        TextNameOM.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TextNameOM.MaxLength = 255
        TextNameOM.Name = "TextNameOM"
        TextNameOM.Size = New System.Drawing.Size(519, 21)
        TextNameOM.TabIndex = 139
        ' 
        ' CmbRsts
        ' 
        CmbRsts.BackColor = System.Drawing.Color.White
        CmbRsts.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        CmbRsts.FormattingEnabled = True
        CmbRsts.Items.AddRange(New Object() {"59", "599", "595"})
        CmbRsts.Location = New System.Drawing.Point(231, 106)
        CmbRsts.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        CmbRsts.Name = "CmbRsts"
        CmbRsts.Size = New System.Drawing.Size(57, 21)
        CmbRsts.TabIndex = 136
        ' 
        ' CmbRstr
        ' 
        CmbRstr.BackColor = System.Drawing.Color.White
        CmbRstr.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        CmbRstr.FormattingEnabled = True
        CmbRstr.Items.AddRange(New Object() {"59", "599", "595"})
        CmbRstr.Location = New System.Drawing.Point(341, 106)
        CmbRstr.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        CmbRstr.Name = "CmbRstr"
        CmbRstr.Size = New System.Drawing.Size(57, 21)
        CmbRstr.TabIndex = 137
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label7.ForeColor = System.Drawing.Color.Black
        Label7.Location = New System.Drawing.Point(185, 109)
        Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label7.Name = "Label7"
        Label7.Size = New System.Drawing.Size(35, 13)
        Label7.TabIndex = 146
        Label7.Text = "RSTs"
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label6.ForeColor = System.Drawing.Color.Black
        Label6.Location = New System.Drawing.Point(295, 110)
        Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(34, 13)
        Label6.TabIndex = 145
        Label6.Text = "RSTr"
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label5.ForeColor = System.Drawing.Color.Black
        Label5.Location = New System.Drawing.Point(5, 109)
        Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(38, 13)
        Label5.TabIndex = 144
        Label5.Text = "Modo"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label4.ForeColor = System.Drawing.Color.Black
        Label4.Location = New System.Drawing.Point(5, 79)
        Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(42, 13)
        Label4.TabIndex = 143
        Label4.Text = "Banda"
        ' 
        ' CmbModo
        ' 
        CmbModo.BackColor = System.Drawing.Color.White
        CmbModo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CmbModo.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        CmbModo.FormattingEnabled = True
        CmbModo.Location = New System.Drawing.Point(52, 106)
        CmbModo.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        CmbModo.Name = "CmbModo"
        CmbModo.Size = New System.Drawing.Size(102, 21)
        CmbModo.Sorted = True
        CmbModo.TabIndex = 135
        ' 
        ' CmbBanda
        ' 
        CmbBanda.BackColor = System.Drawing.Color.White
        CmbBanda.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        CmbBanda.FormattingEnabled = True
        CmbBanda.Location = New System.Drawing.Point(52, 76)
        CmbBanda.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        CmbBanda.Name = "CmbBanda"
        CmbBanda.Size = New System.Drawing.Size(85, 21)
        CmbBanda.TabIndex = 134
        ' 
        ' CheckSincroBKT
        ' 
        CheckSincroBKT.AutoSize = True
        CheckSincroBKT.Location = New System.Drawing.Point(669, 51)
        CheckSincroBKT.Name = "CheckSincroBKT"
        CheckSincroBKT.Size = New System.Drawing.Size(15, 14)
        CheckSincroBKT.TabIndex = 155
        CheckSincroBKT.UseVisualStyleBackColor = True
        ' 
        ' BtnCat
        ' 
        BtnCat.BackColor = System.Drawing.Color.FromArgb(CByte(64), CByte(64), CByte(64))
        BtnCat.Font = New System.Drawing.Font("Tahoma", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        BtnCat.ForeColor = System.Drawing.Color.Lime
        BtnCat.Location = New System.Drawing.Point(600, 47)
        BtnCat.Name = "BtnCat"
        BtnCat.Size = New System.Drawing.Size(65, 20)
        BtnCat.TabIndex = 154
        BtnCat.Text = "CAT BKT"
        BtnCat.UseVisualStyleBackColor = False
        ' 
        ' chkClipboard
        ' 
        chkClipboard.AutoSize = True
        chkClipboard.Location = New System.Drawing.Point(613, 68)
        chkClipboard.Name = "chkClipboard"
        chkClipboard.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        chkClipboard.Size = New System.Drawing.Size(70, 17)
        chkClipboard.TabIndex = 156
        chkClipboard.Text = "Clipboard"
        chkClipboard.UseVisualStyleBackColor = True
        ' 
        ' gpWsjtx
        ' 
        gpWsjtx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        gpWsjtx.Controls.Add(chkWsjtx)
        gpWsjtx.Controls.Add(chkWsjtxAutoSave)
        gpWsjtx.Location = New System.Drawing.Point(585, 108)
        gpWsjtx.Margin = New System.Windows.Forms.Padding(0)
        gpWsjtx.Name = "gpWsjtx"
        gpWsjtx.Size = New System.Drawing.Size(103, 51)
        gpWsjtx.TabIndex = 157
        ' 
        ' chkWsjtx
        ' 
        chkWsjtx.BackColor = System.Drawing.Color.Transparent
        chkWsjtx.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        chkWsjtx.Cursor = System.Windows.Forms.Cursors.Hand
        chkWsjtx.Font = New System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        chkWsjtx.Location = New System.Drawing.Point(-1, 5)
        chkWsjtx.Name = "chkWsjtx"
        chkWsjtx.Size = New System.Drawing.Size(98, 18)
        chkWsjtx.TabIndex = 116
        chkWsjtx.Text = "WSJT-X "
        chkWsjtx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        chkWsjtx.UseVisualStyleBackColor = False
        ' 
        ' chkWsjtxAutoSave
        ' 
        chkWsjtxAutoSave.BackColor = System.Drawing.Color.Transparent
        chkWsjtxAutoSave.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        chkWsjtxAutoSave.Cursor = System.Windows.Forms.Cursors.Hand
        chkWsjtxAutoSave.Font = New System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        chkWsjtxAutoSave.Location = New System.Drawing.Point(-1, 25)
        chkWsjtxAutoSave.Name = "chkWsjtxAutoSave"
        chkWsjtxAutoSave.Size = New System.Drawing.Size(98, 18)
        chkWsjtxAutoSave.TabIndex = 117
        chkWsjtxAutoSave.Text = "Auto-Save"
        chkWsjtxAutoSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        chkWsjtxAutoSave.UseVisualStyleBackColor = False
        chkWsjtxAutoSave.Visible = False
        ' 
        ' ChkInternet
        ' 
        ChkInternet.AutoSize = True
        ChkInternet.BackColor = System.Drawing.Color.FromArgb(CByte(255), CByte(255), CByte(128))
        ChkInternet.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        ChkInternet.Location = New System.Drawing.Point(585, 88)
        ChkInternet.Name = "ChkInternet"
        ChkInternet.Size = New System.Drawing.Size(98, 17)
        ChkInternet.TabIndex = 158
        ChkInternet.Text = "Enable Internet"
        ChkInternet.UseVisualStyleBackColor = False
        ' 
        ' btnReset
        ' 
        btnReset.Location = New System.Drawing.Point(496, 247)
        btnReset.Name = "btnReset"
        btnReset.Size = New System.Drawing.Size(75, 23)
        btnReset.TabIndex = 160
        btnReset.Text = "Reset"
        btnReset.UseVisualStyleBackColor = True
        ' 
        ' lblDaVerificare
        ' 
        lblDaVerificare.AutoSize = True
        lblDaVerificare.BackColor = System.Drawing.Color.Lime
        lblDaVerificare.Location = New System.Drawing.Point(11, 252)
        lblDaVerificare.Name = "lblDaVerificare"
        lblDaVerificare.Size = New System.Drawing.Size(31, 13)
        lblDaVerificare.TabIndex = 162
        lblDaVerificare.Text = "--------"
        ' 
        ' lblNonSalvato
        ' 
        lblNonSalvato.AutoSize = True
        lblNonSalvato.BackColor = System.Drawing.Color.Yellow
        lblNonSalvato.Location = New System.Drawing.Point(11, 235)
        lblNonSalvato.Name = "lblNonSalvato"
        lblNonSalvato.Size = New System.Drawing.Size(31, 13)
        lblNonSalvato.TabIndex = 161
        lblNonSalvato.Text = "--------"
        ' 
        ' grdView1
        ' 
        grdView1.AllowUserToAddRows = False
        grdView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        grdView1.Location = New System.Drawing.Point(11, 271)
        grdView1.MultiSelect = False
        grdView1.Name = "grdView1"
        grdView1.ReadOnly = True
        grdView1.Size = New System.Drawing.Size(664, 193)
        grdView1.TabIndex = 159
        ' 
        ' TextFreq
        ' 
        TextFreq.BackColor = System.Drawing.Color.White
        TextFreq.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        TextFreq.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        TextFreq.ForeColor = System.Drawing.Color.Black
        TextFreq.Location = New System.Drawing.Point(196, 75)
        TextFreq.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TextFreq.MaxLength = 12
        TextFreq.Name = "TextFreq"
        TextFreq.Size = New System.Drawing.Size(92, 21)
        TextFreq.TabIndex = 163
        TextFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        ' 
        ' LblFreq
        ' 
        LblFreq.AutoSize = True
        LblFreq.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        LblFreq.ForeColor = System.Drawing.Color.Black
        LblFreq.Location = New System.Drawing.Point(291, 79)
        LblFreq.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        LblFreq.Name = "LblFreq"
        LblFreq.Size = New System.Drawing.Size(30, 13)
        LblFreq.TabIndex = 165
        LblFreq.Text = "Mhz"
        ' 
        ' Label32
        ' 
        Label32.AutoSize = True
        Label32.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label32.ForeColor = System.Drawing.Color.Black
        Label32.Location = New System.Drawing.Point(155, 77)
        Label32.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label32.Name = "Label32"
        Label32.Size = New System.Drawing.Size(35, 13)
        Label32.TabIndex = 164
        Label32.Text = "Freq."
        ' 
        ' BtnSave
        ' 
        BtnSave.BackColor = System.Drawing.Color.Lime
        BtnSave.ForeColor = System.Drawing.Color.FromArgb(CByte(0), CByte(0), CByte(64))
        BtnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        BtnSave.Location = New System.Drawing.Point(585, 172)
        BtnSave.Name = "BtnSave"
        BtnSave.Size = New System.Drawing.Size(103, 57)
        BtnSave.TabIndex = 166
        BtnSave.Text = "Salva Qso (Ctrl+s)"
        BtnSave.UseVisualStyleBackColor = False
        ' 
        ' TimerUtc
        ' 
        TimerUtc.Interval = 1000
        ' 
        ' btnUDP3
        ' 
        btnUDP3.Location = New System.Drawing.Point(506, 73)
        btnUDP3.Name = "btnUDP3"
        btnUDP3.Size = New System.Drawing.Size(55, 23)
        btnUDP3.TabIndex = 170
        btnUDP3.Text = "UDP 3"
        btnUDP3.UseVisualStyleBackColor = True
        ' 
        ' btnUDP2
        ' 
        btnUDP2.Location = New System.Drawing.Point(444, 73)
        btnUDP2.Name = "btnUDP2"
        btnUDP2.Size = New System.Drawing.Size(55, 23)
        btnUDP2.TabIndex = 169
        btnUDP2.Text = "UDP 2"
        btnUDP2.UseVisualStyleBackColor = True
        ' 
        ' btnUDP1
        ' 
        btnUDP1.Location = New System.Drawing.Point(383, 73)
        btnUDP1.Name = "btnUDP1"
        btnUDP1.Size = New System.Drawing.Size(55, 23)
        btnUDP1.TabIndex = 168
        btnUDP1.Text = "UDP 1"
        btnUDP1.UseVisualStyleBackColor = True
        ' 
        ' lblUDPInvia
        ' 
        lblUDPInvia.AutoSize = True
        lblUDPInvia.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        lblUDPInvia.ForeColor = System.Drawing.Color.Black
        lblUDPInvia.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        lblUDPInvia.Location = New System.Drawing.Point(328, 78)
        lblUDPInvia.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        lblUDPInvia.Name = "lblUDPInvia"
        lblUDPInvia.Size = New System.Drawing.Size(50, 13)
        lblUDPInvia.TabIndex = 167
        lblUDPInvia.Text = "Send to"
        lblUDPInvia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        ' 
        ' POWER
        ' 
        POWER.BackColor = System.Drawing.Color.White
        POWER.DecimalPlaces = 1
        POWER.ForeColor = System.Drawing.Color.Black
        POWER.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        POWER.Location = New System.Drawing.Point(506, 207)
        POWER.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        POWER.Name = "POWER"
        POWER.Size = New System.Drawing.Size(63, 20)
        POWER.TabIndex = 173
        POWER.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        ' 
        ' Label33
        ' 
        Label33.AutoSize = True
        Label33.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label33.ForeColor = System.Drawing.Color.Black
        Label33.Location = New System.Drawing.Point(460, 209)
        Label33.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label33.Name = "Label33"
        Label33.Size = New System.Drawing.Size(33, 13)
        Label33.TabIndex = 178
        Label33.Text = "PWR"
        ' 
        ' CmbSatmode
        ' 
        CmbSatmode.BackColor = System.Drawing.Color.White
        CmbSatmode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CmbSatmode.Font = New System.Drawing.Font("Tahoma", 6.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        CmbSatmode.ForeColor = System.Drawing.Color.Black
        CmbSatmode.FormattingEnabled = True
        CmbSatmode.Location = New System.Drawing.Point(385, 206)
        CmbSatmode.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        CmbSatmode.Name = "CmbSatmode"
        CmbSatmode.Size = New System.Drawing.Size(46, 19)
        CmbSatmode.Sorted = True
        CmbSatmode.TabIndex = 172
        ' 
        ' Label31
        ' 
        Label31.AutoSize = True
        Label31.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label31.ForeColor = System.Drawing.Color.Black
        Label31.Location = New System.Drawing.Point(318, 209)
        Label31.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label31.Name = "Label31"
        Label31.Size = New System.Drawing.Size(63, 13)
        Label31.TabIndex = 177
        Label31.Text = "SAT Mode"
        ' 
        ' CmbSat
        ' 
        CmbSat.BackColor = System.Drawing.Color.White
        CmbSat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CmbSat.Font = New System.Drawing.Font("Tahoma", 6.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        CmbSat.ForeColor = System.Drawing.Color.Black
        CmbSat.FormattingEnabled = True
        CmbSat.Location = New System.Drawing.Point(233, 206)
        CmbSat.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        CmbSat.Name = "CmbSat"
        CmbSat.Size = New System.Drawing.Size(80, 19)
        CmbSat.Sorted = True
        CmbSat.TabIndex = 171
        ' 
        ' Label29
        ' 
        Label29.AutoSize = True
        Label29.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label29.ForeColor = System.Drawing.Color.Black
        Label29.Location = New System.Drawing.Point(165, 209)
        Label29.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label29.Name = "Label29"
        Label29.Size = New System.Drawing.Size(64, 13)
        Label29.TabIndex = 176
        Label29.Text = "SAT Name"
        ' 
        ' Label27
        ' 
        Label27.AutoSize = True
        Label27.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label27.ForeColor = System.Drawing.Color.Black
        Label27.Location = New System.Drawing.Point(5, 209)
        Label27.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label27.Name = "Label27"
        Label27.Size = New System.Drawing.Size(37, 13)
        Label27.TabIndex = 175
        Label27.Text = "PROP"
        ' 
        ' CmbProp
        ' 
        CmbProp.BackColor = System.Drawing.Color.White
        CmbProp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        CmbProp.Font = New System.Drawing.Font("Tahoma", 6.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        CmbProp.ForeColor = System.Drawing.Color.Black
        CmbProp.FormattingEnabled = True
        CmbProp.ItemHeight = 11
        CmbProp.Location = New System.Drawing.Point(52, 206)
        CmbProp.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        CmbProp.Name = "CmbProp"
        CmbProp.Size = New System.Drawing.Size(82, 19)
        CmbProp.Sorted = True
        CmbProp.TabIndex = 174
        ' 
        ' Label24
        ' 
        Label24.AutoSize = True
        Label24.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Label24.ForeColor = System.Drawing.Color.Black
        Label24.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Label24.Location = New System.Drawing.Point(335, 49)
        Label24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Label24.Name = "Label24"
        Label24.Size = New System.Drawing.Size(77, 13)
        Label24.TabIndex = 180
        Label24.Text = "Qsl Manager"
        Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        ' 
        ' TextManager
        ' 
        TextManager.BackColor = System.Drawing.Color.White
        TextManager.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        TextManager.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        TextManager.ForeColor = System.Drawing.Color.Black
        TextManager.Location = New System.Drawing.Point(416, 46)
        TextManager.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TextManager.Name = "TextManager"
        TextManager.Size = New System.Drawing.Size(83, 21)
        TextManager.TabIndex = 179
        TextManager.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        ' 
        ' btnSpotDX
        ' 
        btnSpotDX.Location = New System.Drawing.Point(600, 235)
        btnSpotDX.Name = "btnSpotDX"
        btnSpotDX.Size = New System.Drawing.Size(75, 23)
        btnSpotDX.TabIndex = 181
        btnSpotDX.Text = "Spot DX"
        btnSpotDX.UseVisualStyleBackColor = True
        ' 
        ' txtMsgOut
        ' 
        txtMsgOut.Enabled = False
        txtMsgOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        txtMsgOut.Location = New System.Drawing.Point(11, 470)
        txtMsgOut.Name = "txtMsgOut"
        txtMsgOut.Size = New System.Drawing.Size(664, 20)
        txtMsgOut.TabIndex = 182
        txtMsgOut.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        ' 
        ' btnQRZ
        ' 
        btnQRZ.Location = New System.Drawing.Point(196, 44)
        btnQRZ.Name = "btnQRZ"
        btnQRZ.Size = New System.Drawing.Size(65, 23)
        btnQRZ.TabIndex = 184
        btnQRZ.Text = "QRZ.com"
        btnQRZ.UseVisualStyleBackColor = True
        ' 
        ' btnHamQTH
        ' 
        btnHamQTH.Location = New System.Drawing.Point(264, 44)
        btnHamQTH.Name = "btnHamQTH"
        btnHamQTH.Size = New System.Drawing.Size(65, 23)
        btnHamQTH.TabIndex = 185
        btnHamQTH.Text = "HamQTH"
        btnHamQTH.UseVisualStyleBackColor = True
        ' 
        ' BtnManagerDB
        ' 
        BtnManagerDB.Font = New System.Drawing.Font("Tahoma", 6.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        BtnManagerDB.Location = New System.Drawing.Point(508, 47)
        BtnManagerDB.Name = "BtnManagerDB"
        BtnManagerDB.Size = New System.Drawing.Size(63, 20)
        BtnManagerDB.TabIndex = 186
        BtnManagerDB.Text = "QSL Mng"
        BtnManagerDB.UseVisualStyleBackColor = True
        ' 
        ' lblOperatore
        ' 
        lblOperatore.AutoSize = True
        lblOperatore.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        lblOperatore.ForeColor = System.Drawing.Color.Red
        lblOperatore.Location = New System.Drawing.Point(416, 15)
        lblOperatore.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        lblOperatore.Name = "lblOperatore"
        lblOperatore.Size = New System.Drawing.Size(25, 13)
        lblOperatore.TabIndex = 187
        lblOperatore.Text = "OP."
        ' 
        ' TxtOperatore
        ' 
        TxtOperatore.BackColor = System.Drawing.Color.Yellow
        TxtOperatore.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        TxtOperatore.Font = New System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        TxtOperatore.ForeColor = System.Drawing.Color.Black
        TxtOperatore.Location = New System.Drawing.Point(445, 12)
        TxtOperatore.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        TxtOperatore.Name = "TxtOperatore"
        TxtOperatore.Size = New System.Drawing.Size(92, 21)
        TxtOperatore.TabIndex = 188
        TxtOperatore.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        ' 
        ' FormQSOFast
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(689, 494)
        Controls.Add(lblOperatore)
        Controls.Add(TxtOperatore)
        Controls.Add(BtnManagerDB)
        Controls.Add(btnHamQTH)
        Controls.Add(btnQRZ)
        Controls.Add(txtMsgOut)
        Controls.Add(btnSpotDX)
        Controls.Add(Label24)
        Controls.Add(TextManager)
        Controls.Add(POWER)
        Controls.Add(Label33)
        Controls.Add(CmbSatmode)
        Controls.Add(Label31)
        Controls.Add(CmbSat)
        Controls.Add(Label29)
        Controls.Add(Label27)
        Controls.Add(CmbProp)
        Controls.Add(btnUDP3)
        Controls.Add(btnUDP2)
        Controls.Add(btnUDP1)
        Controls.Add(lblUDPInvia)
        Controls.Add(BtnSave)
        Controls.Add(TextFreq)
        Controls.Add(LblFreq)
        Controls.Add(Label32)
        Controls.Add(btnReset)
        Controls.Add(lblDaVerificare)
        Controls.Add(lblNonSalvato)
        Controls.Add(grdView1)
        Controls.Add(ChkInternet)
        Controls.Add(gpWsjtx)
        Controls.Add(chkClipboard)
        Controls.Add(CheckSincroBKT)
        Controls.Add(BtnCat)
        Controls.Add(Label39)
        Controls.Add(TxtMyLocator)
        Controls.Add(Label19)
        Controls.Add(TextLOC)
        Controls.Add(TextComment)
        Controls.Add(Label18)
        Controls.Add(TextQth)
        Controls.Add(Label17)
        Controls.Add(LblNomeOM)
        Controls.Add(TextNameOM)
        Controls.Add(CmbRsts)
        Controls.Add(CmbRstr)
        Controls.Add(Label7)
        Controls.Add(Label6)
        Controls.Add(Label5)
        Controls.Add(Label4)
        Controls.Add(CmbModo)
        Controls.Add(CmbBanda)
        Controls.Add(TextCall)
        Controls.Add(Label1)
        Controls.Add(Label21)
        Controls.Add(TimePicker2)
        Controls.Add(TimePicker)
        Controls.Add(Label3)
        Controls.Add(BtnDate)
        Controls.Add(DatePicker)
        Controls.Add(Label2)
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        KeyPreview = True
        Name = "FormQSOFast"
        Text = "Fast QSO Mode"
        TopMost = True
        gpWsjtx.ResumeLayout(False)
        CType(grdView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(POWER, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
