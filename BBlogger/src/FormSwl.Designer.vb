Partial Class FormSwl
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSwl))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.BtnForceDxcc = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnStatusDxcc = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.LinkOnLine = New System.Windows.Forms.ToolStripDropDownButton
        Me.BtnQrz = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnHamQth = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnLocator = New System.Windows.Forms.ToolStripButton
        Me.TabLog = New System.Windows.Forms.TabControl
        Me.TabCallInfo = New System.Windows.Forms.TabPage
        Me.GroupGenericLog = New System.Windows.Forms.GroupBox
        Me.BtnSaveNoClr = New System.Windows.Forms.Button
        Me.Label27 = New System.Windows.Forms.Label
        Me.TxtMyLocator = New System.Windows.Forms.TextBox
        Me.btnSendQSLPerEmail = New System.Windows.Forms.Button
        Me.btnVediQsl = New System.Windows.Forms.Button
        Me.Label39 = New System.Windows.Forms.Label
        Me.CheckSincroBKT = New System.Windows.Forms.CheckBox
        Me.gpRotore = New System.Windows.Forms.Panel
        Me.rtrTxtElevation = New System.Windows.Forms.TextBox
        Me.rtrTxtLP = New System.Windows.Forms.TextBox
        Me.rtrTxtSP = New System.Windows.Forms.TextBox
        Me.txtRtrIP = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.txtRtrUDP = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.btnElevation = New System.Windows.Forms.Button
        Me.btnLP = New System.Windows.Forms.Button
        Me.btnSP = New System.Windows.Forms.Button
        Me.BtnCat = New System.Windows.Forms.Button
        Me.chkClipboard = New System.Windows.Forms.CheckBox
        Me.gpWsjtx = New System.Windows.Forms.Panel
        Me.btnSetWsjt_i = New System.Windows.Forms.Button
        Me.chkWsjtx = New System.Windows.Forms.CheckBox
        Me.LblEqsl = New System.Windows.Forms.Label
        Me.LblLotw = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Btndateqslr = New System.Windows.Forms.Button
        Me.BtnDateQsls = New System.Windows.Forms.Button
        Me.DatarioQslr = New System.Windows.Forms.DateTimePicker
        Me.DatarioQsls = New System.Windows.Forms.DateTimePicker
        Me.Label9 = New System.Windows.Forms.Label
        Me.CmbQslS = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.CmbQslR = New System.Windows.Forms.ComboBox
        Me.TabEqsl = New System.Windows.Forms.TabPage
        Me.Label25 = New System.Windows.Forms.Label
        Me.BtnEqsl = New System.Windows.Forms.Button
        Me.CmbEQslS = New System.Windows.Forms.ComboBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.CmbEQslr = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.TextFreq = New System.Windows.Forms.TextBox
        Me.LblFreq = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Textqrb = New System.Windows.Forms.TextBox
        Me.BtnManagerNet = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.TimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.BtnReverse = New System.Windows.Forms.Button
        Me.TimePicker = New System.Windows.Forms.DateTimePicker
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.TextLOC = New System.Windows.Forms.TextBox
        Me.TextCall2 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.LblInfoSub = New System.Windows.Forms.Label
        Me.BtnSave = New System.Windows.Forms.Button
        Me.BtnManager = New System.Windows.Forms.Button
        Me.BtnDate = New System.Windows.Forms.Button
        Me.TextComment = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.TextQth = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.LblNomeOM = New System.Windows.Forms.Label
        Me.TextNameOM = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TxtItu = New System.Windows.Forms.TextBox
        Me.TxtCQ = New System.Windows.Forms.TextBox
        Me.LblTimeDx = New System.Windows.Forms.Label
        Me.LblbearingShort = New System.Windows.Forms.Label
        Me.PictFlag = New System.Windows.Forms.PictureBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.LblPfx = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.LblCountry = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.LblCO = New System.Windows.Forms.Label
        Me.TextManager = New System.Windows.Forms.TextBox
        Me.CmbRsts = New System.Windows.Forms.ComboBox
        Me.CmbRstr = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.CmbModo = New System.Windows.Forms.ComboBox
        Me.CmbBanda = New System.Windows.Forms.ComboBox
        Me.DatePicker = New System.Windows.Forms.DateTimePicker
        Me.TextCall = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabIota = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CmbIslands = New System.Windows.Forms.ComboBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.LblIslandIota = New System.Windows.Forms.Label
        Me.BtnIotaWeb = New System.Windows.Forms.Button
        Me.DataGridIota = New System.Windows.Forms.DataGridView
        Me.BtnclearIota = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.BtnInfoIota = New System.Windows.Forms.Button
        Me.TxtIota = New System.Windows.Forms.TextBox
        Me.TabAward = New System.Windows.Forms.TabPage
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimerUtc = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.TabLog.SuspendLayout()
        Me.TabCallInfo.SuspendLayout()
        Me.GroupGenericLog.SuspendLayout()
        Me.gpRotore.SuspendLayout()
        Me.gpWsjtx.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabEqsl.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabIota.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridIota, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnForceDxcc, Me.ToolStripSeparator2, Me.BtnStatusDxcc, Me.ToolStripSeparator3, Me.LinkOnLine, Me.ToolStripSeparator1, Me.BtnLocator})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(707, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnForceDxcc
        '
        Me.BtnForceDxcc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnForceDxcc.Image = CType(resources.GetObject("BtnForceDxcc.Image"), System.Drawing.Image)
        Me.BtnForceDxcc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnForceDxcc.Name = "BtnForceDxcc"
        Me.BtnForceDxcc.Size = New System.Drawing.Size(90, 22)
        Me.BtnForceDxcc.Text = "Forza DXCC"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BtnStatusDxcc
        '
        Me.BtnStatusDxcc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStatusDxcc.Image = CType(resources.GetObject("BtnStatusDxcc.Image"), System.Drawing.Image)
        Me.BtnStatusDxcc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnStatusDxcc.Name = "BtnStatusDxcc"
        Me.BtnStatusDxcc.Size = New System.Drawing.Size(96, 22)
        Me.BtnStatusDxcc.Text = "Status DXCC"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'LinkOnLine
        '
        Me.LinkOnLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnQrz, Me.ToolStripSeparator6, Me.BtnHamQth})
        Me.LinkOnLine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkOnLine.Image = CType(resources.GetObject("LinkOnLine.Image"), System.Drawing.Image)
        Me.LinkOnLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LinkOnLine.Name = "LinkOnLine"
        Me.LinkOnLine.Size = New System.Drawing.Size(145, 22)
        Me.LinkOnLine.Text = "LookUp Call On Line"
        '
        'BtnQrz
        '
        Me.BtnQrz.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnQrz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnQrz.Image = CType(resources.GetObject("BtnQrz.Image"), System.Drawing.Image)
        Me.BtnQrz.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQrz.Name = "BtnQrz"
        Me.BtnQrz.Size = New System.Drawing.Size(73, 20)
        Me.BtnQrz.Text = "Qrz.com"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(130, 6)
        '
        'BtnHamQth
        '
        Me.BtnHamQth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnHamQth.ForeColor = System.Drawing.Color.Purple
        Me.BtnHamQth.Image = CType(resources.GetObject("BtnHamQth.Image"), System.Drawing.Image)
        Me.BtnHamQth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnHamQth.Name = "BtnHamQth"
        Me.BtnHamQth.Size = New System.Drawing.Size(73, 20)
        Me.BtnHamQth.Text = "HamQth"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BtnLocator
        '
        Me.BtnLocator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnLocator.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnLocator.Image = CType(resources.GetObject("BtnLocator.Image"), System.Drawing.Image)
        Me.BtnLocator.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnLocator.Name = "BtnLocator"
        Me.BtnLocator.Size = New System.Drawing.Size(101, 22)
        Me.BtnLocator.Text = "LookUp GRID"
        '
        'TabLog
        '
        Me.TabLog.Controls.Add(Me.TabCallInfo)
        Me.TabLog.Controls.Add(Me.TabIota)
        Me.TabLog.Controls.Add(Me.TabAward)
        Me.TabLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabLog.Location = New System.Drawing.Point(0, 25)
        Me.TabLog.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TabLog.Name = "TabLog"
        Me.TabLog.SelectedIndex = 0
        Me.TabLog.Size = New System.Drawing.Size(707, 474)
        Me.TabLog.TabIndex = 2
        '
        'TabCallInfo
        '
        Me.TabCallInfo.Controls.Add(Me.GroupGenericLog)
        Me.TabCallInfo.Location = New System.Drawing.Point(4, 22)
        Me.TabCallInfo.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TabCallInfo.Name = "TabCallInfo"
        Me.TabCallInfo.Padding = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TabCallInfo.Size = New System.Drawing.Size(699, 448)
        Me.TabCallInfo.TabIndex = 0
        Me.TabCallInfo.Text = "Call Info"
        Me.TabCallInfo.UseVisualStyleBackColor = True
        '
        'GroupGenericLog
        '
        Me.GroupGenericLog.Controls.Add(Me.BtnSaveNoClr)
        Me.GroupGenericLog.Controls.Add(Me.Label27)
        Me.GroupGenericLog.Controls.Add(Me.TxtMyLocator)
        Me.GroupGenericLog.Controls.Add(Me.btnSendQSLPerEmail)
        Me.GroupGenericLog.Controls.Add(Me.btnVediQsl)
        Me.GroupGenericLog.Controls.Add(Me.Label39)
        Me.GroupGenericLog.Controls.Add(Me.CheckSincroBKT)
        Me.GroupGenericLog.Controls.Add(Me.gpRotore)
        Me.GroupGenericLog.Controls.Add(Me.BtnCat)
        Me.GroupGenericLog.Controls.Add(Me.chkClipboard)
        Me.GroupGenericLog.Controls.Add(Me.gpWsjtx)
        Me.GroupGenericLog.Controls.Add(Me.LblEqsl)
        Me.GroupGenericLog.Controls.Add(Me.LblLotw)
        Me.GroupGenericLog.Controls.Add(Me.Label28)
        Me.GroupGenericLog.Controls.Add(Me.TabControl1)
        Me.GroupGenericLog.Controls.Add(Me.Label24)
        Me.GroupGenericLog.Controls.Add(Me.TextFreq)
        Me.GroupGenericLog.Controls.Add(Me.LblFreq)
        Me.GroupGenericLog.Controls.Add(Me.Label32)
        Me.GroupGenericLog.Controls.Add(Me.Label23)
        Me.GroupGenericLog.Controls.Add(Me.Textqrb)
        Me.GroupGenericLog.Controls.Add(Me.BtnManagerNet)
        Me.GroupGenericLog.Controls.Add(Me.Label3)
        Me.GroupGenericLog.Controls.Add(Me.TimePicker2)
        Me.GroupGenericLog.Controls.Add(Me.BtnReverse)
        Me.GroupGenericLog.Controls.Add(Me.TimePicker)
        Me.GroupGenericLog.Controls.Add(Me.Label22)
        Me.GroupGenericLog.Controls.Add(Me.Label21)
        Me.GroupGenericLog.Controls.Add(Me.TextLOC)
        Me.GroupGenericLog.Controls.Add(Me.TextCall2)
        Me.GroupGenericLog.Controls.Add(Me.Label19)
        Me.GroupGenericLog.Controls.Add(Me.Label16)
        Me.GroupGenericLog.Controls.Add(Me.LblInfoSub)
        Me.GroupGenericLog.Controls.Add(Me.BtnSave)
        Me.GroupGenericLog.Controls.Add(Me.BtnManager)
        Me.GroupGenericLog.Controls.Add(Me.BtnDate)
        Me.GroupGenericLog.Controls.Add(Me.TextComment)
        Me.GroupGenericLog.Controls.Add(Me.Label18)
        Me.GroupGenericLog.Controls.Add(Me.TextQth)
        Me.GroupGenericLog.Controls.Add(Me.Label17)
        Me.GroupGenericLog.Controls.Add(Me.LblNomeOM)
        Me.GroupGenericLog.Controls.Add(Me.TextNameOM)
        Me.GroupGenericLog.Controls.Add(Me.GroupBox1)
        Me.GroupGenericLog.Controls.Add(Me.TextManager)
        Me.GroupGenericLog.Controls.Add(Me.CmbRsts)
        Me.GroupGenericLog.Controls.Add(Me.CmbRstr)
        Me.GroupGenericLog.Controls.Add(Me.Label7)
        Me.GroupGenericLog.Controls.Add(Me.Label6)
        Me.GroupGenericLog.Controls.Add(Me.Label5)
        Me.GroupGenericLog.Controls.Add(Me.Label4)
        Me.GroupGenericLog.Controls.Add(Me.CmbModo)
        Me.GroupGenericLog.Controls.Add(Me.CmbBanda)
        Me.GroupGenericLog.Controls.Add(Me.DatePicker)
        Me.GroupGenericLog.Controls.Add(Me.TextCall)
        Me.GroupGenericLog.Controls.Add(Me.Label2)
        Me.GroupGenericLog.Controls.Add(Me.Label1)
        Me.GroupGenericLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupGenericLog.Location = New System.Drawing.Point(2, 4)
        Me.GroupGenericLog.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupGenericLog.Name = "GroupGenericLog"
        Me.GroupGenericLog.Padding = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupGenericLog.Size = New System.Drawing.Size(695, 440)
        Me.GroupGenericLog.TabIndex = 10
        Me.GroupGenericLog.TabStop = False
        '
        'BtnSaveNoClr
        '
        Me.BtnSaveNoClr.BackColor = System.Drawing.Color.LightYellow
        Me.BtnSaveNoClr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnSaveNoClr.Image = CType(resources.GetObject("BtnSaveNoClr.Image"), System.Drawing.Image)
        Me.BtnSaveNoClr.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSaveNoClr.Location = New System.Drawing.Point(547, 356)
        Me.BtnSaveNoClr.Name = "BtnSaveNoClr"
        Me.BtnSaveNoClr.Size = New System.Drawing.Size(136, 38)
        Me.BtnSaveNoClr.TabIndex = 134
        Me.BtnSaveNoClr.Text = "Salva HRD (No Clr)"
        Me.BtnSaveNoClr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSaveNoClr.UseVisualStyleBackColor = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Red
        Me.Label27.Location = New System.Drawing.Point(518, 182)
        Me.Label27.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(55, 13)
        Me.Label27.TabIndex = 133
        Me.Label27.Text = "MY WWL"
        '
        'TxtMyLocator
        '
        Me.TxtMyLocator.BackColor = System.Drawing.Color.Yellow
        Me.TxtMyLocator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtMyLocator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMyLocator.ForeColor = System.Drawing.Color.Black
        Me.TxtMyLocator.Location = New System.Drawing.Point(587, 179)
        Me.TxtMyLocator.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TxtMyLocator.MaxLength = 6
        Me.TxtMyLocator.Name = "TxtMyLocator"
        Me.TxtMyLocator.Size = New System.Drawing.Size(92, 21)
        Me.TxtMyLocator.TabIndex = 132
        Me.TxtMyLocator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnSendQSLPerEmail
        '
        Me.btnSendQSLPerEmail.BackColor = System.Drawing.Color.Lime
        Me.btnSendQSLPerEmail.BackgroundImage = My.Resources.Resources.Send_64
        Me.btnSendQSLPerEmail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSendQSLPerEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSendQSLPerEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSendQSLPerEmail.Location = New System.Drawing.Point(422, 187)
        Me.btnSendQSLPerEmail.Name = "btnSendQSLPerEmail"
        Me.btnSendQSLPerEmail.Size = New System.Drawing.Size(40, 28)
        Me.btnSendQSLPerEmail.TabIndex = 127
        Me.btnSendQSLPerEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnSendQSLPerEmail, "Send the QSL by e-mail")
        Me.btnSendQSLPerEmail.UseVisualStyleBackColor = False
        Me.btnSendQSLPerEmail.Visible = False
        '
        'btnVediQsl
        '
        Me.btnVediQsl.BackgroundImage = CType(resources.GetObject("btnVediQsl.BackgroundImage"), System.Drawing.Image)
        Me.btnVediQsl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnVediQsl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnVediQsl.Location = New System.Drawing.Point(422, 219)
        Me.btnVediQsl.Name = "btnVediQsl"
        Me.btnVediQsl.Size = New System.Drawing.Size(40, 28)
        Me.btnVediQsl.TabIndex = 126
        Me.btnVediQsl.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnVediQsl, "View/insert QSL image")
        Me.btnVediQsl.UseVisualStyleBackColor = True
        Me.btnVediQsl.Visible = False
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label39.Location = New System.Drawing.Point(6, 386)
        Me.Label39.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(51, 13)
        Me.Label39.TabIndex = 125
        Me.Label39.Text = "Rotator"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckSincroBKT
        '
        Me.CheckSincroBKT.AutoSize = True
        Me.CheckSincroBKT.Location = New System.Drawing.Point(317, 18)
        Me.CheckSincroBKT.Name = "CheckSincroBKT"
        Me.CheckSincroBKT.Size = New System.Drawing.Size(15, 14)
        Me.CheckSincroBKT.TabIndex = 123
        Me.CheckSincroBKT.UseVisualStyleBackColor = True
        '
        'gpRotore
        '
        Me.gpRotore.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gpRotore.Controls.Add(Me.rtrTxtElevation)
        Me.gpRotore.Controls.Add(Me.rtrTxtLP)
        Me.gpRotore.Controls.Add(Me.rtrTxtSP)
        Me.gpRotore.Controls.Add(Me.txtRtrIP)
        Me.gpRotore.Controls.Add(Me.Label41)
        Me.gpRotore.Controls.Add(Me.txtRtrUDP)
        Me.gpRotore.Controls.Add(Me.Label40)
        Me.gpRotore.Controls.Add(Me.btnElevation)
        Me.gpRotore.Controls.Add(Me.btnLP)
        Me.gpRotore.Controls.Add(Me.btnSP)
        Me.gpRotore.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.gpRotore.Location = New System.Drawing.Point(71, 376)
        Me.gpRotore.Margin = New System.Windows.Forms.Padding(0)
        Me.gpRotore.Name = "gpRotore"
        Me.gpRotore.Size = New System.Drawing.Size(461, 30)
        Me.gpRotore.TabIndex = 124
        '
        'rtrTxtElevation
        '
        Me.rtrTxtElevation.BackColor = System.Drawing.Color.White
        Me.rtrTxtElevation.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.rtrTxtElevation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtrTxtElevation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.rtrTxtElevation.Location = New System.Drawing.Point(234, 4)
        Me.rtrTxtElevation.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.rtrTxtElevation.MaxLength = 12
        Me.rtrTxtElevation.Name = "rtrTxtElevation"
        Me.rtrTxtElevation.Size = New System.Drawing.Size(41, 21)
        Me.rtrTxtElevation.TabIndex = 129
        Me.rtrTxtElevation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rtrTxtLP
        '
        Me.rtrTxtLP.BackColor = System.Drawing.Color.White
        Me.rtrTxtLP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.rtrTxtLP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtrTxtLP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.rtrTxtLP.Location = New System.Drawing.Point(128, 4)
        Me.rtrTxtLP.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.rtrTxtLP.MaxLength = 12
        Me.rtrTxtLP.Name = "rtrTxtLP"
        Me.rtrTxtLP.Size = New System.Drawing.Size(41, 21)
        Me.rtrTxtLP.TabIndex = 128
        Me.rtrTxtLP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rtrTxtSP
        '
        Me.rtrTxtSP.BackColor = System.Drawing.Color.White
        Me.rtrTxtSP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.rtrTxtSP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtrTxtSP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.rtrTxtSP.Location = New System.Drawing.Point(40, 4)
        Me.rtrTxtSP.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.rtrTxtSP.MaxLength = 12
        Me.rtrTxtSP.Name = "rtrTxtSP"
        Me.rtrTxtSP.Size = New System.Drawing.Size(41, 21)
        Me.rtrTxtSP.TabIndex = 127
        Me.rtrTxtSP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRtrIP
        '
        Me.txtRtrIP.BackColor = System.Drawing.Color.White
        Me.txtRtrIP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRtrIP.Enabled = False
        Me.txtRtrIP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRtrIP.ForeColor = System.Drawing.Color.Black
        Me.txtRtrIP.Location = New System.Drawing.Point(352, 4)
        Me.txtRtrIP.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.txtRtrIP.MaxLength = 12
        Me.txtRtrIP.Name = "txtRtrIP"
        Me.txtRtrIP.Size = New System.Drawing.Size(84, 21)
        Me.txtRtrIP.TabIndex = 125
        Me.txtRtrIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRtrIP.Visible = False
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Enabled = False
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label41.Location = New System.Drawing.Point(329, 4)
        Me.Label41.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(19, 13)
        Me.Label41.TabIndex = 126
        Me.Label41.Text = "IP"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label41.Visible = False
        '
        'txtRtrUDP
        '
        Me.txtRtrUDP.BackColor = System.Drawing.Color.White
        Me.txtRtrUDP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRtrUDP.Enabled = False
        Me.txtRtrUDP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRtrUDP.ForeColor = System.Drawing.Color.Black
        Me.txtRtrUDP.Location = New System.Drawing.Point(350, 6)
        Me.txtRtrUDP.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.txtRtrUDP.MaxLength = 12
        Me.txtRtrUDP.Name = "txtRtrUDP"
        Me.txtRtrUDP.Size = New System.Drawing.Size(61, 21)
        Me.txtRtrUDP.TabIndex = 124
        Me.txtRtrUDP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRtrUDP.Visible = False
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Enabled = False
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label40.Location = New System.Drawing.Point(289, 6)
        Me.Label40.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(57, 13)
        Me.Label40.TabIndex = 124
        Me.Label40.Text = "UDP Port"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label40.Visible = False
        '
        'btnElevation
        '
        Me.btnElevation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnElevation.Location = New System.Drawing.Point(179, 4)
        Me.btnElevation.Name = "btnElevation"
        Me.btnElevation.Size = New System.Drawing.Size(50, 23)
        Me.btnElevation.TabIndex = 2
        Me.btnElevation.Text = "Elev."
        Me.btnElevation.UseVisualStyleBackColor = True
        '
        'btnLP
        '
        Me.btnLP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLP.Location = New System.Drawing.Point(86, 4)
        Me.btnLP.Name = "btnLP"
        Me.btnLP.Size = New System.Drawing.Size(37, 23)
        Me.btnLP.TabIndex = 1
        Me.btnLP.Text = "LP"
        Me.btnLP.UseVisualStyleBackColor = True
        '
        'btnSP
        '
        Me.btnSP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSP.Location = New System.Drawing.Point(3, 4)
        Me.btnSP.Name = "btnSP"
        Me.btnSP.Size = New System.Drawing.Size(32, 23)
        Me.btnSP.TabIndex = 0
        Me.btnSP.Text = "SP"
        Me.btnSP.UseVisualStyleBackColor = True
        '
        'BtnCat
        '
        Me.BtnCat.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnCat.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCat.ForeColor = System.Drawing.Color.Lime
        Me.BtnCat.Location = New System.Drawing.Point(246, 15)
        Me.BtnCat.Name = "BtnCat"
        Me.BtnCat.Size = New System.Drawing.Size(65, 20)
        Me.BtnCat.TabIndex = 122
        Me.BtnCat.Text = "CAT BKT"
        Me.BtnCat.UseVisualStyleBackColor = False
        '
        'chkClipboard
        '
        Me.chkClipboard.AutoSize = True
        Me.chkClipboard.Location = New System.Drawing.Point(600, 287)
        Me.chkClipboard.Name = "chkClipboard"
        Me.chkClipboard.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkClipboard.Size = New System.Drawing.Size(79, 17)
        Me.chkClipboard.TabIndex = 121
        Me.chkClipboard.Text = "Clipboard"
        Me.chkClipboard.UseVisualStyleBackColor = True
        '
        'gpWsjtx
        '
        Me.gpWsjtx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gpWsjtx.Controls.Add(Me.btnSetWsjt_i)
        Me.gpWsjtx.Controls.Add(Me.chkWsjtx)
        Me.gpWsjtx.Location = New System.Drawing.Point(565, 310)
        Me.gpWsjtx.Name = "gpWsjtx"
        Me.gpWsjtx.Size = New System.Drawing.Size(118, 38)
        Me.gpWsjtx.TabIndex = 120
        '
        'btnSetWsjt_i
        '
        Me.btnSetWsjt_i.Image = CType(resources.GetObject("btnSetWsjt_i.Image"), System.Drawing.Image)
        Me.btnSetWsjt_i.Location = New System.Drawing.Point(3, 1)
        Me.btnSetWsjt_i.Name = "btnSetWsjt_i"
        Me.btnSetWsjt_i.Size = New System.Drawing.Size(24, 24)
        Me.btnSetWsjt_i.TabIndex = 118
        Me.ToolTip1.SetToolTip(Me.btnSetWsjt_i, "Setup WSJT-X Interface")
        Me.btnSetWsjt_i.UseVisualStyleBackColor = True
        '
        'chkWsjtx
        '
        Me.chkWsjtx.BackColor = System.Drawing.Color.Transparent
        Me.chkWsjtx.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkWsjtx.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkWsjtx.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWsjtx.Location = New System.Drawing.Point(37, 8)
        Me.chkWsjtx.Name = "chkWsjtx"
        Me.chkWsjtx.Size = New System.Drawing.Size(76, 18)
        Me.chkWsjtx.TabIndex = 116
        Me.chkWsjtx.Text = "WSJT-X "
        Me.chkWsjtx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkWsjtx.UseVisualStyleBackColor = False
        '
        'LblEqsl
        '
        Me.LblEqsl.AutoSize = True
        Me.LblEqsl.BackColor = System.Drawing.Color.Yellow
        Me.LblEqsl.ForeColor = System.Drawing.Color.Navy
        Me.LblEqsl.Location = New System.Drawing.Point(426, 150)
        Me.LblEqsl.Name = "LblEqsl"
        Me.LblEqsl.Size = New System.Drawing.Size(85, 13)
        Me.LblEqsl.TabIndex = 115
        Me.LblEqsl.Text = "eQSL Member"
        Me.LblEqsl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblEqsl.Visible = False
        '
        'LblLotw
        '
        Me.LblLotw.AutoSize = True
        Me.LblLotw.BackColor = System.Drawing.Color.Fuchsia
        Me.LblLotw.ForeColor = System.Drawing.Color.White
        Me.LblLotw.Location = New System.Drawing.Point(520, 150)
        Me.LblLotw.Name = "LblLotw"
        Me.LblLotw.Size = New System.Drawing.Size(86, 13)
        Me.LblLotw.TabIndex = 114
        Me.LblLotw.Text = "LoTw Member"
        Me.LblLotw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblLotw.Visible = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(207, 132)
        Me.Label28.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(30, 13)
        Me.Label28.TabIndex = 108
        Me.Label28.Text = "QRB"
        Me.ToolTip1.SetToolTip(Me.Label28, "Click here calculate new QRB")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabEqsl)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(158, 162)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(262, 89)
        Me.TabControl1.TabIndex = 107
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Btndateqslr)
        Me.TabPage1.Controls.Add(Me.BtnDateQsls)
        Me.TabPage1.Controls.Add(Me.DatarioQslr)
        Me.TabPage1.Controls.Add(Me.DatarioQsls)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.CmbQslS)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.CmbQslR)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(254, 63)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "QSL Bureau/Direct"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Btndateqslr
        '
        Me.Btndateqslr.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btndateqslr.Font = New System.Drawing.Font("Tahoma", 3.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btndateqslr.Location = New System.Drawing.Point(241, 39)
        Me.Btndateqslr.Name = "Btndateqslr"
        Me.Btndateqslr.Size = New System.Drawing.Size(16, 11)
        Me.Btndateqslr.TabIndex = 77
        Me.Btndateqslr.UseVisualStyleBackColor = False
        '
        'BtnDateQsls
        '
        Me.BtnDateQsls.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnDateQsls.Location = New System.Drawing.Point(241, 13)
        Me.BtnDateQsls.Name = "BtnDateQsls"
        Me.BtnDateQsls.Size = New System.Drawing.Size(16, 11)
        Me.BtnDateQsls.TabIndex = 76
        Me.BtnDateQsls.UseVisualStyleBackColor = False
        '
        'DatarioQslr
        '
        Me.DatarioQslr.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatarioQslr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatarioQslr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DatarioQslr.Location = New System.Drawing.Point(122, 34)
        Me.DatarioQslr.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DatarioQslr.Name = "DatarioQslr"
        Me.DatarioQslr.Size = New System.Drawing.Size(114, 21)
        Me.DatarioQslr.TabIndex = 75
        Me.DatarioQslr.Value = New Date(1900, 1, 1, 10, 5, 0, 0)
        '
        'DatarioQsls
        '
        Me.DatarioQsls.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatarioQsls.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatarioQsls.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DatarioQsls.Location = New System.Drawing.Point(122, 8)
        Me.DatarioQsls.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DatarioQsls.Name = "DatarioQsls"
        Me.DatarioQsls.Size = New System.Drawing.Size(114, 21)
        Me.DatarioQsls.TabIndex = 74
        Me.DatarioQsls.Value = New Date(1900, 1, 1, 10, 5, 0, 0)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(6, 9)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 13)
        Me.Label9.TabIndex = 73
        Me.Label9.Text = "QSLs"
        '
        'CmbQslS
        '
        Me.CmbQslS.BackColor = System.Drawing.Color.White
        Me.CmbQslS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbQslS.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbQslS.FormattingEnabled = True
        Me.CmbQslS.Items.AddRange(New Object() {"N", "Y", "D", "I", "O"})
        Me.CmbQslS.Location = New System.Drawing.Point(56, 8)
        Me.CmbQslS.Name = "CmbQslS"
        Me.CmbQslS.Size = New System.Drawing.Size(36, 19)
        Me.CmbQslS.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(6, 39)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(33, 13)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "QSLr"
        '
        'CmbQslR
        '
        Me.CmbQslR.BackColor = System.Drawing.Color.White
        Me.CmbQslR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbQslR.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbQslR.FormattingEnabled = True
        Me.CmbQslR.Items.AddRange(New Object() {"N", "Y", "D", "I"})
        Me.CmbQslR.Location = New System.Drawing.Point(56, 34)
        Me.CmbQslR.Name = "CmbQslR"
        Me.CmbQslR.Size = New System.Drawing.Size(38, 19)
        Me.CmbQslR.TabIndex = 17
        '
        'TabEqsl
        '
        Me.TabEqsl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TabEqsl.Controls.Add(Me.Label25)
        Me.TabEqsl.Controls.Add(Me.BtnEqsl)
        Me.TabEqsl.Controls.Add(Me.CmbEQslS)
        Me.TabEqsl.Controls.Add(Me.Label26)
        Me.TabEqsl.Controls.Add(Me.CmbEQslr)
        Me.TabEqsl.ForeColor = System.Drawing.Color.Black
        Me.TabEqsl.Location = New System.Drawing.Point(4, 22)
        Me.TabEqsl.Name = "TabEqsl"
        Me.TabEqsl.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEqsl.Size = New System.Drawing.Size(254, 63)
        Me.TabEqsl.TabIndex = 1
        Me.TabEqsl.Text = "eQSL"
        Me.TabEqsl.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(5, 12)
        Me.Label25.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(41, 13)
        Me.Label25.TabIndex = 77
        Me.Label25.Text = "eQSLs"
        '
        'BtnEqsl
        '
        Me.BtnEqsl.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEqsl.Location = New System.Drawing.Point(166, 40)
        Me.BtnEqsl.Name = "BtnEqsl"
        Me.BtnEqsl.Size = New System.Drawing.Size(85, 20)
        Me.BtnEqsl.TabIndex = 20
        Me.BtnEqsl.Text = "CFM To eQSL"
        Me.BtnEqsl.UseVisualStyleBackColor = True
        '
        'CmbEQslS
        '
        Me.CmbEQslS.BackColor = System.Drawing.Color.White
        Me.CmbEQslS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEQslS.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbEQslS.FormattingEnabled = True
        Me.CmbEQslS.Items.AddRange(New Object() {"N", "Y"})
        Me.CmbEQslS.Location = New System.Drawing.Point(51, 11)
        Me.CmbEQslS.Name = "CmbEQslS"
        Me.CmbEQslS.Size = New System.Drawing.Size(34, 19)
        Me.CmbEQslS.TabIndex = 18
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(99, 12)
        Me.Label26.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(40, 13)
        Me.Label26.TabIndex = 76
        Me.Label26.Text = "eQSLr"
        '
        'CmbEQslr
        '
        Me.CmbEQslr.BackColor = System.Drawing.Color.White
        Me.CmbEQslr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEQslr.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbEQslr.FormattingEnabled = True
        Me.CmbEQslr.Items.AddRange(New Object() {"N", "Y"})
        Me.CmbEQslr.Location = New System.Drawing.Point(144, 11)
        Me.CmbEQslr.Name = "CmbEQslr"
        Me.CmbEQslr.Size = New System.Drawing.Size(34, 19)
        Me.CmbEQslr.TabIndex = 19
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(360, 132)
        Me.Label24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(25, 13)
        Me.Label24.TabIndex = 106
        Me.Label24.Text = "Km"
        Me.ToolTip1.SetToolTip(Me.Label24, "Click here calculate new QRB")
        '
        'TextFreq
        '
        Me.TextFreq.BackColor = System.Drawing.Color.White
        Me.TextFreq.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextFreq.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextFreq.Location = New System.Drawing.Point(246, 100)
        Me.TextFreq.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextFreq.MaxLength = 12
        Me.TextFreq.Name = "TextFreq"
        Me.TextFreq.Size = New System.Drawing.Size(114, 21)
        Me.TextFreq.TabIndex = 105
        Me.TextFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblFreq
        '
        Me.LblFreq.AutoSize = True
        Me.LblFreq.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFreq.ForeColor = System.Drawing.Color.Black
        Me.LblFreq.Location = New System.Drawing.Point(360, 103)
        Me.LblFreq.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblFreq.Name = "LblFreq"
        Me.LblFreq.Size = New System.Drawing.Size(30, 13)
        Me.LblFreq.TabIndex = 104
        Me.LblFreq.Text = "Mhz"
        Me.ToolTip1.SetToolTip(Me.LblFreq, "Click here calculate new QRB")
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(207, 103)
        Me.Label32.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(35, 13)
        Me.Label32.TabIndex = 103
        Me.Label32.Text = "Freq."
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(493, 213)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 13)
        Me.Label23.TabIndex = 96
        Me.Label23.Text = " Qsl Manager"
        '
        'Textqrb
        '
        Me.Textqrb.BackColor = System.Drawing.Color.White
        Me.Textqrb.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Textqrb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textqrb.Location = New System.Drawing.Point(246, 129)
        Me.Textqrb.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.Textqrb.MaxLength = 6
        Me.Textqrb.Name = "Textqrb"
        Me.Textqrb.Size = New System.Drawing.Size(114, 21)
        Me.Textqrb.TabIndex = 94
        Me.Textqrb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BtnManagerNet
        '
        Me.BtnManagerNet.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnManagerNet.Location = New System.Drawing.Point(575, 257)
        Me.BtnManagerNet.Name = "BtnManagerNet"
        Me.BtnManagerNet.Size = New System.Drawing.Size(104, 20)
        Me.BtnManagerNet.TabIndex = 91
        Me.BtnManagerNet.Text = "QSL Mng OnLine"
        Me.BtnManagerNet.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(142, 47)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 90
        Me.Label3.Text = "T Off"
        '
        'TimePicker2
        '
        Me.TimePicker2.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker2.CustomFormat = "HH.mm"
        Me.TimePicker2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimePicker2.Location = New System.Drawing.Point(180, 42)
        Me.TimePicker2.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TimePicker2.Name = "TimePicker2"
        Me.TimePicker2.ShowUpDown = True
        Me.TimePicker2.Size = New System.Drawing.Size(55, 21)
        Me.TimePicker2.TabIndex = 88
        '
        'BtnReverse
        '
        Me.BtnReverse.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnReverse.Image = CType(resources.GetObject("BtnReverse.Image"), System.Drawing.Image)
        Me.BtnReverse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnReverse.Location = New System.Drawing.Point(246, 43)
        Me.BtnReverse.Name = "BtnReverse"
        Me.BtnReverse.Size = New System.Drawing.Size(104, 20)
        Me.BtnReverse.TabIndex = 84
        Me.BtnReverse.Text = "HRD Reverse"
        Me.BtnReverse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnReverse.UseVisualStyleBackColor = True
        '
        'TimePicker
        '
        Me.TimePicker.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker.CustomFormat = "HH.mm"
        Me.TimePicker.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimePicker.Location = New System.Drawing.Point(70, 43)
        Me.TimePicker.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TimePicker.Name = "TimePicker"
        Me.TimePicker.ShowUpDown = True
        Me.TimePicker.Size = New System.Drawing.Size(57, 21)
        Me.TimePicker.TabIndex = 87
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(6, 47)
        Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(32, 13)
        Me.Label22.TabIndex = 89
        Me.Label22.Text = "T On"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(6, 225)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(47, 13)
        Me.Label21.TabIndex = 86
        Me.Label21.Text = "WWL >"
        '
        'TextLOC
        '
        Me.TextLOC.BackColor = System.Drawing.Color.White
        Me.TextLOC.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextLOC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextLOC.Location = New System.Drawing.Point(71, 222)
        Me.TextLOC.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextLOC.MaxLength = 6
        Me.TextLOC.Name = "TextLOC"
        Me.TextLOC.Size = New System.Drawing.Size(74, 21)
        Me.TextLOC.TabIndex = 85
        Me.TextLOC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextCall2
        '
        Me.TextCall2.BackColor = System.Drawing.Color.White
        Me.TextCall2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextCall2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextCall2.Location = New System.Drawing.Point(246, 74)
        Me.TextCall2.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextCall2.Name = "TextCall2"
        Me.TextCall2.Size = New System.Drawing.Size(114, 21)
        Me.TextCall2.TabIndex = 82
        Me.ToolTip1.SetToolTip(Me.TextCall2, "Ctrl+Enter per ricerca nel Callbook")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(189, 77)
        Me.Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(55, 13)
        Me.Label19.TabIndex = 83
        Me.Label19.Text = "In Qso >"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label16.Location = New System.Drawing.Point(5, 260)
        Me.Label16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(30, 13)
        Me.Label16.TabIndex = 80
        Me.Label16.Text = "Info"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblInfoSub
        '
        Me.LblInfoSub.AutoEllipsis = True
        Me.LblInfoSub.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblInfoSub.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfoSub.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblInfoSub.Location = New System.Drawing.Point(68, 260)
        Me.LblInfoSub.Name = "LblInfoSub"
        Me.LblInfoSub.Size = New System.Drawing.Size(489, 14)
        Me.LblInfoSub.TabIndex = 79
        Me.LblInfoSub.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.LblInfoSub, "Double Click to refresh")
        Me.LblInfoSub.UseMnemonic = False
        '
        'BtnSave
        '
        Me.BtnSave.BackColor = System.Drawing.Color.Lime
        Me.BtnSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnSave.Image = CType(resources.GetObject("BtnSave.Image"), System.Drawing.Image)
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSave.Location = New System.Drawing.Point(548, 396)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(136, 38)
        Me.BtnSave.TabIndex = 13
        Me.BtnSave.Text = "Salva HRD (Ctrl+s)"
        Me.BtnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.UseVisualStyleBackColor = False
        '
        'BtnManager
        '
        Me.BtnManager.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnManager.Location = New System.Drawing.Point(575, 236)
        Me.BtnManager.Name = "BtnManager"
        Me.BtnManager.Size = New System.Drawing.Size(104, 20)
        Me.BtnManager.TabIndex = 77
        Me.BtnManager.Text = "QSL Mng Local"
        Me.BtnManager.UseVisualStyleBackColor = True
        '
        'BtnDate
        '
        Me.BtnDate.BackColor = System.Drawing.Color.Lime
        Me.BtnDate.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDate.Location = New System.Drawing.Point(192, 16)
        Me.BtnDate.Name = "BtnDate"
        Me.BtnDate.Size = New System.Drawing.Size(25, 19)
        Me.BtnDate.TabIndex = 76
        Me.BtnDate.Text = "A"
        Me.ToolTip1.SetToolTip(Me.BtnDate, "Auto Timer UTC")
        Me.BtnDate.UseVisualStyleBackColor = False
        '
        'TextComment
        '
        Me.TextComment.BackColor = System.Drawing.Color.White
        Me.TextComment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextComment.Location = New System.Drawing.Point(70, 340)
        Me.TextComment.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextComment.MaxLength = 255
        Me.TextComment.Name = "TextComment"
        Me.TextComment.Size = New System.Drawing.Size(462, 21)
        Me.TextComment.TabIndex = 11
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Location = New System.Drawing.Point(6, 343)
        Me.Label18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(33, 13)
        Me.Label18.TabIndex = 68
        Me.Label18.Text = "Note"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextQth
        '
        Me.TextQth.BackColor = System.Drawing.Color.White
        Me.TextQth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextQth.Location = New System.Drawing.Point(70, 311)
        Me.TextQth.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextQth.MaxLength = 255
        Me.TextQth.Name = "TextQth"
        Me.TextQth.Size = New System.Drawing.Size(462, 21)
        Me.TextQth.TabIndex = 10
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(7, 316)
        Me.Label17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(30, 13)
        Me.Label17.TabIndex = 67
        Me.Label17.Text = "QTH"
        '
        'LblNomeOM
        '
        Me.LblNomeOM.AutoSize = True
        Me.LblNomeOM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNomeOM.ForeColor = System.Drawing.Color.Black
        Me.LblNomeOM.Location = New System.Drawing.Point(6, 285)
        Me.LblNomeOM.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblNomeOM.Name = "LblNomeOM"
        Me.LblNomeOM.Size = New System.Drawing.Size(39, 13)
        Me.LblNomeOM.TabIndex = 66
        Me.LblNomeOM.Text = "Nome"
        Me.LblNomeOM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextNameOM
        '
        Me.TextNameOM.BackColor = System.Drawing.Color.White
        Me.TextNameOM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextNameOM.Location = New System.Drawing.Point(71, 282)
        Me.TextNameOM.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextNameOM.MaxLength = 255
        Me.TextNameOM.Name = "TextNameOM"
        Me.TextNameOM.Size = New System.Drawing.Size(461, 21)
        Me.TextNameOM.TabIndex = 9
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.TxtItu)
        Me.GroupBox1.Controls.Add(Me.TxtCQ)
        Me.GroupBox1.Controls.Add(Me.LblTimeDx)
        Me.GroupBox1.Controls.Add(Me.LblbearingShort)
        Me.GroupBox1.Controls.Add(Me.PictFlag)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.LblPfx)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.LblCountry)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.LblCO)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(394, 12)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(290, 134)
        Me.GroupBox1.TabIndex = 48
        Me.GroupBox1.TabStop = False
        '
        'TxtItu
        '
        Me.TxtItu.BackColor = System.Drawing.Color.Navy
        Me.TxtItu.ForeColor = System.Drawing.Color.White
        Me.TxtItu.Location = New System.Drawing.Point(162, 59)
        Me.TxtItu.Name = "TxtItu"
        Me.TxtItu.Size = New System.Drawing.Size(20, 18)
        Me.TxtItu.TabIndex = 79
        '
        'TxtCQ
        '
        Me.TxtCQ.BackColor = System.Drawing.Color.Navy
        Me.TxtCQ.ForeColor = System.Drawing.Color.White
        Me.TxtCQ.Location = New System.Drawing.Point(63, 59)
        Me.TxtCQ.Name = "TxtCQ"
        Me.TxtCQ.Size = New System.Drawing.Size(20, 18)
        Me.TxtCQ.TabIndex = 78
        '
        'LblTimeDx
        '
        Me.LblTimeDx.BackColor = System.Drawing.Color.Navy
        Me.LblTimeDx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTimeDx.ForeColor = System.Drawing.Color.Lime
        Me.LblTimeDx.Location = New System.Drawing.Point(6, 105)
        Me.LblTimeDx.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTimeDx.Name = "LblTimeDx"
        Me.LblTimeDx.Size = New System.Drawing.Size(279, 18)
        Me.LblTimeDx.TabIndex = 76
        Me.LblTimeDx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblbearingShort
        '
        Me.LblbearingShort.BackColor = System.Drawing.Color.Navy
        Me.LblbearingShort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblbearingShort.ForeColor = System.Drawing.Color.Yellow
        Me.LblbearingShort.Location = New System.Drawing.Point(6, 85)
        Me.LblbearingShort.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblbearingShort.Name = "LblbearingShort"
        Me.LblbearingShort.Size = New System.Drawing.Size(279, 18)
        Me.LblbearingShort.TabIndex = 74
        Me.LblbearingShort.Text = "Shorth Path :"
        Me.LblbearingShort.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictFlag
        '
        Me.PictFlag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictFlag.Location = New System.Drawing.Point(233, 46)
        Me.PictFlag.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.PictFlag.Name = "PictFlag"
        Me.PictFlag.Size = New System.Drawing.Size(52, 32)
        Me.PictFlag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictFlag.TabIndex = 73
        Me.PictFlag.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(6, 62)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(33, 13)
        Me.Label15.TabIndex = 48
        Me.Label15.Text = "WAZ"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(126, 62)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(27, 13)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "ITU"
        '
        'LblPfx
        '
        Me.LblPfx.AutoSize = True
        Me.LblPfx.BackColor = System.Drawing.Color.Navy
        Me.LblPfx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPfx.ForeColor = System.Drawing.Color.White
        Me.LblPfx.Location = New System.Drawing.Point(162, 35)
        Me.LblPfx.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPfx.Name = "LblPfx"
        Me.LblPfx.Size = New System.Drawing.Size(0, 13)
        Me.LblPfx.TabIndex = 45
        Me.LblPfx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(121, 35)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 13)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "WPX"
        '
        'LblCountry
        '
        Me.LblCountry.AutoEllipsis = True
        Me.LblCountry.AutoSize = True
        Me.LblCountry.BackColor = System.Drawing.Color.Navy
        Me.LblCountry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCountry.ForeColor = System.Drawing.Color.White
        Me.LblCountry.Location = New System.Drawing.Point(63, 12)
        Me.LblCountry.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCountry.Name = "LblCountry"
        Me.LblCountry.Size = New System.Drawing.Size(0, 13)
        Me.LblCountry.TabIndex = 43
        Me.LblCountry.Tag = ""
        Me.LblCountry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblCountry.UseMnemonic = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(5, 12)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 13)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "Country"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(6, 35)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 35
        Me.Label12.Text = "WAC"
        '
        'LblCO
        '
        Me.LblCO.AutoSize = True
        Me.LblCO.BackColor = System.Drawing.Color.Navy
        Me.LblCO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCO.ForeColor = System.Drawing.Color.White
        Me.LblCO.Location = New System.Drawing.Point(63, 35)
        Me.LblCO.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCO.Name = "LblCO"
        Me.LblCO.Size = New System.Drawing.Size(0, 13)
        Me.LblCO.TabIndex = 34
        Me.LblCO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextManager
        '
        Me.TextManager.BackColor = System.Drawing.Color.White
        Me.TextManager.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextManager.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextManager.Location = New System.Drawing.Point(587, 208)
        Me.TextManager.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextManager.Name = "TextManager"
        Me.TextManager.Size = New System.Drawing.Size(92, 21)
        Me.TextManager.TabIndex = 12
        Me.TextManager.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmbRsts
        '
        Me.CmbRsts.BackColor = System.Drawing.Color.White
        Me.CmbRsts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbRsts.FormattingEnabled = True
        Me.CmbRsts.Items.AddRange(New Object() {"59", "599", "595"})
        Me.CmbRsts.Location = New System.Drawing.Point(70, 162)
        Me.CmbRsts.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbRsts.Name = "CmbRsts"
        Me.CmbRsts.Size = New System.Drawing.Size(57, 21)
        Me.CmbRsts.TabIndex = 7
        '
        'CmbRstr
        '
        Me.CmbRstr.BackColor = System.Drawing.Color.White
        Me.CmbRstr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbRstr.FormattingEnabled = True
        Me.CmbRstr.Items.AddRange(New Object() {"59", "599", "595"})
        Me.CmbRstr.Location = New System.Drawing.Point(70, 191)
        Me.CmbRstr.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbRstr.Name = "CmbRstr"
        Me.CmbRstr.Size = New System.Drawing.Size(57, 21)
        Me.CmbRstr.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(5, 163)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 13)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "RSTs"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 192)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "RSTr"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(5, 132)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Modo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(6, 101)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Banda"
        '
        'CmbModo
        '
        Me.CmbModo.BackColor = System.Drawing.Color.White
        Me.CmbModo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbModo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbModo.FormattingEnabled = True
        Me.CmbModo.Location = New System.Drawing.Point(70, 131)
        Me.CmbModo.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbModo.Name = "CmbModo"
        Me.CmbModo.Size = New System.Drawing.Size(114, 21)
        Me.CmbModo.Sorted = True
        Me.CmbModo.TabIndex = 4
        '
        'CmbBanda
        '
        Me.CmbBanda.BackColor = System.Drawing.Color.White
        Me.CmbBanda.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBanda.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBanda.FormattingEnabled = True
        Me.CmbBanda.Location = New System.Drawing.Point(70, 100)
        Me.CmbBanda.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbBanda.Name = "CmbBanda"
        Me.CmbBanda.Size = New System.Drawing.Size(81, 21)
        Me.CmbBanda.TabIndex = 3
        '
        'DatePicker
        '
        Me.DatePicker.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatePicker.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DatePicker.Location = New System.Drawing.Point(70, 16)
        Me.DatePicker.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DatePicker.Name = "DatePicker"
        Me.DatePicker.Size = New System.Drawing.Size(105, 21)
        Me.DatePicker.TabIndex = 0
        '
        'TextCall
        '
        Me.TextCall.BackColor = System.Drawing.Color.White
        Me.TextCall.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextCall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextCall.Location = New System.Drawing.Point(70, 74)
        Me.TextCall.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextCall.Name = "TextCall"
        Me.TextCall.Size = New System.Drawing.Size(114, 21)
        Me.TextCall.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.TextCall, "Ctrl+Enter per ricerca nel Callbook")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(6, 20)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Data"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(5, 77)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "CALL HRD"
        '
        'TabIota
        '
        Me.TabIota.Controls.Add(Me.GroupBox2)
        Me.TabIota.Location = New System.Drawing.Point(4, 22)
        Me.TabIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TabIota.Name = "TabIota"
        Me.TabIota.Size = New System.Drawing.Size(689, 442)
        Me.TabIota.TabIndex = 2
        Me.TabIota.Text = "IOTA"
        Me.TabIota.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CmbIslands)
        Me.GroupBox2.Controls.Add(Me.Label38)
        Me.GroupBox2.Controls.Add(Me.LblIslandIota)
        Me.GroupBox2.Controls.Add(Me.BtnIotaWeb)
        Me.GroupBox2.Controls.Add(Me.DataGridIota)
        Me.GroupBox2.Controls.Add(Me.BtnclearIota)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.BtnInfoIota)
        Me.GroupBox2.Controls.Add(Me.TxtIota)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(689, 442)
        Me.GroupBox2.TabIndex = 68
        Me.GroupBox2.TabStop = False
        '
        'CmbIslands
        '
        Me.CmbIslands.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbIslands.FormattingEnabled = True
        Me.CmbIslands.Location = New System.Drawing.Point(235, 84)
        Me.CmbIslands.Name = "CmbIslands"
        Me.CmbIslands.Size = New System.Drawing.Size(301, 21)
        Me.CmbIslands.TabIndex = 82
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(149, 87)
        Me.Label38.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(77, 13)
        Me.Label38.TabIndex = 81
        Me.Label38.Text = "Island Name"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblIslandIota
        '
        Me.LblIslandIota.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblIslandIota.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblIslandIota.Location = New System.Drawing.Point(238, 61)
        Me.LblIslandIota.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblIslandIota.Name = "LblIslandIota"
        Me.LblIslandIota.Size = New System.Drawing.Size(435, 19)
        Me.LblIslandIota.TabIndex = 79
        Me.LblIslandIota.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnIotaWeb
        '
        Me.BtnIotaWeb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnIotaWeb.Location = New System.Drawing.Point(485, 29)
        Me.BtnIotaWeb.Name = "BtnIotaWeb"
        Me.BtnIotaWeb.Size = New System.Drawing.Size(136, 22)
        Me.BtnIotaWeb.TabIndex = 78
        Me.BtnIotaWeb.Text = "Link to RSGB-IOTA"
        Me.BtnIotaWeb.UseVisualStyleBackColor = True
        '
        'DataGridIota
        '
        Me.DataGridIota.AllowUserToAddRows = False
        Me.DataGridIota.AllowUserToDeleteRows = False
        Me.DataGridIota.AllowUserToResizeColumns = False
        Me.DataGridIota.AllowUserToResizeRows = False
        Me.DataGridIota.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridIota.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DataGridIota.Location = New System.Drawing.Point(2, 182)
        Me.DataGridIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DataGridIota.MultiSelect = False
        Me.DataGridIota.Name = "DataGridIota"
        Me.DataGridIota.Size = New System.Drawing.Size(685, 256)
        Me.DataGridIota.TabIndex = 75
        '
        'BtnclearIota
        '
        Me.BtnclearIota.Image = CType(resources.GetObject("BtnclearIota.Image"), System.Drawing.Image)
        Me.BtnclearIota.Location = New System.Drawing.Point(381, 28)
        Me.BtnclearIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.BtnclearIota.Name = "BtnclearIota"
        Me.BtnclearIota.Size = New System.Drawing.Size(38, 22)
        Me.BtnclearIota.TabIndex = 74
        Me.ToolTip1.SetToolTip(Me.BtnclearIota, "Clear")
        Me.BtnclearIota.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 9)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(140, 83)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 73
        Me.PictureBox1.TabStop = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(152, 64)
        Me.Label20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(85, 13)
        Me.Label20.TabIndex = 72
        Me.Label20.Text = "Islands Group"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(194, 31)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 70
        Me.Label10.Text = "IOTA"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnInfoIota
        '
        Me.BtnInfoIota.Image = CType(resources.GetObject("BtnInfoIota.Image"), System.Drawing.Image)
        Me.BtnInfoIota.Location = New System.Drawing.Point(339, 28)
        Me.BtnInfoIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.BtnInfoIota.Name = "BtnInfoIota"
        Me.BtnInfoIota.Size = New System.Drawing.Size(38, 22)
        Me.BtnInfoIota.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.BtnInfoIota, "Award Information")
        Me.BtnInfoIota.UseVisualStyleBackColor = True
        '
        'TxtIota
        '
        Me.TxtIota.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtIota.ForeColor = System.Drawing.Color.Navy
        Me.TxtIota.Location = New System.Drawing.Point(235, 28)
        Me.TxtIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TxtIota.MaxLength = 6
        Me.TxtIota.Name = "TxtIota"
        Me.TxtIota.Size = New System.Drawing.Size(77, 21)
        Me.TxtIota.TabIndex = 68
        Me.TxtIota.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabAward
        '
        Me.TabAward.Location = New System.Drawing.Point(4, 22)
        Me.TabAward.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TabAward.Name = "TabAward"
        Me.TabAward.Size = New System.Drawing.Size(689, 442)
        Me.TabAward.TabIndex = 3
        Me.TabAward.Text = "Managed Awards"
        Me.TabAward.UseVisualStyleBackColor = True
        '
        'FormSwl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(707, 499)
        Me.Controls.Add(Me.TabLog)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.MaximizeBox = False
        Me.Name = "FormSwl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dati Ascolto"
        Me.TopMost = True
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabLog.ResumeLayout(False)
        Me.TabCallInfo.ResumeLayout(False)
        Me.GroupGenericLog.ResumeLayout(False)
        Me.GroupGenericLog.PerformLayout()
        Me.gpRotore.ResumeLayout(False)
        Me.gpRotore.PerformLayout()
        Me.gpWsjtx.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabEqsl.ResumeLayout(False)
        Me.TabEqsl.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictFlag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabIota.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DataGridIota, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
