Partial Class FormQSO
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormQSO))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnForceDxcc = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnStatusDxcc = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnStoricoCall = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LinkOnLine = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BtnQrz = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnHamQth = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnLocator = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnSpot = New System.Windows.Forms.ToolStripButton()
        Me.TabLog = New System.Windows.Forms.TabControl()
        Me.TabCallInfo = New System.Windows.Forms.TabPage()
        Me.GroupGenericLog = New System.Windows.Forms.GroupBox()
        Me.lblOperatore = New System.Windows.Forms.Label()
        Me.TxtOperatore = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TxtMyLocator = New System.Windows.Forms.TextBox()
        Me.btnUDP3 = New System.Windows.Forms.Button()
        Me.btnUDP2 = New System.Windows.Forms.Button()
        Me.btnUDP1 = New System.Windows.Forms.Button()
        Me.btnSendQSLPerEmail = New System.Windows.Forms.Button()
        Me.lblUDPInvia = New System.Windows.Forms.Label()
        Me.lblRotore = New System.Windows.Forms.Label()
        Me.btnVediQsl = New System.Windows.Forms.Button()
        Me.gpRotore = New System.Windows.Forms.Panel()
        Me.rtrTxtElevation = New System.Windows.Forms.TextBox()
        Me.rtrTxtLP = New System.Windows.Forms.TextBox()
        Me.rtrTxtSP = New System.Windows.Forms.TextBox()
        Me.txtRtrIP = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtRtrUDP = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.btnElevation = New System.Windows.Forms.Button()
        Me.btnLP = New System.Windows.Forms.Button()
        Me.btnSP = New System.Windows.Forms.Button()
        Me.chkApriQrz = New System.Windows.Forms.CheckBox()
        Me.chkClipboard = New System.Windows.Forms.CheckBox()
        Me.gpWsjtx = New System.Windows.Forms.Panel()
        Me.btnSetWsjt_i = New System.Windows.Forms.Button()
        Me.chkWsjtx = New System.Windows.Forms.CheckBox()
        Me.chkWsjtxAutoSave = New System.Windows.Forms.CheckBox()
        Me.BtnPreferred = New System.Windows.Forms.Button()
        Me.CheckSincroBKT = New System.Windows.Forms.CheckBox()
        Me.LblEqsl = New System.Windows.Forms.Label()
        Me.LblTimeDx = New System.Windows.Forms.Label()
        Me.LblbearingShort = New System.Windows.Forms.Label()
        Me.TabDxcc = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.LblPfx = New System.Windows.Forms.Label()
        Me.LblCO = New System.Windows.Forms.Label()
        Me.LblCountry = New System.Windows.Forms.Label()
        Me.TxtItu = New System.Windows.Forms.TextBox()
        Me.TxtCQ = New System.Windows.Forms.TextBox()
        Me.PictFlag = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.BtnSaveCredit = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.CmbCreditDxcc = New System.Windows.Forms.ComboBox()
        Me.BtnClubLog = New System.Windows.Forms.Button()
        Me.BtnMngQrz = New System.Windows.Forms.Button()
        Me.BtnEnzoLog = New System.Windows.Forms.Button()
        Me.BtnAddmanager = New System.Windows.Forms.Button()
        Me.BtnHrdNet = New System.Windows.Forms.Button()
        Me.BtnCat = New System.Windows.Forms.Button()
        Me.POWER = New System.Windows.Forms.NumericUpDown()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TextFreq = New System.Windows.Forms.TextBox()
        Me.LblFreq = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CmbSatmode = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CmbSat = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.LblLotw = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Textqrb = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CmbProp = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Btndateqslr = New System.Windows.Forms.Button()
        Me.BtnDateQsls = New System.Windows.Forms.Button()
        Me.DatarioQslr = New System.Windows.Forms.DateTimePicker()
        Me.DatarioQsls = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CmbQslS = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CmbQslR = New System.Windows.Forms.ComboBox()
        Me.TabEqsl = New System.Windows.Forms.TabPage()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TextMsgEqsl = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.BtnEqsl = New System.Windows.Forms.Button()
        Me.CmbEQslS = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CmbEQslr = New System.Windows.Forms.ComboBox()
        Me.TabLotw = New System.Windows.Forms.TabPage()
        Me.CmbLotwS = New System.Windows.Forms.ComboBox()
        Me.CmbLotwR = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TabSwl = New System.Windows.Forms.TabPage()
        Me.BtnSwl = New System.Windows.Forms.Button()
        Me.BtnManagerNet = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextLOC = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LblInfoSub = New System.Windows.Forms.Label()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.BtnManagerDB = New System.Windows.Forms.Button()
        Me.BtnDate = New System.Windows.Forms.Button()
        Me.TextComment = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextQth = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LblNomeOM = New System.Windows.Forms.Label()
        Me.TextNameOM = New System.Windows.Forms.TextBox()
        Me.TextManager = New System.Windows.Forms.TextBox()
        Me.CmbRsts = New System.Windows.Forms.ComboBox()
        Me.CmbRstr = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmbModo = New System.Windows.Forms.ComboBox()
        Me.CmbBanda = New System.Windows.Forms.ComboBox()
        Me.TimePicker = New System.Windows.Forms.DateTimePicker()
        Me.DatePicker = New System.Windows.Forms.DateTimePicker()
        Me.TextCall = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabIota = New System.Windows.Forms.TabPage()
        Me.GroupBoxIota = New System.Windows.Forms.GroupBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.CnfClubLog = New System.Windows.Forms.CheckBox()
        Me.CmbIslands = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.BtnIotaWeb = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.BtnclearIota = New System.Windows.Forms.Button()
        Me.LblIslandIota = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtIota = New System.Windows.Forms.TextBox()
        Me.BtnInfoIota = New System.Windows.Forms.Button()
        Me.DataGridIota = New System.Windows.Forms.DataGridView()
        Me.TabAward = New System.Windows.Forms.TabPage()
        Me.TabVintage = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ListVintage = New System.Windows.Forms.ListBox()
        Me.BtnInfoVintage = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TextVintage = New System.Windows.Forms.TextBox()
        Me.DataGridVintage = New System.Windows.Forms.DataGridView()
        Me.TabMyAward = New System.Windows.Forms.TabPage()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimerUtc = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.TabLog.SuspendLayout()
        Me.TabCallInfo.SuspendLayout()
        Me.GroupGenericLog.SuspendLayout()
        Me.gpRotore.SuspendLayout()
        Me.gpWsjtx.SuspendLayout()
        Me.TabDxcc.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.POWER, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabEqsl.SuspendLayout()
        Me.TabLotw.SuspendLayout()
        Me.TabSwl.SuspendLayout()
        Me.TabIota.SuspendLayout()
        Me.GroupBoxIota.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridIota, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabVintage.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.DataGridVintage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnForceDxcc, Me.ToolStripSeparator2, Me.BtnStatusDxcc, Me.ToolStripSeparator3, Me.BtnStoricoCall, Me.ToolStripSeparator1, Me.LinkOnLine, Me.ToolStripSeparator4, Me.BtnLocator, Me.ToolStripSeparator5, Me.BtnSpot})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(752, 27)
        Me.ToolStrip1.TabIndex = 1
        '
        'BtnForceDxcc
        '
        Me.BtnForceDxcc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnForceDxcc.Image = CType(resources.GetObject("BtnForceDxcc.Image"), System.Drawing.Image)
        Me.BtnForceDxcc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnForceDxcc.Name = "BtnForceDxcc"
        Me.BtnForceDxcc.Size = New System.Drawing.Size(94, 24)
        Me.BtnForceDxcc.Text = "Forza DXCC"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'BtnStatusDxcc
        '
        Me.BtnStatusDxcc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStatusDxcc.Image = CType(resources.GetObject("BtnStatusDxcc.Image"), System.Drawing.Image)
        Me.BtnStatusDxcc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnStatusDxcc.Name = "BtnStatusDxcc"
        Me.BtnStatusDxcc.Size = New System.Drawing.Size(133, 24)
        Me.BtnStatusDxcc.Text = "STATUS DXCC (F8)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'BtnStoricoCall
        '
        Me.BtnStoricoCall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStoricoCall.Image = CType(resources.GetObject("BtnStoricoCall.Image"), System.Drawing.Image)
        Me.BtnStoricoCall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnStoricoCall.Name = "BtnStoricoCall"
        Me.BtnStoricoCall.Size = New System.Drawing.Size(131, 24)
        Me.BtnStoricoCall.Text = "STATUS CALL (F9)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'LinkOnLine
        '
        Me.LinkOnLine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnQrz, Me.ToolStripSeparator6, Me.BtnHamQth})
        Me.LinkOnLine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkOnLine.Image = CType(resources.GetObject("LinkOnLine.Image"), System.Drawing.Image)
        Me.LinkOnLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LinkOnLine.Name = "LinkOnLine"
        Me.LinkOnLine.Size = New System.Drawing.Size(149, 24)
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
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
        '
        'BtnLocator
        '
        Me.BtnLocator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnLocator.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnLocator.Image = CType(resources.GetObject("BtnLocator.Image"), System.Drawing.Image)
        Me.BtnLocator.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnLocator.Name = "BtnLocator"
        Me.BtnLocator.Size = New System.Drawing.Size(105, 24)
        Me.BtnLocator.Text = "LookUp GRID"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 27)
        '
        'BtnSpot
        '
        Me.BtnSpot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSpot.Image = CType(resources.GetObject("BtnSpot.Image"), System.Drawing.Image)
        Me.BtnSpot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnSpot.Name = "BtnSpot"
        Me.BtnSpot.Size = New System.Drawing.Size(72, 24)
        Me.BtnSpot.Text = "SpotDx"
        '
        'TabLog
        '
        Me.TabLog.Controls.Add(Me.TabCallInfo)
        Me.TabLog.Controls.Add(Me.TabIota)
        Me.TabLog.Controls.Add(Me.TabAward)
        Me.TabLog.Controls.Add(Me.TabVintage)
        Me.TabLog.Controls.Add(Me.TabMyAward)
        Me.TabLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabLog.Location = New System.Drawing.Point(0, 27)
        Me.TabLog.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TabLog.Name = "TabLog"
        Me.TabLog.SelectedIndex = 0
        Me.TabLog.Size = New System.Drawing.Size(752, 456)
        Me.TabLog.TabIndex = 2
        '
        'TabCallInfo
        '
        Me.TabCallInfo.Controls.Add(Me.GroupGenericLog)
        Me.TabCallInfo.Location = New System.Drawing.Point(4, 22)
        Me.TabCallInfo.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TabCallInfo.Name = "TabCallInfo"
        Me.TabCallInfo.Padding = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TabCallInfo.Size = New System.Drawing.Size(744, 430)
        Me.TabCallInfo.TabIndex = 0
        Me.TabCallInfo.Text = "Call Info"
        Me.TabCallInfo.UseVisualStyleBackColor = True
        '
        'GroupGenericLog
        '
        Me.GroupGenericLog.Controls.Add(Me.lblOperatore)
        Me.GroupGenericLog.Controls.Add(Me.TxtOperatore)
        Me.GroupGenericLog.Controls.Add(Me.Label39)
        Me.GroupGenericLog.Controls.Add(Me.TxtMyLocator)
        Me.GroupGenericLog.Controls.Add(Me.btnUDP3)
        Me.GroupGenericLog.Controls.Add(Me.btnUDP2)
        Me.GroupGenericLog.Controls.Add(Me.btnUDP1)
        Me.GroupGenericLog.Controls.Add(Me.btnSendQSLPerEmail)
        Me.GroupGenericLog.Controls.Add(Me.lblUDPInvia)
        Me.GroupGenericLog.Controls.Add(Me.lblRotore)
        Me.GroupGenericLog.Controls.Add(Me.btnVediQsl)
        Me.GroupGenericLog.Controls.Add(Me.gpRotore)
        Me.GroupGenericLog.Controls.Add(Me.chkApriQrz)
        Me.GroupGenericLog.Controls.Add(Me.chkClipboard)
        Me.GroupGenericLog.Controls.Add(Me.gpWsjtx)
        Me.GroupGenericLog.Controls.Add(Me.BtnPreferred)
        Me.GroupGenericLog.Controls.Add(Me.CheckSincroBKT)
        Me.GroupGenericLog.Controls.Add(Me.LblEqsl)
        Me.GroupGenericLog.Controls.Add(Me.LblTimeDx)
        Me.GroupGenericLog.Controls.Add(Me.LblbearingShort)
        Me.GroupGenericLog.Controls.Add(Me.TabDxcc)
        Me.GroupGenericLog.Controls.Add(Me.BtnClubLog)
        Me.GroupGenericLog.Controls.Add(Me.BtnMngQrz)
        Me.GroupGenericLog.Controls.Add(Me.BtnEnzoLog)
        Me.GroupGenericLog.Controls.Add(Me.BtnAddmanager)
        Me.GroupGenericLog.Controls.Add(Me.BtnHrdNet)
        Me.GroupGenericLog.Controls.Add(Me.BtnCat)
        Me.GroupGenericLog.Controls.Add(Me.POWER)
        Me.GroupGenericLog.Controls.Add(Me.Label33)
        Me.GroupGenericLog.Controls.Add(Me.TextFreq)
        Me.GroupGenericLog.Controls.Add(Me.LblFreq)
        Me.GroupGenericLog.Controls.Add(Me.Label32)
        Me.GroupGenericLog.Controls.Add(Me.CmbSatmode)
        Me.GroupGenericLog.Controls.Add(Me.Label31)
        Me.GroupGenericLog.Controls.Add(Me.Label30)
        Me.GroupGenericLog.Controls.Add(Me.CmbSat)
        Me.GroupGenericLog.Controls.Add(Me.Label29)
        Me.GroupGenericLog.Controls.Add(Me.LblLotw)
        Me.GroupGenericLog.Controls.Add(Me.Label28)
        Me.GroupGenericLog.Controls.Add(Me.Textqrb)
        Me.GroupGenericLog.Controls.Add(Me.Label27)
        Me.GroupGenericLog.Controls.Add(Me.CmbProp)
        Me.GroupGenericLog.Controls.Add(Me.Label24)
        Me.GroupGenericLog.Controls.Add(Me.TabControl1)
        Me.GroupGenericLog.Controls.Add(Me.BtnManagerNet)
        Me.GroupGenericLog.Controls.Add(Me.Label21)
        Me.GroupGenericLog.Controls.Add(Me.TimePicker2)
        Me.GroupGenericLog.Controls.Add(Me.Label19)
        Me.GroupGenericLog.Controls.Add(Me.TextLOC)
        Me.GroupGenericLog.Controls.Add(Me.Label16)
        Me.GroupGenericLog.Controls.Add(Me.LblInfoSub)
        Me.GroupGenericLog.Controls.Add(Me.BtnSave)
        Me.GroupGenericLog.Controls.Add(Me.BtnManagerDB)
        Me.GroupGenericLog.Controls.Add(Me.BtnDate)
        Me.GroupGenericLog.Controls.Add(Me.TextComment)
        Me.GroupGenericLog.Controls.Add(Me.Label18)
        Me.GroupGenericLog.Controls.Add(Me.TextQth)
        Me.GroupGenericLog.Controls.Add(Me.Label17)
        Me.GroupGenericLog.Controls.Add(Me.LblNomeOM)
        Me.GroupGenericLog.Controls.Add(Me.TextNameOM)
        Me.GroupGenericLog.Controls.Add(Me.TextManager)
        Me.GroupGenericLog.Controls.Add(Me.CmbRsts)
        Me.GroupGenericLog.Controls.Add(Me.CmbRstr)
        Me.GroupGenericLog.Controls.Add(Me.Label7)
        Me.GroupGenericLog.Controls.Add(Me.Label6)
        Me.GroupGenericLog.Controls.Add(Me.Label5)
        Me.GroupGenericLog.Controls.Add(Me.Label4)
        Me.GroupGenericLog.Controls.Add(Me.CmbModo)
        Me.GroupGenericLog.Controls.Add(Me.CmbBanda)
        Me.GroupGenericLog.Controls.Add(Me.TimePicker)
        Me.GroupGenericLog.Controls.Add(Me.DatePicker)
        Me.GroupGenericLog.Controls.Add(Me.TextCall)
        Me.GroupGenericLog.Controls.Add(Me.Label3)
        Me.GroupGenericLog.Controls.Add(Me.Label2)
        Me.GroupGenericLog.Controls.Add(Me.Label1)
        Me.GroupGenericLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupGenericLog.Location = New System.Drawing.Point(2, 4)
        Me.GroupGenericLog.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupGenericLog.Name = "GroupGenericLog"
        Me.GroupGenericLog.Padding = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupGenericLog.Size = New System.Drawing.Size(740, 422)
        Me.GroupGenericLog.TabIndex = 0
        Me.GroupGenericLog.TabStop = False
        '
        'lblOperatore
        '
        Me.lblOperatore.AutoSize = True
        Me.lblOperatore.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOperatore.ForeColor = System.Drawing.Color.Red
        Me.lblOperatore.Location = New System.Drawing.Point(411, 164)
        Me.lblOperatore.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblOperatore.Name = "lblOperatore"
        Me.lblOperatore.Size = New System.Drawing.Size(25, 13)
        Me.lblOperatore.TabIndex = 130
        Me.lblOperatore.Text = "OP."
        '
        'TxtOperatore
        '
        Me.TxtOperatore.BackColor = System.Drawing.Color.Yellow
        Me.TxtOperatore.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtOperatore.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtOperatore.ForeColor = System.Drawing.Color.Black
        Me.TxtOperatore.Location = New System.Drawing.Point(446, 161)
        Me.TxtOperatore.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TxtOperatore.Name = "TxtOperatore"
        Me.TxtOperatore.Size = New System.Drawing.Size(115, 21)
        Me.TxtOperatore.TabIndex = 131
        Me.TxtOperatore.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Red
        Me.Label39.Location = New System.Drawing.Point(573, 164)
        Me.Label39.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(55, 13)
        Me.Label39.TabIndex = 89
        Me.Label39.Text = "MY WWL"
        '
        'TxtMyLocator
        '
        Me.TxtMyLocator.BackColor = System.Drawing.Color.Yellow
        Me.TxtMyLocator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtMyLocator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMyLocator.ForeColor = System.Drawing.Color.Black
        Me.TxtMyLocator.Location = New System.Drawing.Point(637, 161)
        Me.TxtMyLocator.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TxtMyLocator.MaxLength = 6
        Me.TxtMyLocator.Name = "TxtMyLocator"
        Me.TxtMyLocator.Size = New System.Drawing.Size(96, 21)
        Me.TxtMyLocator.TabIndex = 90
        Me.TxtMyLocator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnUDP3
        '
        Me.btnUDP3.Location = New System.Drawing.Point(181, 387)
        Me.btnUDP3.Name = "btnUDP3"
        Me.btnUDP3.Size = New System.Drawing.Size(55, 23)
        Me.btnUDP3.TabIndex = 129
        Me.btnUDP3.Text = "UDP 3"
        Me.btnUDP3.UseVisualStyleBackColor = True
        '
        'btnUDP2
        '
        Me.btnUDP2.Location = New System.Drawing.Point(119, 387)
        Me.btnUDP2.Name = "btnUDP2"
        Me.btnUDP2.Size = New System.Drawing.Size(55, 23)
        Me.btnUDP2.TabIndex = 128
        Me.btnUDP2.Text = "UDP 2"
        Me.btnUDP2.UseVisualStyleBackColor = True
        '
        'btnUDP1
        '
        Me.btnUDP1.Location = New System.Drawing.Point(58, 387)
        Me.btnUDP1.Name = "btnUDP1"
        Me.btnUDP1.Size = New System.Drawing.Size(55, 23)
        Me.btnUDP1.TabIndex = 127
        Me.btnUDP1.Text = "UDP 1"
        Me.btnUDP1.UseVisualStyleBackColor = True
        '
        'btnSendQSLPerEmail
        '
        Me.btnSendQSLPerEmail.BackColor = System.Drawing.Color.Lime
        Me.btnSendQSLPerEmail.BackgroundImage = My.Resources.Resources.Send_64
        Me.btnSendQSLPerEmail.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnSendQSLPerEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSendQSLPerEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSendQSLPerEmail.Location = New System.Drawing.Point(443, 186)
        Me.btnSendQSLPerEmail.Name = "btnSendQSLPerEmail"
        Me.btnSendQSLPerEmail.Size = New System.Drawing.Size(40, 28)
        Me.btnSendQSLPerEmail.TabIndex = 125
        Me.btnSendQSLPerEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnSendQSLPerEmail, "Send the QSL by e-mail")
        Me.btnSendQSLPerEmail.UseVisualStyleBackColor = False
        Me.btnSendQSLPerEmail.Visible = False
        '
        'lblUDPInvia
        '
        Me.lblUDPInvia.AutoSize = True
        Me.lblUDPInvia.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUDPInvia.ForeColor = System.Drawing.Color.Black
        Me.lblUDPInvia.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblUDPInvia.Location = New System.Drawing.Point(3, 392)
        Me.lblUDPInvia.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUDPInvia.Name = "lblUDPInvia"
        Me.lblUDPInvia.Size = New System.Drawing.Size(50, 13)
        Me.lblUDPInvia.TabIndex = 126
        Me.lblUDPInvia.Text = "Send to"
        Me.lblUDPInvia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRotore
        '
        Me.lblRotore.AutoSize = True
        Me.lblRotore.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRotore.ForeColor = System.Drawing.Color.Black
        Me.lblRotore.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRotore.Location = New System.Drawing.Point(256, 394)
        Me.lblRotore.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblRotore.Name = "lblRotore"
        Me.lblRotore.Size = New System.Drawing.Size(51, 13)
        Me.lblRotore.TabIndex = 123
        Me.lblRotore.Text = "Rotator"
        Me.lblRotore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnVediQsl
        '
        Me.btnVediQsl.BackgroundImage = CType(resources.GetObject("btnVediQsl.BackgroundImage"), System.Drawing.Image)
        Me.btnVediQsl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnVediQsl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnVediQsl.Location = New System.Drawing.Point(443, 218)
        Me.btnVediQsl.Name = "btnVediQsl"
        Me.btnVediQsl.Size = New System.Drawing.Size(40, 28)
        Me.btnVediQsl.TabIndex = 124
        Me.btnVediQsl.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnVediQsl, "View/insert QSL image")
        Me.btnVediQsl.UseVisualStyleBackColor = True
        Me.btnVediQsl.Visible = False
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
        Me.gpRotore.Location = New System.Drawing.Point(310, 384)
        Me.gpRotore.Margin = New System.Windows.Forms.Padding(0)
        Me.gpRotore.Name = "gpRotore"
        Me.gpRotore.Size = New System.Drawing.Size(285, 30)
        Me.gpRotore.TabIndex = 122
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
        Me.txtRtrIP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRtrIP.ForeColor = System.Drawing.Color.Black
        Me.txtRtrIP.Location = New System.Drawing.Point(88, -16)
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
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label41.Location = New System.Drawing.Point(65, -16)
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
        Me.txtRtrUDP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRtrUDP.ForeColor = System.Drawing.Color.Black
        Me.txtRtrUDP.Location = New System.Drawing.Point(237, -16)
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
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label40.Location = New System.Drawing.Point(176, -16)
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
        'chkApriQrz
        '
        Me.chkApriQrz.AutoSize = True
        Me.chkApriQrz.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkApriQrz.Location = New System.Drawing.Point(637, 330)
        Me.chkApriQrz.Name = "chkApriQrz"
        Me.chkApriQrz.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkApriQrz.Size = New System.Drawing.Size(92, 15)
        Me.chkApriQrz.TabIndex = 121
        Me.chkApriQrz.Text = "Auto-Open QRZ"
        Me.chkApriQrz.UseVisualStyleBackColor = True
        '
        'chkClipboard
        '
        Me.chkClipboard.AutoSize = True
        Me.chkClipboard.Location = New System.Drawing.Point(245, 72)
        Me.chkClipboard.Name = "chkClipboard"
        Me.chkClipboard.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkClipboard.Size = New System.Drawing.Size(79, 17)
        Me.chkClipboard.TabIndex = 120
        Me.chkClipboard.Text = "Clipboard"
        Me.chkClipboard.UseVisualStyleBackColor = True
        '
        'gpWsjtx
        '
        Me.gpWsjtx.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gpWsjtx.Controls.Add(Me.btnSetWsjt_i)
        Me.gpWsjtx.Controls.Add(Me.chkWsjtx)
        Me.gpWsjtx.Controls.Add(Me.chkWsjtxAutoSave)
        Me.gpWsjtx.Location = New System.Drawing.Point(601, 271)
        Me.gpWsjtx.Margin = New System.Windows.Forms.Padding(0)
        Me.gpWsjtx.Name = "gpWsjtx"
        Me.gpWsjtx.Size = New System.Drawing.Size(132, 51)
        Me.gpWsjtx.TabIndex = 119
        '
        'btnSetWsjt_i
        '
        Me.btnSetWsjt_i.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSetWsjt_i.Image = CType(resources.GetObject("btnSetWsjt_i.Image"), System.Drawing.Image)
        Me.btnSetWsjt_i.Location = New System.Drawing.Point(2, 1)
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
        Me.chkWsjtx.Location = New System.Drawing.Point(29, 7)
        Me.chkWsjtx.Name = "chkWsjtx"
        Me.chkWsjtx.Size = New System.Drawing.Size(98, 18)
        Me.chkWsjtx.TabIndex = 116
        Me.chkWsjtx.Text = "WSJT-X "
        Me.chkWsjtx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkWsjtx.UseVisualStyleBackColor = False
        '
        'chkWsjtxAutoSave
        '
        Me.chkWsjtxAutoSave.BackColor = System.Drawing.Color.Transparent
        Me.chkWsjtxAutoSave.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkWsjtxAutoSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkWsjtxAutoSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWsjtxAutoSave.Location = New System.Drawing.Point(29, 25)
        Me.chkWsjtxAutoSave.Name = "chkWsjtxAutoSave"
        Me.chkWsjtxAutoSave.Size = New System.Drawing.Size(98, 18)
        Me.chkWsjtxAutoSave.TabIndex = 117
        Me.chkWsjtxAutoSave.Text = "Auto-Save"
        Me.chkWsjtxAutoSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkWsjtxAutoSave.UseVisualStyleBackColor = False
        Me.chkWsjtxAutoSave.Visible = False
        '
        'BtnPreferred
        '
        Me.BtnPreferred.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnPreferred.Image = CType(resources.GetObject("BtnPreferred.Image"), System.Drawing.Image)
        Me.BtnPreferred.Location = New System.Drawing.Point(212, 70)
        Me.BtnPreferred.Name = "BtnPreferred"
        Me.BtnPreferred.Size = New System.Drawing.Size(27, 20)
        Me.BtnPreferred.TabIndex = 115
        Me.ToolTip1.SetToolTip(Me.BtnPreferred, "Favorite Callsign")
        Me.BtnPreferred.UseVisualStyleBackColor = True
        '
        'CheckSincroBKT
        '
        Me.CheckSincroBKT.AutoSize = True
        Me.CheckSincroBKT.Location = New System.Drawing.Point(305, 13)
        Me.CheckSincroBKT.Name = "CheckSincroBKT"
        Me.CheckSincroBKT.Size = New System.Drawing.Size(15, 14)
        Me.CheckSincroBKT.TabIndex = 114
        Me.CheckSincroBKT.UseVisualStyleBackColor = True
        '
        'LblEqsl
        '
        Me.LblEqsl.AutoSize = True
        Me.LblEqsl.BackColor = System.Drawing.Color.Yellow
        Me.LblEqsl.ForeColor = System.Drawing.Color.Navy
        Me.LblEqsl.Location = New System.Drawing.Point(234, 33)
        Me.LblEqsl.Name = "LblEqsl"
        Me.LblEqsl.Size = New System.Drawing.Size(85, 13)
        Me.LblEqsl.TabIndex = 113
        Me.LblEqsl.Text = "eQSL Member"
        Me.LblEqsl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblEqsl.Visible = False
        '
        'LblTimeDx
        '
        Me.LblTimeDx.BackColor = System.Drawing.Color.Navy
        Me.LblTimeDx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTimeDx.ForeColor = System.Drawing.Color.Lime
        Me.LblTimeDx.Location = New System.Drawing.Point(329, 135)
        Me.LblTimeDx.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTimeDx.Name = "LblTimeDx"
        Me.LblTimeDx.Size = New System.Drawing.Size(406, 18)
        Me.LblTimeDx.TabIndex = 112
        Me.LblTimeDx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblbearingShort
        '
        Me.LblbearingShort.BackColor = System.Drawing.Color.Navy
        Me.LblbearingShort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblbearingShort.ForeColor = System.Drawing.Color.Yellow
        Me.LblbearingShort.Location = New System.Drawing.Point(329, 115)
        Me.LblbearingShort.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblbearingShort.Name = "LblbearingShort"
        Me.LblbearingShort.Size = New System.Drawing.Size(406, 18)
        Me.LblbearingShort.TabIndex = 111
        Me.LblbearingShort.Text = "Shorth Path :"
        Me.LblbearingShort.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabDxcc
        '
        Me.TabDxcc.Controls.Add(Me.TabPage2)
        Me.TabDxcc.Controls.Add(Me.TabPage3)
        Me.TabDxcc.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabDxcc.Location = New System.Drawing.Point(328, 9)
        Me.TabDxcc.Name = "TabDxcc"
        Me.TabDxcc.SelectedIndex = 0
        Me.TabDxcc.Size = New System.Drawing.Size(409, 103)
        Me.TabDxcc.TabIndex = 110
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.LblPfx)
        Me.TabPage2.Controls.Add(Me.LblCO)
        Me.TabPage2.Controls.Add(Me.LblCountry)
        Me.TabPage2.Controls.Add(Me.TxtItu)
        Me.TabPage2.Controls.Add(Me.TxtCQ)
        Me.TabPage2.Controls.Add(Me.PictFlag)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Location = New System.Drawing.Point(4, 20)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(401, 79)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "DXCC Info"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'LblPfx
        '
        Me.LblPfx.AutoSize = True
        Me.LblPfx.BackColor = System.Drawing.Color.Navy
        Me.LblPfx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPfx.ForeColor = System.Drawing.Color.White
        Me.LblPfx.Location = New System.Drawing.Point(168, 31)
        Me.LblPfx.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPfx.Name = "LblPfx"
        Me.LblPfx.Size = New System.Drawing.Size(16, 13)
        Me.LblPfx.TabIndex = 90
        Me.LblPfx.Text = "   "
        Me.LblPfx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblCO
        '
        Me.LblCO.AutoSize = True
        Me.LblCO.BackColor = System.Drawing.Color.Navy
        Me.LblCO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCO.ForeColor = System.Drawing.Color.White
        Me.LblCO.Location = New System.Drawing.Point(61, 31)
        Me.LblCO.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCO.Name = "LblCO"
        Me.LblCO.Size = New System.Drawing.Size(16, 13)
        Me.LblCO.TabIndex = 89
        Me.LblCO.Text = "   "
        Me.LblCO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblCountry
        '
        Me.LblCountry.AutoEllipsis = True
        Me.LblCountry.BackColor = System.Drawing.Color.Navy
        Me.LblCountry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCountry.ForeColor = System.Drawing.Color.White
        Me.LblCountry.Location = New System.Drawing.Point(61, 8)
        Me.LblCountry.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCountry.Name = "LblCountry"
        Me.LblCountry.Size = New System.Drawing.Size(218, 13)
        Me.LblCountry.TabIndex = 88
        Me.LblCountry.Tag = ""
        Me.LblCountry.Text = "PREFIX NOT ALLOCATED / RETURNED TO I.T.U."
        Me.LblCountry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblCountry.UseMnemonic = False
        '
        'TxtItu
        '
        Me.TxtItu.BackColor = System.Drawing.Color.Navy
        Me.TxtItu.ForeColor = System.Drawing.Color.White
        Me.TxtItu.Location = New System.Drawing.Point(164, 55)
        Me.TxtItu.Name = "TxtItu"
        Me.TxtItu.Size = New System.Drawing.Size(16, 18)
        Me.TxtItu.TabIndex = 87
        '
        'TxtCQ
        '
        Me.TxtCQ.BackColor = System.Drawing.Color.Navy
        Me.TxtCQ.ForeColor = System.Drawing.Color.White
        Me.TxtCQ.Location = New System.Drawing.Point(61, 53)
        Me.TxtCQ.Name = "TxtCQ"
        Me.TxtCQ.Size = New System.Drawing.Size(16, 18)
        Me.TxtCQ.TabIndex = 86
        '
        'PictFlag
        '
        Me.PictFlag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictFlag.Location = New System.Drawing.Point(291, 4)
        Me.PictFlag.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.PictFlag.Name = "PictFlag"
        Me.PictFlag.Size = New System.Drawing.Size(108, 71)
        Me.PictFlag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictFlag.TabIndex = 83
        Me.PictFlag.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(5, 58)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(33, 13)
        Me.Label15.TabIndex = 82
        Me.Label15.Text = "WAZ"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(128, 58)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(27, 13)
        Me.Label14.TabIndex = 81
        Me.Label14.Text = "ITU"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(127, 31)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 13)
        Me.Label13.TabIndex = 80
        Me.Label13.Text = "WPX"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(4, 8)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 13)
        Me.Label11.TabIndex = 79
        Me.Label11.Text = "Country"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(5, 31)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 78
        Me.Label12.Text = "WAC"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.PictureBox2)
        Me.TabPage3.Controls.Add(Me.BtnSaveCredit)
        Me.TabPage3.Controls.Add(Me.Label37)
        Me.TabPage3.Controls.Add(Me.CmbCreditDxcc)
        Me.TabPage3.Location = New System.Drawing.Point(4, 20)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(401, 79)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "DXCC Credit"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(6, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(157, 72)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 108
        Me.PictureBox2.TabStop = False
        '
        'BtnSaveCredit
        '
        Me.BtnSaveCredit.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSaveCredit.Location = New System.Drawing.Point(290, 43)
        Me.BtnSaveCredit.Name = "BtnSaveCredit"
        Me.BtnSaveCredit.Size = New System.Drawing.Size(69, 20)
        Me.BtnSaveCredit.TabIndex = 107
        Me.BtnSaveCredit.Text = "Salva"
        Me.BtnSaveCredit.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.Black
        Me.Label37.Location = New System.Drawing.Point(168, 15)
        Me.Label37.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(73, 13)
        Me.Label37.TabIndex = 79
        Me.Label37.Text = "Credit DXCC"
        '
        'CmbCreditDxcc
        '
        Me.CmbCreditDxcc.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmbCreditDxcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCreditDxcc.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbCreditDxcc.FormattingEnabled = True
        Me.CmbCreditDxcc.Items.AddRange(New Object() {"None", "Awarded", "Rejected", "Applied"})
        Me.CmbCreditDxcc.Location = New System.Drawing.Point(250, 11)
        Me.CmbCreditDxcc.Name = "CmbCreditDxcc"
        Me.CmbCreditDxcc.Size = New System.Drawing.Size(109, 19)
        Me.CmbCreditDxcc.TabIndex = 78
        '
        'BtnClubLog
        '
        Me.BtnClubLog.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClubLog.Location = New System.Drawing.Point(532, 309)
        Me.BtnClubLog.Name = "BtnClubLog"
        Me.BtnClubLog.Size = New System.Drawing.Size(63, 20)
        Me.BtnClubLog.TabIndex = 109
        Me.BtnClubLog.Text = "ClubLog"
        Me.BtnClubLog.UseVisualStyleBackColor = True
        '
        'BtnMngQrz
        '
        Me.BtnMngQrz.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnMngQrz.Location = New System.Drawing.Point(694, 190)
        Me.BtnMngQrz.Name = "BtnMngQrz"
        Me.BtnMngQrz.Size = New System.Drawing.Size(39, 23)
        Me.BtnMngQrz.TabIndex = 108
        Me.BtnMngQrz.Text = "QRZ"
        Me.ToolTip1.SetToolTip(Me.BtnMngQrz, "Display manager data on QRZ")
        Me.BtnMngQrz.UseVisualStyleBackColor = True
        '
        'BtnEnzoLog
        '
        Me.BtnEnzoLog.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEnzoLog.Location = New System.Drawing.Point(532, 333)
        Me.BtnEnzoLog.Name = "BtnEnzoLog"
        Me.BtnEnzoLog.Size = New System.Drawing.Size(63, 20)
        Me.BtnEnzoLog.TabIndex = 107
        Me.BtnEnzoLog.Text = "QRZLog"
        Me.BtnEnzoLog.UseVisualStyleBackColor = True
        '
        'BtnAddmanager
        '
        Me.BtnAddmanager.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAddmanager.Location = New System.Drawing.Point(534, 218)
        Me.BtnAddmanager.Name = "BtnAddmanager"
        Me.BtnAddmanager.Size = New System.Drawing.Size(55, 20)
        Me.BtnAddmanager.TabIndex = 106
        Me.BtnAddmanager.Text = "Ins. Mng"
        Me.BtnAddmanager.UseVisualStyleBackColor = True
        '
        'BtnHrdNet
        '
        Me.BtnHrdNet.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnHrdNet.Location = New System.Drawing.Point(532, 356)
        Me.BtnHrdNet.Name = "BtnHrdNet"
        Me.BtnHrdNet.Size = New System.Drawing.Size(63, 20)
        Me.BtnHrdNet.TabIndex = 105
        Me.BtnHrdNet.Text = "HRDLog"
        Me.BtnHrdNet.UseVisualStyleBackColor = True
        '
        'BtnCat
        '
        Me.BtnCat.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnCat.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCat.ForeColor = System.Drawing.Color.Lime
        Me.BtnCat.Location = New System.Drawing.Point(237, 9)
        Me.BtnCat.Name = "BtnCat"
        Me.BtnCat.Size = New System.Drawing.Size(65, 20)
        Me.BtnCat.TabIndex = 78
        Me.BtnCat.Text = "CAT BKT"
        Me.BtnCat.UseVisualStyleBackColor = False
        '
        'POWER
        '
        Me.POWER.BackColor = System.Drawing.Color.White
        Me.POWER.DecimalPlaces = 1
        Me.POWER.ForeColor = System.Drawing.Color.Black
        Me.POWER.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.POWER.Location = New System.Drawing.Point(471, 256)
        Me.POWER.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.POWER.Name = "POWER"
        Me.POWER.Size = New System.Drawing.Size(63, 21)
        Me.POWER.TabIndex = 16
        Me.POWER.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(433, 258)
        Me.Label33.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(33, 13)
        Me.Label33.TabIndex = 103
        Me.Label33.Text = "PWR"
        '
        'TextFreq
        '
        Me.TextFreq.BackColor = System.Drawing.Color.White
        Me.TextFreq.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextFreq.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextFreq.ForeColor = System.Drawing.Color.Black
        Me.TextFreq.Location = New System.Drawing.Point(201, 97)
        Me.TextFreq.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextFreq.MaxLength = 12
        Me.TextFreq.Name = "TextFreq"
        Me.TextFreq.Size = New System.Drawing.Size(92, 21)
        Me.TextFreq.TabIndex = 6
        Me.TextFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblFreq
        '
        Me.LblFreq.AutoSize = True
        Me.LblFreq.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFreq.ForeColor = System.Drawing.Color.Black
        Me.LblFreq.Location = New System.Drawing.Point(297, 99)
        Me.LblFreq.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblFreq.Name = "LblFreq"
        Me.LblFreq.Size = New System.Drawing.Size(30, 13)
        Me.LblFreq.TabIndex = 101
        Me.LblFreq.Text = "Mhz"
        Me.ToolTip1.SetToolTip(Me.LblFreq, "Click here calculate new QRB")
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(160, 99)
        Me.Label32.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(35, 13)
        Me.Label32.TabIndex = 99
        Me.Label32.Text = "Freq."
        '
        'CmbSatmode
        '
        Me.CmbSatmode.BackColor = System.Drawing.Color.White
        Me.CmbSatmode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSatmode.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbSatmode.ForeColor = System.Drawing.Color.Black
        Me.CmbSatmode.FormattingEnabled = True
        Me.CmbSatmode.Location = New System.Drawing.Point(376, 255)
        Me.CmbSatmode.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbSatmode.Name = "CmbSatmode"
        Me.CmbSatmode.Size = New System.Drawing.Size(46, 19)
        Me.CmbSatmode.Sorted = True
        Me.CmbSatmode.TabIndex = 15
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(309, 258)
        Me.Label31.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(63, 13)
        Me.Label31.TabIndex = 98
        Me.Label31.Text = "SAT Mode"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(297, 126)
        Me.Label30.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(25, 13)
        Me.Label30.TabIndex = 97
        Me.Label30.Text = "Km"
        Me.ToolTip1.SetToolTip(Me.Label30, "Click here calculate new QRB")
        '
        'CmbSat
        '
        Me.CmbSat.BackColor = System.Drawing.Color.White
        Me.CmbSat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSat.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbSat.ForeColor = System.Drawing.Color.Black
        Me.CmbSat.FormattingEnabled = True
        Me.CmbSat.Location = New System.Drawing.Point(224, 255)
        Me.CmbSat.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbSat.Name = "CmbSat"
        Me.CmbSat.Size = New System.Drawing.Size(80, 19)
        Me.CmbSat.Sorted = True
        Me.CmbSat.TabIndex = 14
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(156, 258)
        Me.Label29.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(64, 13)
        Me.Label29.TabIndex = 95
        Me.Label29.Text = "SAT Name"
        '
        'LblLotw
        '
        Me.LblLotw.AutoSize = True
        Me.LblLotw.BackColor = System.Drawing.Color.Fuchsia
        Me.LblLotw.ForeColor = System.Drawing.Color.White
        Me.LblLotw.Location = New System.Drawing.Point(233, 50)
        Me.LblLotw.Name = "LblLotw"
        Me.LblLotw.Size = New System.Drawing.Size(86, 13)
        Me.LblLotw.TabIndex = 94
        Me.LblLotw.Text = "LoTw Member"
        Me.LblLotw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblLotw.Visible = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label28.Location = New System.Drawing.Point(165, 126)
        Me.Label28.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(30, 13)
        Me.Label28.TabIndex = 93
        Me.Label28.Text = "QRB"
        Me.ToolTip1.SetToolTip(Me.Label28, "Click here calculate new QRB")
        '
        'Textqrb
        '
        Me.Textqrb.BackColor = System.Drawing.Color.White
        Me.Textqrb.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Textqrb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textqrb.ForeColor = System.Drawing.Color.Black
        Me.Textqrb.Location = New System.Drawing.Point(201, 123)
        Me.Textqrb.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.Textqrb.MaxLength = 6
        Me.Textqrb.Name = "Textqrb"
        Me.Textqrb.Size = New System.Drawing.Size(92, 21)
        Me.Textqrb.TabIndex = 8
        Me.Textqrb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(2, 258)
        Me.Label27.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(37, 13)
        Me.Label27.TabIndex = 91
        Me.Label27.Text = "PROP"
        '
        'CmbProp
        '
        Me.CmbProp.BackColor = System.Drawing.Color.White
        Me.CmbProp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbProp.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbProp.ForeColor = System.Drawing.Color.Black
        Me.CmbProp.FormattingEnabled = True
        Me.CmbProp.ItemHeight = 11
        Me.CmbProp.Location = New System.Drawing.Point(56, 255)
        Me.CmbProp.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbProp.Name = "CmbProp"
        Me.CmbProp.Size = New System.Drawing.Size(82, 19)
        Me.CmbProp.Sorted = True
        Me.CmbProp.TabIndex = 90
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label24.Location = New System.Drawing.Point(525, 195)
        Me.Label24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(77, 13)
        Me.Label24.TabIndex = 89
        Me.Label24.Text = "Qsl Manager"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabEqsl)
        Me.TabControl1.Controls.Add(Me.TabLotw)
        Me.TabControl1.Controls.Add(Me.TabSwl)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(143, 163)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(298, 89)
        Me.TabControl1.TabIndex = 88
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
        Me.TabPage1.Size = New System.Drawing.Size(290, 63)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "QSL Bureau/Direct"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Btndateqslr
        '
        Me.Btndateqslr.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btndateqslr.Font = New System.Drawing.Font("Tahoma", 3.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btndateqslr.Location = New System.Drawing.Point(241, 33)
        Me.Btndateqslr.Name = "Btndateqslr"
        Me.Btndateqslr.Size = New System.Drawing.Size(29, 22)
        Me.Btndateqslr.TabIndex = 77
        Me.Btndateqslr.UseVisualStyleBackColor = False
        '
        'BtnDateQsls
        '
        Me.BtnDateQsls.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnDateQsls.Location = New System.Drawing.Point(241, 7)
        Me.BtnDateQsls.Name = "BtnDateQsls"
        Me.BtnDateQsls.Size = New System.Drawing.Size(29, 22)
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
        Me.TabEqsl.Controls.Add(Me.Label35)
        Me.TabEqsl.Controls.Add(Me.TextMsgEqsl)
        Me.TabEqsl.Controls.Add(Me.Label22)
        Me.TabEqsl.Controls.Add(Me.BtnEqsl)
        Me.TabEqsl.Controls.Add(Me.CmbEQslS)
        Me.TabEqsl.Controls.Add(Me.Label23)
        Me.TabEqsl.Controls.Add(Me.CmbEQslr)
        Me.TabEqsl.ForeColor = System.Drawing.Color.Black
        Me.TabEqsl.Location = New System.Drawing.Point(4, 22)
        Me.TabEqsl.Name = "TabEqsl"
        Me.TabEqsl.Padding = New System.Windows.Forms.Padding(3)
        Me.TabEqsl.Size = New System.Drawing.Size(290, 63)
        Me.TabEqsl.TabIndex = 1
        Me.TabEqsl.Text = "eQSL"
        Me.TabEqsl.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(5, 40)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(49, 13)
        Me.Label35.TabIndex = 79
        Me.Label35.Text = "Message"
        '
        'TextMsgEqsl
        '
        Me.TextMsgEqsl.Location = New System.Drawing.Point(57, 36)
        Me.TextMsgEqsl.Name = "TextMsgEqsl"
        Me.TextMsgEqsl.Size = New System.Drawing.Size(223, 21)
        Me.TextMsgEqsl.TabIndex = 78
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(5, 10)
        Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(41, 13)
        Me.Label22.TabIndex = 77
        Me.Label22.Text = "eQSLs"
        '
        'BtnEqsl
        '
        Me.BtnEqsl.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEqsl.Location = New System.Drawing.Point(195, 7)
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
        Me.CmbEQslS.Location = New System.Drawing.Point(51, 7)
        Me.CmbEQslS.Name = "CmbEQslS"
        Me.CmbEQslS.Size = New System.Drawing.Size(34, 19)
        Me.CmbEQslS.TabIndex = 18
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(99, 10)
        Me.Label23.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 13)
        Me.Label23.TabIndex = 76
        Me.Label23.Text = "eQSLr"
        '
        'CmbEQslr
        '
        Me.CmbEQslr.BackColor = System.Drawing.Color.White
        Me.CmbEQslr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEQslr.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbEQslr.FormattingEnabled = True
        Me.CmbEQslr.Items.AddRange(New Object() {"N", "Y"})
        Me.CmbEQslr.Location = New System.Drawing.Point(144, 8)
        Me.CmbEQslr.Name = "CmbEQslr"
        Me.CmbEQslr.Size = New System.Drawing.Size(34, 19)
        Me.CmbEQslr.TabIndex = 19
        '
        'TabLotw
        '
        Me.TabLotw.Controls.Add(Me.CmbLotwS)
        Me.TabLotw.Controls.Add(Me.CmbLotwR)
        Me.TabLotw.Controls.Add(Me.Label25)
        Me.TabLotw.Controls.Add(Me.Label26)
        Me.TabLotw.Location = New System.Drawing.Point(4, 22)
        Me.TabLotw.Name = "TabLotw"
        Me.TabLotw.Size = New System.Drawing.Size(290, 63)
        Me.TabLotw.TabIndex = 3
        Me.TabLotw.Text = "LoTW"
        Me.TabLotw.UseVisualStyleBackColor = True
        '
        'CmbLotwS
        '
        Me.CmbLotwS.BackColor = System.Drawing.Color.White
        Me.CmbLotwS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLotwS.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbLotwS.FormattingEnabled = True
        Me.CmbLotwS.Items.AddRange(New Object() {"N", "Y"})
        Me.CmbLotwS.Location = New System.Drawing.Point(91, 17)
        Me.CmbLotwS.Name = "CmbLotwS"
        Me.CmbLotwS.Size = New System.Drawing.Size(34, 19)
        Me.CmbLotwS.TabIndex = 85
        '
        'CmbLotwR
        '
        Me.CmbLotwR.BackColor = System.Drawing.Color.White
        Me.CmbLotwR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLotwR.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbLotwR.FormattingEnabled = True
        Me.CmbLotwR.Items.AddRange(New Object() {"N", "Y"})
        Me.CmbLotwR.Location = New System.Drawing.Point(217, 18)
        Me.CmbLotwR.Name = "CmbLotwR"
        Me.CmbLotwR.Size = New System.Drawing.Size(34, 19)
        Me.CmbLotwR.TabIndex = 84
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(20, 19)
        Me.Label25.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(68, 13)
        Me.Label25.TabIndex = 81
        Me.Label25.Text = "LoTW QSLs"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(145, 19)
        Me.Label26.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(67, 13)
        Me.Label26.TabIndex = 80
        Me.Label26.Text = "LoTW QSLr"
        '
        'TabSwl
        '
        Me.TabSwl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TabSwl.Controls.Add(Me.BtnSwl)
        Me.TabSwl.ForeColor = System.Drawing.Color.Black
        Me.TabSwl.Location = New System.Drawing.Point(4, 22)
        Me.TabSwl.Name = "TabSwl"
        Me.TabSwl.Size = New System.Drawing.Size(290, 63)
        Me.TabSwl.TabIndex = 2
        Me.TabSwl.Text = "QSL x Swl"
        Me.TabSwl.UseVisualStyleBackColor = True
        '
        'BtnSwl
        '
        Me.BtnSwl.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSwl.Location = New System.Drawing.Point(168, 11)
        Me.BtnSwl.Name = "BtnSwl"
        Me.BtnSwl.Size = New System.Drawing.Size(105, 20)
        Me.BtnSwl.TabIndex = 23
        Me.BtnSwl.Text = "QSL To SWL"
        Me.BtnSwl.UseVisualStyleBackColor = True
        '
        'BtnManagerNet
        '
        Me.BtnManagerNet.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnManagerNet.Location = New System.Drawing.Point(598, 242)
        Me.BtnManagerNet.Name = "BtnManagerNet"
        Me.BtnManagerNet.Size = New System.Drawing.Size(136, 20)
        Me.BtnManagerNet.TabIndex = 26
        Me.BtnManagerNet.Text = "QSL Mng OnLine (F11)"
        Me.BtnManagerNet.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(124, 44)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(37, 13)
        Me.Label21.TabIndex = 85
        Me.Label21.Text = "T_Off"
        '
        'TimePicker2
        '
        Me.TimePicker2.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker2.CustomFormat = "HH.mm"
        Me.TimePicker2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimePicker2.Location = New System.Drawing.Point(163, 40)
        Me.TimePicker2.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TimePicker2.Name = "TimePicker2"
        Me.TimePicker2.ShowUpDown = True
        Me.TimePicker2.Size = New System.Drawing.Size(57, 21)
        Me.TimePicker2.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.TimePicker2, "F7 stop time off")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Blue
        Me.Label19.Location = New System.Drawing.Point(3, 220)
        Me.Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 13)
        Me.Label19.TabIndex = 83
        Me.Label19.Text = "WWL"
        '
        'TextLOC
        '
        Me.TextLOC.BackColor = System.Drawing.Color.White
        Me.TextLOC.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextLOC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextLOC.ForeColor = System.Drawing.Color.Black
        Me.TextLOC.Location = New System.Drawing.Point(56, 217)
        Me.TextLOC.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextLOC.MaxLength = 6
        Me.TextLOC.Name = "TextLOC"
        Me.TextLOC.Size = New System.Drawing.Size(82, 21)
        Me.TextLOC.TabIndex = 12
        Me.TextLOC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label16.Location = New System.Drawing.Point(2, 286)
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
        Me.LblInfoSub.Location = New System.Drawing.Point(56, 286)
        Me.LblInfoSub.Name = "LblInfoSub"
        Me.LblInfoSub.Size = New System.Drawing.Size(539, 20)
        Me.LblInfoSub.TabIndex = 79
        Me.LblInfoSub.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.LblInfoSub, "Double Click to refresh")
        Me.LblInfoSub.UseMnemonic = False
        '
        'BtnSave
        '
        Me.BtnSave.BackColor = System.Drawing.Color.Lime
        Me.BtnSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnSave.Location = New System.Drawing.Point(608, 357)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(129, 65)
        Me.BtnSave.TabIndex = 21
        Me.BtnSave.Text = "Salva Qso (Ctrl+s)"
        Me.BtnSave.UseVisualStyleBackColor = False
        '
        'BtnManagerDB
        '
        Me.BtnManagerDB.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnManagerDB.Location = New System.Drawing.Point(598, 218)
        Me.BtnManagerDB.Name = "BtnManagerDB"
        Me.BtnManagerDB.Size = New System.Drawing.Size(136, 20)
        Me.BtnManagerDB.TabIndex = 25
        Me.BtnManagerDB.Text = "QSL Mng Local (F10)"
        Me.BtnManagerDB.UseVisualStyleBackColor = True
        '
        'BtnDate
        '
        Me.BtnDate.BackColor = System.Drawing.Color.Lime
        Me.BtnDate.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDate.Location = New System.Drawing.Point(193, 12)
        Me.BtnDate.Name = "BtnDate"
        Me.BtnDate.Size = New System.Drawing.Size(25, 19)
        Me.BtnDate.TabIndex = 1
        Me.BtnDate.Text = "A"
        Me.ToolTip1.SetToolTip(Me.BtnDate, "Auto Timer UTC")
        Me.BtnDate.UseVisualStyleBackColor = False
        '
        'TextComment
        '
        Me.TextComment.BackColor = System.Drawing.Color.White
        Me.TextComment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextComment.ForeColor = System.Drawing.Color.Black
        Me.TextComment.Location = New System.Drawing.Point(56, 356)
        Me.TextComment.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextComment.MaxLength = 255
        Me.TextComment.Name = "TextComment"
        Me.TextComment.Size = New System.Drawing.Size(469, 21)
        Me.TextComment.TabIndex = 19
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Location = New System.Drawing.Point(2, 359)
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
        Me.TextQth.ForeColor = System.Drawing.Color.Black
        Me.TextQth.Location = New System.Drawing.Point(56, 330)
        Me.TextQth.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextQth.MaxLength = 255
        Me.TextQth.Name = "TextQth"
        Me.TextQth.Size = New System.Drawing.Size(469, 21)
        Me.TextQth.TabIndex = 18
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(2, 333)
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
        Me.LblNomeOM.Location = New System.Drawing.Point(2, 309)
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
        Me.TextNameOM.ForeColor = System.Drawing.Color.Black
        Me.TextNameOM.Location = New System.Drawing.Point(56, 306)
        Me.TextNameOM.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextNameOM.MaxLength = 255
        Me.TextNameOM.Name = "TextNameOM"
        Me.TextNameOM.Size = New System.Drawing.Size(469, 21)
        Me.TextNameOM.TabIndex = 17
        '
        'TextManager
        '
        Me.TextManager.BackColor = System.Drawing.Color.White
        Me.TextManager.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextManager.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextManager.ForeColor = System.Drawing.Color.Black
        Me.TextManager.Location = New System.Drawing.Point(606, 192)
        Me.TextManager.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextManager.Name = "TextManager"
        Me.TextManager.Size = New System.Drawing.Size(83, 21)
        Me.TextManager.TabIndex = 20
        Me.TextManager.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CmbRsts
        '
        Me.CmbRsts.BackColor = System.Drawing.Color.White
        Me.CmbRsts.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbRsts.ForeColor = System.Drawing.Color.Black
        Me.CmbRsts.FormattingEnabled = True
        Me.CmbRsts.Items.AddRange(New Object() {"59", "599", "595"})
        Me.CmbRsts.Location = New System.Drawing.Point(56, 163)
        Me.CmbRsts.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbRsts.Name = "CmbRsts"
        Me.CmbRsts.Size = New System.Drawing.Size(82, 19)
        Me.CmbRsts.TabIndex = 10
        '
        'CmbRstr
        '
        Me.CmbRstr.BackColor = System.Drawing.Color.White
        Me.CmbRstr.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbRstr.ForeColor = System.Drawing.Color.Black
        Me.CmbRstr.FormattingEnabled = True
        Me.CmbRstr.Items.AddRange(New Object() {"59", "599", "595"})
        Me.CmbRstr.Location = New System.Drawing.Point(56, 190)
        Me.CmbRstr.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbRstr.Name = "CmbRstr"
        Me.CmbRstr.Size = New System.Drawing.Size(82, 19)
        Me.CmbRstr.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(2, 164)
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
        Me.Label6.Location = New System.Drawing.Point(2, 192)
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
        Me.Label5.Location = New System.Drawing.Point(2, 126)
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
        Me.Label4.Location = New System.Drawing.Point(2, 99)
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
        Me.CmbModo.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbModo.ForeColor = System.Drawing.Color.Black
        Me.CmbModo.FormattingEnabled = True
        Me.CmbModo.Location = New System.Drawing.Point(56, 125)
        Me.CmbModo.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbModo.Name = "CmbModo"
        Me.CmbModo.Size = New System.Drawing.Size(102, 19)
        Me.CmbModo.Sorted = True
        Me.CmbModo.TabIndex = 9
        '
        'CmbBanda
        '
        Me.CmbBanda.BackColor = System.Drawing.Color.White
        Me.CmbBanda.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBanda.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBanda.ForeColor = System.Drawing.Color.Black
        Me.CmbBanda.FormattingEnabled = True
        Me.CmbBanda.Location = New System.Drawing.Point(56, 98)
        Me.CmbBanda.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbBanda.Name = "CmbBanda"
        Me.CmbBanda.Size = New System.Drawing.Size(82, 19)
        Me.CmbBanda.TabIndex = 5
        '
        'TimePicker
        '
        Me.TimePicker.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker.CustomFormat = "HH.mm"
        Me.TimePicker.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimePicker.Location = New System.Drawing.Point(56, 40)
        Me.TimePicker.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TimePicker.Name = "TimePicker"
        Me.TimePicker.ShowUpDown = True
        Me.TimePicker.Size = New System.Drawing.Size(57, 21)
        Me.TimePicker.TabIndex = 2
        '
        'DatePicker
        '
        Me.DatePicker.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatePicker.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DatePicker.Location = New System.Drawing.Point(56, 12)
        Me.DatePicker.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DatePicker.Name = "DatePicker"
        Me.DatePicker.Size = New System.Drawing.Size(114, 21)
        Me.DatePicker.TabIndex = 0
        '
        'TextCall
        '
        Me.TextCall.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TextCall.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.TextCall.BackColor = System.Drawing.Color.White
        Me.TextCall.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextCall.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextCall.ForeColor = System.Drawing.Color.Black
        Me.TextCall.Location = New System.Drawing.Point(56, 69)
        Me.TextCall.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextCall.Name = "TextCall"
        Me.TextCall.Size = New System.Drawing.Size(149, 22)
        Me.TextCall.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(2, 44)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "T_On"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(2, 16)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Data"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(2, 71)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "CALL"
        '
        'TabIota
        '
        Me.TabIota.Controls.Add(Me.GroupBoxIota)
        Me.TabIota.Location = New System.Drawing.Point(4, 22)
        Me.TabIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TabIota.Name = "TabIota"
        Me.TabIota.Size = New System.Drawing.Size(744, 430)
        Me.TabIota.TabIndex = 2
        Me.TabIota.Text = "IOTA"
        Me.TabIota.UseVisualStyleBackColor = True
        '
        'GroupBoxIota
        '
        Me.GroupBoxIota.Controls.Add(Me.SplitContainer2)
        Me.GroupBoxIota.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBoxIota.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupBoxIota.Name = "GroupBoxIota"
        Me.GroupBoxIota.Padding = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupBoxIota.Size = New System.Drawing.Size(744, 430)
        Me.GroupBoxIota.TabIndex = 68
        Me.GroupBoxIota.TabStop = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(2, 18)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.CnfClubLog)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CmbIslands)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label38)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label34)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnIotaWeb)
        Me.SplitContainer2.Panel1.Controls.Add(Me.PictureBox1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label20)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnclearIota)
        Me.SplitContainer2.Panel1.Controls.Add(Me.LblIslandIota)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TxtIota)
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnInfoIota)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.DataGridIota)
        Me.SplitContainer2.Size = New System.Drawing.Size(740, 408)
        Me.SplitContainer2.SplitterDistance = 105
        Me.SplitContainer2.TabIndex = 77
        '
        'CnfClubLog
        '
        Me.CnfClubLog.AutoSize = True
        Me.CnfClubLog.Location = New System.Drawing.Point(579, 76)
        Me.CnfClubLog.Name = "CnfClubLog"
        Me.CnfClubLog.Size = New System.Drawing.Size(111, 17)
        Me.CnfClubLog.TabIndex = 81
        Me.CnfClubLog.Text = "Cnf via ClubLog"
        Me.CnfClubLog.UseVisualStyleBackColor = True
        '
        'CmbIslands
        '
        Me.CmbIslands.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbIslands.FormattingEnabled = True
        Me.CmbIslands.Location = New System.Drawing.Point(257, 71)
        Me.CmbIslands.Name = "CmbIslands"
        Me.CmbIslands.Size = New System.Drawing.Size(301, 21)
        Me.CmbIslands.TabIndex = 80
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(171, 74)
        Me.Label38.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(77, 13)
        Me.Label38.TabIndex = 79
        Me.Label38.Text = "Island Name"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Black
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Help
        Me.Label34.ForeColor = System.Drawing.Color.Yellow
        Me.Label34.Location = New System.Drawing.Point(56, 15)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(86, 20)
        Me.Label34.TabIndex = 78
        Me.Label34.Text = "IOTA Status?"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnIotaWeb
        '
        Me.BtnIotaWeb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnIotaWeb.Location = New System.Drawing.Point(548, 11)
        Me.BtnIotaWeb.Name = "BtnIotaWeb"
        Me.BtnIotaWeb.Size = New System.Drawing.Size(136, 22)
        Me.BtnIotaWeb.TabIndex = 77
        Me.BtnIotaWeb.Text = "Link to RSGB-IOTA"
        Me.BtnIotaWeb.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 4)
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
        Me.Label20.Location = New System.Drawing.Point(171, 46)
        Me.Label20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(85, 13)
        Me.Label20.TabIndex = 72
        Me.Label20.Text = "Islands Group"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnclearIota
        '
        Me.BtnclearIota.Image = CType(resources.GetObject("BtnclearIota.Image"), System.Drawing.Image)
        Me.BtnclearIota.Location = New System.Drawing.Point(443, 11)
        Me.BtnclearIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.BtnclearIota.Name = "BtnclearIota"
        Me.BtnclearIota.Size = New System.Drawing.Size(38, 24)
        Me.BtnclearIota.TabIndex = 74
        Me.ToolTip1.SetToolTip(Me.BtnclearIota, "Clear")
        Me.BtnclearIota.UseVisualStyleBackColor = True
        '
        'LblIslandIota
        '
        Me.LblIslandIota.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblIslandIota.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblIslandIota.Location = New System.Drawing.Point(257, 46)
        Me.LblIslandIota.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblIslandIota.Name = "LblIslandIota"
        Me.LblIslandIota.Size = New System.Drawing.Size(427, 19)
        Me.LblIslandIota.TabIndex = 71
        Me.LblIslandIota.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(213, 15)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 70
        Me.Label10.Text = "IOTA"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtIota
        '
        Me.TxtIota.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtIota.ForeColor = System.Drawing.Color.Navy
        Me.TxtIota.Location = New System.Drawing.Point(257, 13)
        Me.TxtIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TxtIota.MaxLength = 6
        Me.TxtIota.Name = "TxtIota"
        Me.TxtIota.Size = New System.Drawing.Size(77, 21)
        Me.TxtIota.TabIndex = 68
        Me.TxtIota.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnInfoIota
        '
        Me.BtnInfoIota.Image = CType(resources.GetObject("BtnInfoIota.Image"), System.Drawing.Image)
        Me.BtnInfoIota.Location = New System.Drawing.Point(401, 11)
        Me.BtnInfoIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.BtnInfoIota.Name = "BtnInfoIota"
        Me.BtnInfoIota.Size = New System.Drawing.Size(38, 24)
        Me.BtnInfoIota.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.BtnInfoIota, "Award Information")
        Me.BtnInfoIota.UseVisualStyleBackColor = True
        '
        'DataGridIota
        '
        Me.DataGridIota.AllowUserToAddRows = False
        Me.DataGridIota.AllowUserToDeleteRows = False
        Me.DataGridIota.AllowUserToResizeColumns = False
        Me.DataGridIota.AllowUserToResizeRows = False
        Me.DataGridIota.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridIota.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridIota.Location = New System.Drawing.Point(0, 0)
        Me.DataGridIota.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DataGridIota.MultiSelect = False
        Me.DataGridIota.Name = "DataGridIota"
        Me.DataGridIota.RowHeadersWidth = 51
        Me.DataGridIota.Size = New System.Drawing.Size(740, 299)
        Me.DataGridIota.TabIndex = 75
        '
        'TabAward
        '
        Me.TabAward.Location = New System.Drawing.Point(4, 22)
        Me.TabAward.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TabAward.Name = "TabAward"
        Me.TabAward.Size = New System.Drawing.Size(744, 430)
        Me.TabAward.TabIndex = 3
        Me.TabAward.Text = "Managed Awards"
        Me.TabAward.UseVisualStyleBackColor = True
        '
        'TabVintage
        '
        Me.TabVintage.Controls.Add(Me.SplitContainer1)
        Me.TabVintage.Location = New System.Drawing.Point(4, 22)
        Me.TabVintage.Name = "TabVintage"
        Me.TabVintage.Size = New System.Drawing.Size(744, 430)
        Me.TabVintage.TabIndex = 4
        Me.TabVintage.Text = "DXCC Vintage Countries"
        Me.TabVintage.UseVisualStyleBackColor = True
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridVintage)
        Me.SplitContainer1.Size = New System.Drawing.Size(744, 430)
        Me.SplitContainer1.SplitterDistance = 231
        Me.SplitContainer1.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.BackgroundImage = CType(resources.GetObject("SplitContainer3.Panel1.BackgroundImage"), System.Drawing.Image)
        Me.SplitContainer3.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.ListVintage)
        Me.SplitContainer3.Panel2.Controls.Add(Me.BtnInfoVintage)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label36)
        Me.SplitContainer3.Panel2.Controls.Add(Me.TextVintage)
        Me.SplitContainer3.Size = New System.Drawing.Size(231, 430)
        Me.SplitContainer3.SplitterDistance = 190
        Me.SplitContainer3.TabIndex = 0
        '
        'ListVintage
        '
        Me.ListVintage.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ListVintage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListVintage.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListVintage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListVintage.ForeColor = System.Drawing.Color.Black
        Me.ListVintage.FormattingEnabled = True
        Me.ListVintage.Location = New System.Drawing.Point(0, 143)
        Me.ListVintage.Name = "ListVintage"
        Me.ListVintage.Size = New System.Drawing.Size(231, 93)
        Me.ListVintage.TabIndex = 69
        '
        'BtnInfoVintage
        '
        Me.BtnInfoVintage.Cursor = System.Windows.Forms.Cursors.Help
        Me.BtnInfoVintage.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnInfoVintage.Image = CType(resources.GetObject("BtnInfoVintage.Image"), System.Drawing.Image)
        Me.BtnInfoVintage.Location = New System.Drawing.Point(184, 45)
        Me.BtnInfoVintage.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.BtnInfoVintage.Name = "BtnInfoVintage"
        Me.BtnInfoVintage.Size = New System.Drawing.Size(28, 22)
        Me.BtnInfoVintage.TabIndex = 68
        Me.ToolTip1.SetToolTip(Me.BtnInfoVintage, "Reference Information")
        Me.BtnInfoVintage.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(24, 49)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(155, 13)
        Me.Label36.TabIndex = 2
        Me.Label36.Text = "Vintage Country of 1937 >"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextVintage
        '
        Me.TextVintage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextVintage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextVintage.Location = New System.Drawing.Point(5, 12)
        Me.TextVintage.Name = "TextVintage"
        Me.TextVintage.Size = New System.Drawing.Size(223, 21)
        Me.TextVintage.TabIndex = 0
        Me.TextVintage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DataGridVintage
        '
        Me.DataGridVintage.AllowUserToAddRows = False
        Me.DataGridVintage.AllowUserToDeleteRows = False
        Me.DataGridVintage.AllowUserToResizeColumns = False
        Me.DataGridVintage.AllowUserToResizeRows = False
        Me.DataGridVintage.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.DataGridVintage.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridVintage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridVintage.GridColor = System.Drawing.Color.Blue
        Me.DataGridVintage.Location = New System.Drawing.Point(0, 0)
        Me.DataGridVintage.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DataGridVintage.Name = "DataGridVintage"
        Me.DataGridVintage.RowHeadersVisible = False
        Me.DataGridVintage.RowHeadersWidth = 51
        Me.DataGridVintage.Size = New System.Drawing.Size(509, 430)
        Me.DataGridVintage.TabIndex = 9
        '
        'TabMyAward
        '
        Me.TabMyAward.Location = New System.Drawing.Point(4, 22)
        Me.TabMyAward.Name = "TabMyAward"
        Me.TabMyAward.Size = New System.Drawing.Size(744, 430)
        Me.TabMyAward.TabIndex = 5
        Me.TabMyAward.Text = "Custom Awards"
        Me.TabMyAward.UseVisualStyleBackColor = True
        '
        'TimerUtc
        '
        Me.TimerUtc.Interval = 1000
        '
        'FormQSO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(752, 483)
        Me.Controls.Add(Me.TabLog)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.MaximizeBox = False
        Me.Name = "FormQSO"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Dati QSO"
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
        Me.TabDxcc.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictFlag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.POWER, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabEqsl.ResumeLayout(False)
        Me.TabEqsl.PerformLayout()
        Me.TabLotw.ResumeLayout(False)
        Me.TabLotw.PerformLayout()
        Me.TabSwl.ResumeLayout(False)
        Me.TabIota.ResumeLayout(False)
        Me.GroupBoxIota.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridIota, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabVintage.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.DataGridVintage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
