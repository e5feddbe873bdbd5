Partial Class FormCluster
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCluster))
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.BtnConnect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnDisconnect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnSendSpot = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Lblimg = New System.Windows.Forms.ToolStripLabel()
        Me.TextNewOne = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ListDIR = New System.Windows.Forms.ListView()
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabCluster = New System.Windows.Forms.TabControl()
        Me.TabMONITOR = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TextClusterRX = New System.Windows.Forms.RichTextBox()
        Me.FlowCmd = New System.Windows.Forms.FlowLayoutPanel()
        Me.TextClusterTX = New System.Windows.Forms.RichTextBox()
        Me.TabSpotdx = New System.Windows.Forms.TabPage()
        Me.Gridspot = New System.Windows.Forms.DataGridView()
        Me.TabBands = New System.Windows.Forms.TabPage()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.FlowBands = New System.Windows.Forms.FlowLayoutPanel()
        Me.GridBands = New System.Windows.Forms.DataGridView()
        Me.TabShSpot = New System.Windows.Forms.TabPage()
        Me.TextShSpot = New System.Windows.Forms.RichTextBox()
        Me.FlowCmd2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TabWWV = New System.Windows.Forms.TabPage()
        Me.SplitWWV = New System.Windows.Forms.SplitContainer()
        Me.ToolWWV = New System.Windows.Forms.ToolStrip()
        Me.ToolGREYLINE = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolProp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolLAST10WWV = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolLAST100WWV = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolLAST10WCY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolLAST100WCY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolSat = New System.Windows.Forms.ToolStripButton()
        Me.CmbSat = New System.Windows.Forms.ToolStripComboBox()
        Me.TextWWV = New System.Windows.Forms.RichTextBox()
        Me.TabMAIL = New System.Windows.Forms.TabPage()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolDIR = New System.Windows.Forms.ToolStrip()
        Me.ToolDIR100 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolDIR500 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolDIRBULL = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolDIRNEW = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolDIROWN = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolPrintVmsg = New System.Windows.Forms.ToolStripButton()
        Me.TabControLDIR = New System.Windows.Forms.TabControl()
        Me.TabDirList = New System.Windows.Forms.TabPage()
        Me.TabREADMSG = New System.Windows.Forms.TabPage()
        Me.TextREADMSG = New System.Windows.Forms.RichTextBox()
        Me.TabSenMsg = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.BtnSendmsg = New System.Windows.Forms.Button()
        Me.CheckMsgPrivate = New System.Windows.Forms.CheckBox()
        Me.TextMsgSend = New System.Windows.Forms.RichTextBox()
        Me.TextSubJectMsg = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextMsgFrom = New System.Windows.Forms.TextBox()
        Me.TextmsgTo = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TabTALK = New System.Windows.Forms.TabPage()
        Me.TabTalks = New System.Windows.Forms.TabControl()
        Me.TabChat = New System.Windows.Forms.TabPage()
        Me.SplitConTALK = New System.Windows.Forms.SplitContainer()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextPLC = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextCallTalk = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TextTalkmsg = New System.Windows.Forms.TextBox()
        Me.ListTalkRcv = New System.Windows.Forms.ListBox()
        Me.TabCallinfo = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextInfoCallSeek = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextCallSeek = New System.Windows.Forms.TextBox()
        Me.TabANN = New System.Windows.Forms.TabPage()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolANN = New System.Windows.Forms.ToolStrip()
        Me.ToolANN10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolANN100 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolANN500 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolANN1000 = New System.Windows.Forms.ToolStripButton()
        Me.TabAnnounce = New System.Windows.Forms.TabControl()
        Me.TabListAnn = New System.Windows.Forms.TabPage()
        Me.TexANN = New System.Windows.Forms.RichTextBox()
        Me.TabNewAnn = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.OptAnnToLocal = New System.Windows.Forms.RadioButton()
        Me.OptAnnToAll = New System.Windows.Forms.RadioButton()
        Me.BtnSendAnn = New System.Windows.Forms.Button()
        Me.TextNewAnn = New System.Windows.Forms.TextBox()
        Me.TabFilter = New System.Windows.Forms.TabPage()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabSalvaConfig = New System.Windows.Forms.TabPage()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.DgCmd = New System.Windows.Forms.DataGridView()
        Me.Colid = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Coldxnet = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColArcluster = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDxspider = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BtnUpdateCmd = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OptRadio = New System.Windows.Forms.RadioButton()
        Me.OptTelnet = New System.Windows.Forms.RadioButton()
        Me.BtnForeColor = New System.Windows.Forms.Button()
        Me.BtnBackColor = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.BtnEditNodeTelnet = New System.Windows.Forms.Button()
        Me.LinkTelnet = New System.Windows.Forms.LinkLabel()
        Me.BtnDeleteNodeTelnet = New System.Windows.Forms.Button()
        Me.BtnAddNodeTelnet = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CmbListNodiTelnet = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CmbHandshake = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtMonitor = New System.Windows.Forms.RichTextBox()
        Me.BtnSetRadio = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtListCmd = New System.Windows.Forms.RichTextBox()
        Me.BtnEditNodeRadio = New System.Windows.Forms.Button()
        Me.CmbTnc = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnDeleteNodeRadio = New System.Windows.Forms.Button()
        Me.BtnAddNodeRadio = New System.Windows.Forms.Button()
        Me.CmbListNodiRadio = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmbComSpeed = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmbComPort = New System.Windows.Forms.ComboBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GridSeekcomment = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GridSeekcalls = New System.Windows.Forms.DataGridView()
        Me.callsign = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckBandFilter = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckWacFilter = New System.Windows.Forms.CheckedListBox()
        Me.CheckModeFilter = New System.Windows.Forms.CheckedListBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CmbAutoClear = New System.Windows.Forms.ComboBox()
        Me.CheckWaz = New System.Windows.Forms.CheckBox()
        Me.CheckWpx = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CheckAutoConn = New System.Windows.Forms.CheckBox()
        Me.PreNumVal = New System.Windows.Forms.ComboBox()
        Me.PreambleEnable = New System.Windows.Forms.CheckBox()
        Me.CheckCopyNote = New System.Windows.Forms.CheckBox()
        Me.CheckScroll = New System.Windows.Forms.CheckBox()
        Me.CheckLogger = New System.Windows.Forms.CheckBox()
        Me.CheckLotwCol = New System.Windows.Forms.CheckBox()
        Me.CheckComment = New System.Windows.Forms.CheckBox()
        Me.CheckCallsign = New System.Windows.Forms.CheckBox()
        Me.CheckMarker = New System.Windows.Forms.CheckBox()
        Me.BtnMarkercolor = New System.Windows.Forms.Button()
        Me.CheckNotify = New System.Windows.Forms.CheckBox()
        Me.CheckSpeech = New System.Windows.Forms.CheckBox()
        Me.CheckDx = New System.Windows.Forms.CheckBox()
        Me.CheckSpotQso = New System.Windows.Forms.CheckBox()
        Me.CheckBeep = New System.Windows.Forms.CheckBox()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.LblTime = New System.Windows.Forms.Label()
        Me.LabelSpot = New System.Windows.Forms.Label()
        Me.LblbearingShort = New System.Windows.Forms.Label()
        Me.LblCountry = New System.Windows.Forms.Label()
        Me.LblNote = New System.Windows.Forms.Label()
        Me.LblFREQ = New System.Windows.Forms.Label()
        Me.LblUTC = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Lbltalknew = New System.Windows.Forms.Label()
        Me.GroupStanding = New System.Windows.Forms.GroupBox()
        Me.LblOther = New System.Windows.Forms.Label()
        Me.LBLdIGI = New System.Windows.Forms.Label()
        Me.LBLrTTY = New System.Windows.Forms.Label()
        Me.LblCw = New System.Windows.Forms.Label()
        Me.LblPhone = New System.Windows.Forms.Label()
        Me.TimerRadio = New System.Windows.Forms.Timer(Me.components)
        Me.TimerTalk = New System.Windows.Forms.Timer(Me.components)
        Me.MenuMessage = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuReadMsg = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuDeleteMsg = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerWatch = New System.Windows.Forms.Timer(Me.components)
        Me.TimerClock = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPreamble = New System.Windows.Forms.Timer(Me.components)
        Me.TimerEndSpots = New System.Windows.Forms.Timer(Me.components)
        Me.ColFrq = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCall = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColUTC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDxde = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCountry = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBshort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBlong = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColnewOne = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Collotw = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colband = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colfrq2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colcall2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colnote2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colutc2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.coldxde2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colcountry2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colbshort2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colblong2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colnewone2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.collotw2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Colband2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabCluster.SuspendLayout()
        Me.TabMONITOR.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabSpotdx.SuspendLayout()
        CType(Me.Gridspot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabBands.SuspendLayout()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.GridBands, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabShSpot.SuspendLayout()
        Me.TabWWV.SuspendLayout()
        Me.SplitWWV.Panel1.SuspendLayout()
        Me.SplitWWV.Panel2.SuspendLayout()
        Me.SplitWWV.SuspendLayout()
        Me.ToolWWV.SuspendLayout()
        Me.TabMAIL.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolDIR.SuspendLayout()
        Me.TabControLDIR.SuspendLayout()
        Me.TabDirList.SuspendLayout()
        Me.TabREADMSG.SuspendLayout()
        Me.TabSenMsg.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabTALK.SuspendLayout()
        Me.TabTalks.SuspendLayout()
        Me.TabChat.SuspendLayout()
        Me.SplitConTALK.Panel1.SuspendLayout()
        Me.SplitConTALK.Panel2.SuspendLayout()
        Me.SplitConTALK.SuspendLayout()
        Me.TabCallinfo.SuspendLayout()
        Me.TabANN.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        Me.ToolANN.SuspendLayout()
        Me.TabAnnounce.SuspendLayout()
        Me.TabListAnn.SuspendLayout()
        Me.TabNewAnn.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabFilter.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabSalvaConfig.SuspendLayout()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.DgCmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.GridSeekcomment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridSeekcalls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupStanding.SuspendLayout()
        Me.MenuMessage.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnConnect, Me.ToolStripSeparator1, Me.BtnDisconnect, Me.ToolStripSeparator2, Me.BtnClear, Me.ToolStripSeparator3, Me.BtnSendSpot, Me.ToolStripSeparator5, Me.Lblimg, Me.TextNewOne})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(939, 25)
        Me.ToolStrip2.TabIndex = 12
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'BtnConnect
        '
        Me.BtnConnect.AutoSize = False
        Me.BtnConnect.BackColor = System.Drawing.SystemColors.Control
        Me.BtnConnect.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnConnect.ForeColor = System.Drawing.Color.Black
        Me.BtnConnect.Image = CType(resources.GetObject("BtnConnect.Image"), System.Drawing.Image)
        Me.BtnConnect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnConnect.Name = "BtnConnect"
        Me.BtnConnect.Size = New System.Drawing.Size(130, 22)
        Me.BtnConnect.Text = "Conn."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BtnDisconnect
        '
        Me.BtnDisconnect.BackColor = System.Drawing.SystemColors.Control
        Me.BtnDisconnect.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDisconnect.ForeColor = System.Drawing.Color.Black
        Me.BtnDisconnect.Image = CType(resources.GetObject("BtnDisconnect.Image"), System.Drawing.Image)
        Me.BtnDisconnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnDisconnect.Name = "BtnDisconnect"
        Me.BtnDisconnect.Size = New System.Drawing.Size(74, 22)
        Me.BtnDisconnect.Text = "Disconn."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BtnClear
        '
        Me.BtnClear.BackColor = System.Drawing.SystemColors.Control
        Me.BtnClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClear.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnClear.Image = CType(resources.GetObject("BtnClear.Image"), System.Drawing.Image)
        Me.BtnClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnClear.Name = "BtnClear"
        Me.BtnClear.Size = New System.Drawing.Size(62, 22)
        Me.BtnClear.Text = "Pulisci"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'BtnSendSpot
        '
        Me.BtnSendSpot.BackColor = System.Drawing.SystemColors.Control
        Me.BtnSendSpot.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSendSpot.ForeColor = System.Drawing.Color.Black
        Me.BtnSendSpot.Image = CType(resources.GetObject("BtnSendSpot.Image"), System.Drawing.Image)
        Me.BtnSendSpot.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnSendSpot.Name = "BtnSendSpot"
        Me.BtnSendSpot.Size = New System.Drawing.Size(100, 22)
        Me.BtnSendSpot.Text = "Invio SpotDx"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'Lblimg
        '
        Me.Lblimg.BackColor = System.Drawing.Color.White
        Me.Lblimg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblimg.ForeColor = System.Drawing.Color.Black
        Me.Lblimg.Image = CType(resources.GetObject("Lblimg.Image"), System.Drawing.Image)
        Me.Lblimg.Name = "Lblimg"
        Me.Lblimg.Size = New System.Drawing.Size(16, 22)
        '
        'TextNewOne
        '
        Me.TextNewOne.BackColor = System.Drawing.Color.Lime
        Me.TextNewOne.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextNewOne.ForeColor = System.Drawing.Color.White
        Me.TextNewOne.Name = "TextNewOne"
        Me.TextNewOne.ReadOnly = True
        Me.TextNewOne.Size = New System.Drawing.Size(100, 25)
        Me.TextNewOne.Visible = False
        '
        'ListDir
        '
        Me.ListDIR.BackColor = System.Drawing.Color.White
        Me.ListDIR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListDIR.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListDIR.ForeColor = System.Drawing.Color.Black
        Me.ListDIR.FullRowSelect = True
        Me.ListDIR.LabelWrap = False
        Me.ListDIR.Location = New System.Drawing.Point(3, 3)
        Me.ListDIR.MultiSelect = False
        Me.ListDIR.Name = "ListDIR"
        Me.ListDIR.Size = New System.Drawing.Size(540, 228)
        Me.ListDIR.TabIndex = 0
        Me.ListDIR.UseCompatibleStateImageBehavior = False
        '
        'NotifyIcon
        '
        Me.NotifyIcon.Icon = CType(resources.GetObject("NotifyIcon.Icon"), System.Drawing.Icon)
        Me.NotifyIcon.Text = "BBLogger"
        Me.NotifyIcon.Visible = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabCluster)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Size = New System.Drawing.Size(939, 287)
        Me.SplitContainer1.SplitterDistance = 662
        Me.SplitContainer1.TabIndex = 14
        '
        'TabCluster
        '
        Me.TabCluster.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabCluster.Controls.Add(Me.TabMONITOR)
        Me.TabCluster.Controls.Add(Me.TabSpotdx)
        Me.TabCluster.Controls.Add(Me.TabBands)
        Me.TabCluster.Controls.Add(Me.TabShSpot)
        Me.TabCluster.Controls.Add(Me.TabWWV)
        Me.TabCluster.Controls.Add(Me.TabMAIL)
        Me.TabCluster.Controls.Add(Me.TabTALK)
        Me.TabCluster.Controls.Add(Me.TabANN)
        Me.TabCluster.Controls.Add(Me.TabFilter)
        Me.TabCluster.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCluster.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabCluster.Location = New System.Drawing.Point(0, 0)
        Me.TabCluster.Name = "TabCluster"
        Me.TabCluster.SelectedIndex = 0
        Me.TabCluster.Size = New System.Drawing.Size(662, 287)
        Me.TabCluster.TabIndex = 8
        '
        'TabMONITOR
        '
        Me.TabMONITOR.BackColor = System.Drawing.Color.Transparent
        Me.TabMONITOR.Controls.Add(Me.SplitContainer2)
        Me.TabMONITOR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabMONITOR.ForeColor = System.Drawing.Color.Black
        Me.TabMONITOR.ImageKey = "AP_LINK.ICO"
        Me.TabMONITOR.Location = New System.Drawing.Point(4, 4)
        Me.TabMONITOR.Name = "TabMONITOR"
        Me.TabMONITOR.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMONITOR.Size = New System.Drawing.Size(654, 260)
        Me.TabMONITOR.TabIndex = 1
        Me.TabMONITOR.Text = "CLUSTER MONITOR"
        Me.TabMONITOR.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.ForeColor = System.Drawing.Color.Navy
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextClusterRX)
        Me.SplitContainer2.Panel1.Controls.Add(Me.FlowCmd)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TextClusterTX)
        Me.SplitContainer2.Size = New System.Drawing.Size(648, 254)
        Me.SplitContainer2.SplitterDistance = 220
        Me.SplitContainer2.TabIndex = 0
        '
        'TextClusterRX
        '
        Me.TextClusterRX.BackColor = System.Drawing.Color.White
        Me.TextClusterRX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextClusterRX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextClusterRX.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextClusterRX.ForeColor = System.Drawing.Color.Black
        Me.TextClusterRX.Location = New System.Drawing.Point(0, 0)
        Me.TextClusterRX.Name = "TextClusterRX"
        Me.TextClusterRX.ReadOnly = True
        Me.TextClusterRX.Size = New System.Drawing.Size(532, 220)
        Me.TextClusterRX.TabIndex = 3
        Me.TextClusterRX.Text = ""
        '
        'FlowCmd
        '
        Me.FlowCmd.AutoScroll = True
        Me.FlowCmd.BackColor = System.Drawing.Color.Navy
        Me.FlowCmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlowCmd.Dock = System.Windows.Forms.DockStyle.Right
        Me.FlowCmd.Location = New System.Drawing.Point(532, 0)
        Me.FlowCmd.Name = "FlowCmd"
        Me.FlowCmd.Size = New System.Drawing.Size(116, 220)
        Me.FlowCmd.TabIndex = 2
        '
        'TextClusterTX
        '
        Me.TextClusterTX.BackColor = System.Drawing.Color.White
        Me.TextClusterTX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextClusterTX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextClusterTX.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextClusterTX.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TextClusterTX.Location = New System.Drawing.Point(0, 0)
        Me.TextClusterTX.Multiline = False
        Me.TextClusterTX.Name = "TextClusterTX"
        Me.TextClusterTX.Size = New System.Drawing.Size(648, 30)
        Me.TextClusterTX.TabIndex = 3
        Me.TextClusterTX.Text = ""
        '
        'TabSpotdx
        '
        Me.TabSpotdx.Controls.Add(Me.Gridspot)
        Me.TabSpotdx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabSpotdx.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabSpotdx.ImageKey = "ARRAY#2.ICO"
        Me.TabSpotdx.Location = New System.Drawing.Point(4, 4)
        Me.TabSpotdx.Name = "TabSpotdx"
        Me.TabSpotdx.Size = New System.Drawing.Size(654, 260)
        Me.TabSpotdx.TabIndex = 2
        Me.TabSpotdx.Text = "FILTERED SPOTS"
        Me.TabSpotdx.UseVisualStyleBackColor = True
        '
        'Gridspot
        '
        Me.Gridspot.AllowUserToAddRows = False
        Me.Gridspot.AllowUserToDeleteRows = False
        Me.Gridspot.AllowUserToResizeRows = False
        DataGridViewCellStyle16.ForeColor = System.Drawing.Color.Navy
        Me.Gridspot.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle16
        Me.Gridspot.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Gridspot.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.Gridspot.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Gridspot.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColFrq, Me.ColCall, Me.ColNote, Me.ColUTC, Me.ColDxde, Me.ColCountry, Me.ColBshort, Me.ColBlong, Me.ColnewOne, Me.Collotw, Me.Colband})
        Me.Gridspot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Gridspot.GridColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Gridspot.Location = New System.Drawing.Point(0, 0)
        Me.Gridspot.MultiSelect = False
        Me.Gridspot.Name = "Gridspot"
        Me.Gridspot.ReadOnly = True
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Gridspot.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.Gridspot.RowHeadersVisible = False
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.Black
        Me.Gridspot.RowsDefaultCellStyle = DataGridViewCellStyle19
        Me.Gridspot.Size = New System.Drawing.Size(654, 260)
        Me.Gridspot.TabIndex = 4
        '
        'TabBands
        '
        Me.TabBands.Controls.Add(Me.SplitContainer6)
        Me.TabBands.Location = New System.Drawing.Point(4, 4)
        Me.TabBands.Name = "TabBands"
        Me.TabBands.Size = New System.Drawing.Size(654, 260)
        Me.TabBands.TabIndex = 9
        Me.TabBands.Text = "BANDS"
        Me.TabBands.UseVisualStyleBackColor = True
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer6.IsSplitterFixed = True
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.FlowBands)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.GridBands)
        Me.SplitContainer6.Size = New System.Drawing.Size(654, 260)
        Me.SplitContainer6.SplitterDistance = 88
        Me.SplitContainer6.TabIndex = 0
        '
        'FlowBands
        '
        Me.FlowBands.AutoScroll = True
        Me.FlowBands.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowBands.Location = New System.Drawing.Point(0, 0)
        Me.FlowBands.Name = "FlowBands"
        Me.FlowBands.Size = New System.Drawing.Size(88, 260)
        Me.FlowBands.TabIndex = 0
        '
        'GridBands
        '
        Me.GridBands.AllowUserToAddRows = False
        Me.GridBands.AllowUserToDeleteRows = False
        Me.GridBands.AllowUserToResizeRows = False
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.Navy
        Me.GridBands.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle20
        Me.GridBands.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridBands.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle21
        Me.GridBands.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridBands.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colfrq2, Me.colcall2, Me.colnote2, Me.colutc2, Me.coldxde2, Me.colcountry2, Me.colbshort2, Me.colblong2, Me.colnewone2, Me.collotw2, Me.Colband2})
        Me.GridBands.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridBands.GridColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GridBands.Location = New System.Drawing.Point(0, 0)
        Me.GridBands.MultiSelect = False
        Me.GridBands.Name = "GridBands"
        Me.GridBands.ReadOnly = True
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridBands.RowHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.GridBands.RowHeadersVisible = False
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.Color.Black
        Me.GridBands.RowsDefaultCellStyle = DataGridViewCellStyle23
        Me.GridBands.Size = New System.Drawing.Size(562, 260)
        Me.GridBands.TabIndex = 5
        '
        'TabShSpot
        '
        Me.TabShSpot.Controls.Add(Me.TextShSpot)
        Me.TabShSpot.Controls.Add(Me.FlowCmd2)
        Me.TabShSpot.Location = New System.Drawing.Point(4, 4)
        Me.TabShSpot.Name = "TabShSpot"
        Me.TabShSpot.Size = New System.Drawing.Size(654, 260)
        Me.TabShSpot.TabIndex = 8
        Me.TabShSpot.Text = "MON RQ."
        Me.TabShSpot.UseVisualStyleBackColor = True
        '
        'TextShSpot
        '
        Me.TextShSpot.BackColor = System.Drawing.Color.White
        Me.TextShSpot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextShSpot.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextShSpot.ForeColor = System.Drawing.Color.Black
        Me.TextShSpot.Location = New System.Drawing.Point(0, 0)
        Me.TextShSpot.Name = "TextShSpot"
        Me.TextShSpot.ReadOnly = True
        Me.TextShSpot.Size = New System.Drawing.Size(538, 260)
        Me.TextShSpot.TabIndex = 5
        Me.TextShSpot.Text = ""
        '
        'FlowCmd2
        '
        Me.FlowCmd2.AutoScroll = True
        Me.FlowCmd2.BackColor = System.Drawing.Color.Navy
        Me.FlowCmd2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlowCmd2.Dock = System.Windows.Forms.DockStyle.Right
        Me.FlowCmd2.Location = New System.Drawing.Point(538, 0)
        Me.FlowCmd2.Name = "FlowCmd2"
        Me.FlowCmd2.Size = New System.Drawing.Size(116, 260)
        Me.FlowCmd2.TabIndex = 4
        '
        'TabWWV
        '
        Me.TabWWV.Controls.Add(Me.SplitWWV)
        Me.TabWWV.Location = New System.Drawing.Point(4, 4)
        Me.TabWWV.Name = "TabWWV"
        Me.TabWWV.Size = New System.Drawing.Size(654, 260)
        Me.TabWWV.TabIndex = 6
        Me.TabWWV.Text = "WWV/WCY"
        Me.TabWWV.UseVisualStyleBackColor = True
        '
        'SplitWWV
        '
        Me.SplitWWV.BackColor = System.Drawing.Color.Navy
        Me.SplitWWV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitWWV.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitWWV.IsSplitterFixed = True
        Me.SplitWWV.Location = New System.Drawing.Point(0, 0)
        Me.SplitWWV.Name = "SplitWWV"
        '
        'SplitWWV.Panel1
        '
        Me.SplitWWV.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitWWV.Panel1.Controls.Add(Me.ToolWWV)
        '
        'SplitWWV.Panel2
        '
        Me.SplitWWV.Panel2.Controls.Add(Me.TextWWV)
        Me.SplitWWV.Size = New System.Drawing.Size(654, 260)
        Me.SplitWWV.SplitterDistance = 96
        Me.SplitWWV.TabIndex = 0
        '
        'ToolWWV
        '
        Me.ToolWWV.BackColor = System.Drawing.Color.White
        Me.ToolWWV.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolWWV.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolWWV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolGREYLINE, Me.ToolStripSeparator7, Me.ToolProp, Me.ToolStripSeparator10, Me.ToolLAST10WWV, Me.ToolStripSeparator8, Me.ToolLAST100WWV, Me.ToolStripSeparator9, Me.ToolLAST10WCY, Me.ToolStripSeparator20, Me.ToolLAST100WCY, Me.ToolStripSeparator21, Me.ToolSat, Me.CmbSat})
        Me.ToolWWV.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolWWV.Location = New System.Drawing.Point(0, 0)
        Me.ToolWWV.Name = "ToolWWV"
        Me.ToolWWV.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolWWV.Size = New System.Drawing.Size(96, 199)
        Me.ToolWWV.Stretch = True
        Me.ToolWWV.TabIndex = 0
        Me.ToolWWV.Text = "ToolStrip1"
        Me.ToolWWV.Visible = False
        '
        'ToolGREYLINE
        '
        Me.ToolGREYLINE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolGREYLINE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolGREYLINE.Image = CType(resources.GetObject("ToolGREYLINE.Image"), System.Drawing.Image)
        Me.ToolGREYLINE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolGREYLINE.Name = "ToolGREYLINE"
        Me.ToolGREYLINE.Size = New System.Drawing.Size(94, 17)
        Me.ToolGREYLINE.Text = "GREYLINE"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(94, 6)
        '
        'ToolProp
        '
        Me.ToolProp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolProp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolProp.Image = CType(resources.GetObject("ToolProp.Image"), System.Drawing.Image)
        Me.ToolProp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolProp.Name = "ToolProp"
        Me.ToolProp.Size = New System.Drawing.Size(94, 17)
        Me.ToolProp.Text = "PROPAGATION"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(94, 6)
        '
        'ToolLAST10WWV
        '
        Me.ToolLAST10WWV.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolLAST10WWV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolLAST10WWV.Image = CType(resources.GetObject("ToolLAST10WWV.Image"), System.Drawing.Image)
        Me.ToolLAST10WWV.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolLAST10WWV.Name = "ToolLAST10WWV"
        Me.ToolLAST10WWV.Size = New System.Drawing.Size(94, 17)
        Me.ToolLAST10WWV.Text = "WWV/10"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(94, 6)
        '
        'ToolLAST100WWV
        '
        Me.ToolLAST100WWV.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolLAST100WWV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolLAST100WWV.Image = CType(resources.GetObject("ToolLAST100WWV.Image"), System.Drawing.Image)
        Me.ToolLAST100WWV.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolLAST100WWV.Name = "ToolLAST100WWV"
        Me.ToolLAST100WWV.Size = New System.Drawing.Size(94, 17)
        Me.ToolLAST100WWV.Text = "WWV/100"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(94, 6)
        '
        'ToolLAST10WCY
        '
        Me.ToolLAST10WCY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolLAST10WCY.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolLAST10WCY.Image = CType(resources.GetObject("ToolLAST10WCY.Image"), System.Drawing.Image)
        Me.ToolLAST10WCY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolLAST10WCY.Name = "ToolLAST10WCY"
        Me.ToolLAST10WCY.Size = New System.Drawing.Size(94, 17)
        Me.ToolLAST10WCY.Text = "WCY/10"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(94, 6)
        '
        'ToolLAST100WCY
        '
        Me.ToolLAST100WCY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolLAST100WCY.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolLAST100WCY.Image = CType(resources.GetObject("ToolLAST100WCY.Image"), System.Drawing.Image)
        Me.ToolLAST100WCY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolLAST100WCY.Name = "ToolLAST100WCY"
        Me.ToolLAST100WCY.Size = New System.Drawing.Size(94, 17)
        Me.ToolLAST100WCY.Text = "WCY/100"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(94, 6)
        '
        'ToolSat
        '
        Me.ToolSat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolSat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolSat.Image = CType(resources.GetObject("ToolSat.Image"), System.Drawing.Image)
        Me.ToolSat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolSat.Name = "ToolSat"
        Me.ToolSat.Size = New System.Drawing.Size(94, 17)
        Me.ToolSat.Text = "SATELLITE"
        '
        'CmbSat
        '
        Me.CmbSat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSat.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbSat.Name = "CmbSat"
        Me.CmbSat.Size = New System.Drawing.Size(92, 21)
        '
        'TextWWV
        '
        Me.TextWWV.BackColor = System.Drawing.Color.White
        Me.TextWWV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextWWV.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextWWV.ForeColor = System.Drawing.Color.Black
        Me.TextWWV.Location = New System.Drawing.Point(0, 0)
        Me.TextWWV.Name = "TextWWV"
        Me.TextWWV.ReadOnly = True
        Me.TextWWV.Size = New System.Drawing.Size(554, 260)
        Me.TextWWV.TabIndex = 1
        Me.TextWWV.Text = ""
        Me.TextWWV.WordWrap = False
        '
        'TabMAIL
        '
        Me.TabMAIL.Controls.Add(Me.SplitContainer4)
        Me.TabMAIL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabMAIL.ImageKey = "BACK.ICO"
        Me.TabMAIL.Location = New System.Drawing.Point(4, 4)
        Me.TabMAIL.Name = "TabMAIL"
        Me.TabMAIL.Size = New System.Drawing.Size(654, 260)
        Me.TabMAIL.TabIndex = 3
        Me.TabMAIL.Text = "MESSAGE"
        Me.TabMAIL.UseVisualStyleBackColor = True
        '
        'SplitContainer4
        '
        Me.SplitContainer4.BackColor = System.Drawing.Color.Navy
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.ToolStripContainer1)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.TabControLDIR)
        Me.SplitContainer4.Size = New System.Drawing.Size(654, 260)
        Me.SplitContainer4.SplitterDistance = 96
        Me.SplitContainer4.TabIndex = 1
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.BackColor = System.Drawing.Color.White
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ToolDIR)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(96, 235)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(96, 260)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolDIR
        '
        Me.ToolDIR.BackColor = System.Drawing.Color.Transparent
        Me.ToolDIR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolDIR.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolDIR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolDIR100, Me.ToolStripSeparator6, Me.ToolDIR500, Me.ToolStripSeparator11, Me.ToolDIRBULL, Me.ToolStripSeparator12, Me.ToolDIRNEW, Me.ToolStripSeparator13, Me.ToolDIROWN, Me.ToolStripSeparator14, Me.ToolPrintVmsg})
        Me.ToolDIR.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolDIR.Location = New System.Drawing.Point(0, 0)
        Me.ToolDIR.Name = "ToolDIR"
        Me.ToolDIR.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolDIR.Size = New System.Drawing.Size(96, 152)
        Me.ToolDIR.Stretch = True
        Me.ToolDIR.TabIndex = 1
        Me.ToolDIR.Text = "ToolStrip1"
        '
        'ToolDIR100
        '
        Me.ToolDIR100.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolDIR100.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolDIR100.Image = CType(resources.GetObject("ToolDIR100.Image"), System.Drawing.Image)
        Me.ToolDIR100.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDIR100.Name = "ToolDIR100"
        Me.ToolDIR100.Size = New System.Drawing.Size(94, 17)
        Me.ToolDIR100.Text = "DIR"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(94, 6)
        '
        'ToolDIR500
        '
        Me.ToolDIR500.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolDIR500.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolDIR500.Image = CType(resources.GetObject("ToolDIR500.Image"), System.Drawing.Image)
        Me.ToolDIR500.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDIR500.Name = "ToolDIR500"
        Me.ToolDIR500.Size = New System.Drawing.Size(94, 17)
        Me.ToolDIR500.Text = "DIR/100"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(94, 6)
        '
        'ToolDIRBULL
        '
        Me.ToolDIRBULL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolDIRBULL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolDIRBULL.Image = CType(resources.GetObject("ToolDIRBULL.Image"), System.Drawing.Image)
        Me.ToolDIRBULL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDIRBULL.Name = "ToolDIRBULL"
        Me.ToolDIRBULL.Size = New System.Drawing.Size(94, 17)
        Me.ToolDIRBULL.Text = "DIR/BULL"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(94, 6)
        '
        'ToolDIRNEW
        '
        Me.ToolDIRNEW.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolDIRNEW.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolDIRNEW.Image = CType(resources.GetObject("ToolDIRNEW.Image"), System.Drawing.Image)
        Me.ToolDIRNEW.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDIRNEW.Name = "ToolDIRNEW"
        Me.ToolDIRNEW.Size = New System.Drawing.Size(94, 17)
        Me.ToolDIRNEW.Text = "DIR/NEW"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(94, 6)
        '
        'ToolDIROWN
        '
        Me.ToolDIROWN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolDIROWN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolDIROWN.Image = CType(resources.GetObject("ToolDIROWN.Image"), System.Drawing.Image)
        Me.ToolDIROWN.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolDIROWN.Name = "ToolDIROWN"
        Me.ToolDIROWN.Size = New System.Drawing.Size(94, 17)
        Me.ToolDIROWN.Text = "DIR/OWN"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(94, 6)
        '
        'ToolPrintVmsg
        '
        Me.ToolPrintVmsg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolPrintVmsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolPrintVmsg.Image = CType(resources.GetObject("ToolPrintVmsg.Image"), System.Drawing.Image)
        Me.ToolPrintVmsg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolPrintVmsg.Name = "ToolPrintVmsg"
        Me.ToolPrintVmsg.Size = New System.Drawing.Size(94, 17)
        Me.ToolPrintVmsg.Text = "PrintView Msg"
        '
        'TabControLDIR
        '
        Me.TabControLDIR.Controls.Add(Me.TabDirList)
        Me.TabControLDIR.Controls.Add(Me.TabREADMSG)
        Me.TabControLDIR.Controls.Add(Me.TabSenMsg)
        Me.TabControLDIR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControLDIR.Location = New System.Drawing.Point(0, 0)
        Me.TabControLDIR.Name = "TabControLDIR"
        Me.TabControLDIR.SelectedIndex = 0
        Me.TabControLDIR.Size = New System.Drawing.Size(554, 260)
        Me.TabControLDIR.TabIndex = 1
        '
        'TabDirList
        '
        Me.TabDirList.Controls.Add(Me.ListDIR)
        Me.TabDirList.Location = New System.Drawing.Point(4, 22)
        Me.TabDirList.Name = "TabDirList"
        Me.TabDirList.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDirList.Size = New System.Drawing.Size(546, 234)
        Me.TabDirList.TabIndex = 0
        Me.TabDirList.Text = "DIR LIST"
        Me.TabDirList.UseVisualStyleBackColor = True
        '
        'TabREADMSG
        '
        Me.TabREADMSG.Controls.Add(Me.TextREADMSG)
        Me.TabREADMSG.Location = New System.Drawing.Point(4, 22)
        Me.TabREADMSG.Name = "TabREADMSG"
        Me.TabREADMSG.Size = New System.Drawing.Size(546, 234)
        Me.TabREADMSG.TabIndex = 2
        Me.TabREADMSG.Text = "MESSAGE"
        Me.TabREADMSG.UseVisualStyleBackColor = True
        '
        'TextREADMSG
        '
        Me.TextREADMSG.BackColor = System.Drawing.Color.White
        Me.TextREADMSG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextREADMSG.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextREADMSG.ForeColor = System.Drawing.Color.Black
        Me.TextREADMSG.Location = New System.Drawing.Point(0, 0)
        Me.TextREADMSG.Name = "TextREADMSG"
        Me.TextREADMSG.ReadOnly = True
        Me.TextREADMSG.Size = New System.Drawing.Size(546, 234)
        Me.TextREADMSG.TabIndex = 1
        Me.TextREADMSG.Text = ""
        '
        'TabSenMsg
        '
        Me.TabSenMsg.Controls.Add(Me.GroupBox4)
        Me.TabSenMsg.Location = New System.Drawing.Point(4, 22)
        Me.TabSenMsg.Name = "TabSenMsg"
        Me.TabSenMsg.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSenMsg.Size = New System.Drawing.Size(546, 234)
        Me.TabSenMsg.TabIndex = 1
        Me.TabSenMsg.Text = "SEND MESSAGE"
        Me.TabSenMsg.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.BtnSendmsg)
        Me.GroupBox4.Controls.Add(Me.CheckMsgPrivate)
        Me.GroupBox4.Controls.Add(Me.TextMsgSend)
        Me.GroupBox4.Controls.Add(Me.TextSubJectMsg)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.TextMsgFrom)
        Me.GroupBox4.Controls.Add(Me.TextmsgTo)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(540, 228)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        '
        'BtnSendmsg
        '
        Me.BtnSendmsg.Location = New System.Drawing.Point(376, 86)
        Me.BtnSendmsg.Name = "BtnSendmsg"
        Me.BtnSendmsg.Size = New System.Drawing.Size(68, 26)
        Me.BtnSendmsg.TabIndex = 5
        Me.BtnSendmsg.Text = "Send"
        Me.BtnSendmsg.UseVisualStyleBackColor = True
        '
        'CheckMsgPrivate
        '
        Me.CheckMsgPrivate.AutoSize = True
        Me.CheckMsgPrivate.Checked = True
        Me.CheckMsgPrivate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckMsgPrivate.Location = New System.Drawing.Point(378, 54)
        Me.CheckMsgPrivate.Name = "CheckMsgPrivate"
        Me.CheckMsgPrivate.Size = New System.Drawing.Size(67, 17)
        Me.CheckMsgPrivate.TabIndex = 4
        Me.CheckMsgPrivate.Text = "Private"
        Me.CheckMsgPrivate.UseVisualStyleBackColor = True
        '
        'TextMsgSend
        '
        Me.TextMsgSend.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextMsgSend.Location = New System.Drawing.Point(6, 86)
        Me.TextMsgSend.Name = "TextMsgSend"
        Me.TextMsgSend.Size = New System.Drawing.Size(351, 117)
        Me.TextMsgSend.TabIndex = 3
        Me.TextMsgSend.Text = ""
        '
        'TextSubJectMsg
        '
        Me.TextSubJectMsg.Location = New System.Drawing.Point(63, 51)
        Me.TextSubJectMsg.Name = "TextSubJectMsg"
        Me.TextSubJectMsg.Size = New System.Drawing.Size(294, 21)
        Me.TextSubJectMsg.TabIndex = 2
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 56)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(50, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Subject"
        '
        'TextMsgFrom
        '
        Me.TextMsgFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextMsgFrom.Location = New System.Drawing.Point(247, 17)
        Me.TextMsgFrom.Name = "TextMsgFrom"
        Me.TextMsgFrom.Size = New System.Drawing.Size(110, 21)
        Me.TextMsgFrom.TabIndex = 1
        '
        'TextmsgTo
        '
        Me.TextmsgTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextmsgTo.Location = New System.Drawing.Point(63, 17)
        Me.TextmsgTo.Name = "TextmsgTo"
        Me.TextmsgTo.Size = New System.Drawing.Size(110, 21)
        Me.TextmsgTo.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(205, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(36, 13)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "From"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(27, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "To"
        '
        'TabTALK
        '
        Me.TabTALK.Controls.Add(Me.TabTalks)
        Me.TabTALK.Location = New System.Drawing.Point(4, 4)
        Me.TabTALK.Name = "TabTALK"
        Me.TabTALK.Size = New System.Drawing.Size(654, 260)
        Me.TabTALK.TabIndex = 7
        Me.TabTALK.Text = "TALK"
        Me.TabTALK.UseVisualStyleBackColor = True
        '
        'TabTalks
        '
        Me.TabTalks.Controls.Add(Me.TabChat)
        Me.TabTalks.Controls.Add(Me.TabCallinfo)
        Me.TabTalks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabTalks.Location = New System.Drawing.Point(0, 0)
        Me.TabTalks.Name = "TabTalks"
        Me.TabTalks.SelectedIndex = 0
        Me.TabTalks.Size = New System.Drawing.Size(654, 260)
        Me.TabTalks.TabIndex = 0
        '
        'TabChat
        '
        Me.TabChat.Controls.Add(Me.SplitConTALK)
        Me.TabChat.Location = New System.Drawing.Point(4, 23)
        Me.TabChat.Name = "TabChat"
        Me.TabChat.Padding = New System.Windows.Forms.Padding(3)
        Me.TabChat.Size = New System.Drawing.Size(646, 233)
        Me.TabChat.TabIndex = 0
        Me.TabChat.Text = "Chat"
        Me.TabChat.UseVisualStyleBackColor = True
        '
        'SplitConTALK
        '
        Me.SplitConTALK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitConTALK.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitConTALK.IsSplitterFixed = True
        Me.SplitConTALK.Location = New System.Drawing.Point(3, 3)
        Me.SplitConTALK.Name = "SplitConTALK"
        Me.SplitConTALK.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitConTALK.Panel1
        '
        Me.SplitConTALK.Panel1.Controls.Add(Me.Label11)
        Me.SplitConTALK.Panel1.Controls.Add(Me.TextPLC)
        Me.SplitConTALK.Panel1.Controls.Add(Me.Label16)
        Me.SplitConTALK.Panel1.Controls.Add(Me.TextCallTalk)
        Me.SplitConTALK.Panel1.Controls.Add(Me.Label15)
        Me.SplitConTALK.Panel1.Controls.Add(Me.TextTalkmsg)
        '
        'SplitConTALK.Panel2
        '
        Me.SplitConTALK.Panel2.Controls.Add(Me.ListTalkRcv)
        Me.SplitConTALK.Size = New System.Drawing.Size(640, 227)
        Me.SplitConTALK.SplitterDistance = 74
        Me.SplitConTALK.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(285, 13)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 14)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "Node PCL >"
        '
        'TextPLC
        '
        Me.TextPLC.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextPLC.Location = New System.Drawing.Point(370, 10)
        Me.TextPLC.Name = "TextPLC"
        Me.TextPLC.Size = New System.Drawing.Size(101, 22)
        Me.TextPLC.TabIndex = 9
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 13)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(92, 14)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "Call To Send>"
        '
        'TextCallTalk
        '
        Me.TextCallTalk.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextCallTalk.Location = New System.Drawing.Point(115, 10)
        Me.TextCallTalk.Name = "TextCallTalk"
        Me.TextCallTalk.Size = New System.Drawing.Size(114, 22)
        Me.TextCallTalk.TabIndex = 8
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(477, 41)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(116, 14)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "< message+enter"
        '
        'TextTalkmsg
        '
        Me.TextTalkmsg.Location = New System.Drawing.Point(11, 38)
        Me.TextTalkmsg.MaxLength = 100
        Me.TextTalkmsg.Name = "TextTalkmsg"
        Me.TextTalkmsg.Size = New System.Drawing.Size(460, 22)
        Me.TextTalkmsg.TabIndex = 10
        '
        'ListTalkRcv
        '
        Me.ListTalkRcv.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ListTalkRcv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListTalkRcv.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListTalkRcv.FormattingEnabled = True
        Me.ListTalkRcv.ItemHeight = 14
        Me.ListTalkRcv.Location = New System.Drawing.Point(0, 0)
        Me.ListTalkRcv.Name = "ListTalkRcv"
        Me.ListTalkRcv.ScrollAlwaysVisible = True
        Me.ListTalkRcv.Size = New System.Drawing.Size(640, 144)
        Me.ListTalkRcv.TabIndex = 1
        '
        'TabCallinfo
        '
        Me.TabCallinfo.Controls.Add(Me.Label20)
        Me.TabCallinfo.Controls.Add(Me.TextInfoCallSeek)
        Me.TabCallinfo.Controls.Add(Me.Label19)
        Me.TabCallinfo.Controls.Add(Me.TextCallSeek)
        Me.TabCallinfo.Location = New System.Drawing.Point(4, 23)
        Me.TabCallinfo.Name = "TabCallinfo"
        Me.TabCallinfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabCallinfo.Size = New System.Drawing.Size(646, 233)
        Me.TabCallinfo.TabIndex = 1
        Me.TabCallinfo.Text = "CALL Info"
        Me.TabCallinfo.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(239, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(108, 14)
        Me.Label20.TabIndex = 14
        Me.Label20.Text = "< callsign+enter"
        '
        'TextInfoCallSeek
        '
        Me.TextInfoCallSeek.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextInfoCallSeek.Location = New System.Drawing.Point(18, 51)
        Me.TextInfoCallSeek.Multiline = True
        Me.TextInfoCallSeek.Name = "TextInfoCallSeek"
        Me.TextInfoCallSeek.Size = New System.Drawing.Size(320, 153)
        Me.TextInfoCallSeek.TabIndex = 13
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(21, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(94, 14)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "Call To Seek >"
        '
        'TextCallSeek
        '
        Me.TextCallSeek.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextCallSeek.Location = New System.Drawing.Point(119, 19)
        Me.TextCallSeek.Name = "TextCallSeek"
        Me.TextCallSeek.Size = New System.Drawing.Size(114, 22)
        Me.TextCallSeek.TabIndex = 0
        '
        'TabANN
        '
        Me.TabANN.Controls.Add(Me.SplitContainer5)
        Me.TabANN.Location = New System.Drawing.Point(4, 4)
        Me.TabANN.Name = "TabANN"
        Me.TabANN.Size = New System.Drawing.Size(654, 260)
        Me.TabANN.TabIndex = 5
        Me.TabANN.Text = "ANN"
        Me.TabANN.UseVisualStyleBackColor = True
        '
        'SplitContainer5
        '
        Me.SplitContainer5.BackColor = System.Drawing.Color.Navy
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer5.IsSplitterFixed = True
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.ToolStripContainer2)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.TabAnnounce)
        Me.SplitContainer5.Size = New System.Drawing.Size(654, 260)
        Me.SplitContainer5.SplitterDistance = 96
        Me.SplitContainer5.TabIndex = 2
        '
        'ToolStripContainer2
        '
        '
        'ToolStripContainer2.ContentPanel
        '
        Me.ToolStripContainer2.ContentPanel.BackColor = System.Drawing.Color.White
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.ToolANN)
        Me.ToolStripContainer2.ContentPanel.Size = New System.Drawing.Size(96, 235)
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        Me.ToolStripContainer2.Size = New System.Drawing.Size(96, 260)
        Me.ToolStripContainer2.TabIndex = 0
        Me.ToolStripContainer2.Text = "ToolStripContainer2"
        '
        'ToolANN
        '
        Me.ToolANN.BackColor = System.Drawing.Color.White
        Me.ToolANN.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolANN.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolANN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolANN10, Me.ToolStripSeparator15, Me.ToolANN100, Me.ToolStripSeparator16, Me.ToolANN500, Me.ToolStripSeparator17, Me.ToolANN1000})
        Me.ToolANN.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolANN.Location = New System.Drawing.Point(0, 0)
        Me.ToolANN.Name = "ToolANN"
        Me.ToolANN.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolANN.Size = New System.Drawing.Size(96, 119)
        Me.ToolANN.Stretch = True
        Me.ToolANN.TabIndex = 1
        Me.ToolANN.Text = "ToolStrip1"
        Me.ToolANN.Visible = False
        '
        'ToolANN10
        '
        Me.ToolANN10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolANN10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolANN10.Image = CType(resources.GetObject("ToolANN10.Image"), System.Drawing.Image)
        Me.ToolANN10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolANN10.Name = "ToolANN10"
        Me.ToolANN10.Size = New System.Drawing.Size(94, 17)
        Me.ToolANN10.Text = "ANN/10"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(94, 6)
        '
        'ToolANN100
        '
        Me.ToolANN100.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolANN100.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolANN100.Image = CType(resources.GetObject("ToolANN100.Image"), System.Drawing.Image)
        Me.ToolANN100.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolANN100.Name = "ToolANN100"
        Me.ToolANN100.Size = New System.Drawing.Size(94, 17)
        Me.ToolANN100.Text = "ANN/100"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(94, 6)
        '
        'ToolANN500
        '
        Me.ToolANN500.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolANN500.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolANN500.Image = CType(resources.GetObject("ToolANN500.Image"), System.Drawing.Image)
        Me.ToolANN500.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolANN500.Name = "ToolANN500"
        Me.ToolANN500.Size = New System.Drawing.Size(94, 17)
        Me.ToolANN500.Text = "ANN/500"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(94, 6)
        '
        'ToolANN1000
        '
        Me.ToolANN1000.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolANN1000.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolANN1000.Image = CType(resources.GetObject("ToolANN1000.Image"), System.Drawing.Image)
        Me.ToolANN1000.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolANN1000.Name = "ToolANN1000"
        Me.ToolANN1000.Size = New System.Drawing.Size(94, 17)
        Me.ToolANN1000.Text = "ANN/1000"
        '
        'TabAnnounce
        '
        Me.TabAnnounce.Controls.Add(Me.TabListAnn)
        Me.TabAnnounce.Controls.Add(Me.TabNewAnn)
        Me.TabAnnounce.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabAnnounce.Location = New System.Drawing.Point(0, 0)
        Me.TabAnnounce.Name = "TabAnnounce"
        Me.TabAnnounce.SelectedIndex = 0
        Me.TabAnnounce.Size = New System.Drawing.Size(554, 260)
        Me.TabAnnounce.TabIndex = 3
        '
        'TabListAnn
        '
        Me.TabListAnn.Controls.Add(Me.TexANN)
        Me.TabListAnn.Location = New System.Drawing.Point(4, 23)
        Me.TabListAnn.Name = "TabListAnn"
        Me.TabListAnn.Padding = New System.Windows.Forms.Padding(3)
        Me.TabListAnn.Size = New System.Drawing.Size(546, 233)
        Me.TabListAnn.TabIndex = 0
        Me.TabListAnn.Text = "List Announces"
        Me.TabListAnn.UseVisualStyleBackColor = True
        '
        'TexANN
        '
        Me.TexANN.BackColor = System.Drawing.Color.White
        Me.TexANN.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TexANN.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TexANN.ForeColor = System.Drawing.Color.Black
        Me.TexANN.Location = New System.Drawing.Point(3, 3)
        Me.TexANN.Name = "TexANN"
        Me.TexANN.ReadOnly = True
        Me.TexANN.Size = New System.Drawing.Size(540, 227)
        Me.TexANN.TabIndex = 3
        Me.TexANN.Text = ""
        Me.TexANN.WordWrap = False
        '
        'TabNewAnn
        '
        Me.TabNewAnn.Controls.Add(Me.GroupBox6)
        Me.TabNewAnn.Location = New System.Drawing.Point(4, 23)
        Me.TabNewAnn.Name = "TabNewAnn"
        Me.TabNewAnn.Padding = New System.Windows.Forms.Padding(3)
        Me.TabNewAnn.Size = New System.Drawing.Size(546, 233)
        Me.TabNewAnn.TabIndex = 1
        Me.TabNewAnn.Text = "New Announce"
        Me.TabNewAnn.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.OptAnnToLocal)
        Me.GroupBox6.Controls.Add(Me.OptAnnToAll)
        Me.GroupBox6.Controls.Add(Me.BtnSendAnn)
        Me.GroupBox6.Controls.Add(Me.TextNewAnn)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(540, 227)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "New Announce"
        '
        'OptAnnToLocal
        '
        Me.OptAnnToLocal.AutoSize = True
        Me.OptAnnToLocal.Checked = True
        Me.OptAnnToLocal.Location = New System.Drawing.Point(25, 51)
        Me.OptAnnToLocal.Name = "OptAnnToLocal"
        Me.OptAnnToLocal.Size = New System.Drawing.Size(122, 18)
        Me.OptAnnToLocal.TabIndex = 3
        Me.OptAnnToLocal.TabStop = True
        Me.OptAnnToLocal.Text = "To Local Cluster"
        Me.OptAnnToLocal.UseVisualStyleBackColor = True
        '
        'OptAnnToAll
        '
        Me.OptAnnToAll.AutoSize = True
        Me.OptAnnToAll.Location = New System.Drawing.Point(25, 27)
        Me.OptAnnToAll.Name = "OptAnnToAll"
        Me.OptAnnToAll.Size = New System.Drawing.Size(147, 18)
        Me.OptAnnToAll.TabIndex = 2
        Me.OptAnnToAll.Text = "To All Nodes Cluster"
        Me.OptAnnToAll.UseVisualStyleBackColor = True
        '
        'BtnSendAnn
        '
        Me.BtnSendAnn.Location = New System.Drawing.Point(221, 27)
        Me.BtnSendAnn.Name = "BtnSendAnn"
        Me.BtnSendAnn.Size = New System.Drawing.Size(133, 23)
        Me.BtnSendAnn.TabIndex = 1
        Me.BtnSendAnn.Text = "SEND ANNOUNCE"
        Me.BtnSendAnn.UseVisualStyleBackColor = True
        '
        'TextNewAnn
        '
        Me.TextNewAnn.Location = New System.Drawing.Point(25, 75)
        Me.TextNewAnn.MaxLength = 100
        Me.TextNewAnn.Name = "TextNewAnn"
        Me.TextNewAnn.Size = New System.Drawing.Size(452, 22)
        Me.TextNewAnn.TabIndex = 0
        '
        'TabFilter
        '
        Me.TabFilter.Controls.Add(Me.TabControl1)
        Me.TabFilter.Location = New System.Drawing.Point(4, 4)
        Me.TabFilter.Name = "TabFilter"
        Me.TabFilter.Size = New System.Drawing.Size(654, 260)
        Me.TabFilter.TabIndex = 4
        Me.TabFilter.Text = "SETUP"
        Me.TabFilter.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabSalvaConfig)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(654, 260)
        Me.TabControl1.TabIndex = 36
        '
        'TabSalvaConfig
        '
        Me.TabSalvaConfig.BackColor = System.Drawing.Color.Transparent
        Me.TabSalvaConfig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabSalvaConfig.Controls.Add(Me.SplitContainer8)
        Me.TabSalvaConfig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabSalvaConfig.Location = New System.Drawing.Point(4, 23)
        Me.TabSalvaConfig.Name = "TabSalvaConfig"
        Me.TabSalvaConfig.Size = New System.Drawing.Size(646, 233)
        Me.TabSalvaConfig.TabIndex = 4
        Me.TabSalvaConfig.Text = "GENERAL"
        Me.TabSalvaConfig.UseVisualStyleBackColor = True
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer8.IsSplitterFixed = True
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.GroupBox9)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.BtnUpdateCmd)
        Me.SplitContainer8.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer8.Panel2.Controls.Add(Me.BtnForeColor)
        Me.SplitContainer8.Panel2.Controls.Add(Me.BtnBackColor)
        Me.SplitContainer8.Size = New System.Drawing.Size(642, 229)
        Me.SplitContainer8.SplitterDistance = 471
        Me.SplitContainer8.TabIndex = 32
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.DgCmd)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(471, 347)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Custom Commands"
        '
        'DgCmd
        '
        Me.DgCmd.AllowUserToAddRows = False
        Me.DgCmd.AllowUserToDeleteRows = False
        Me.DgCmd.AllowUserToResizeColumns = False
        Me.DgCmd.AllowUserToResizeRows = False
        Me.DgCmd.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DgCmd.BackgroundColor = System.Drawing.Color.White
        Me.DgCmd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgCmd.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Colid, Me.ColName, Me.Coldxnet, Me.ColArcluster, Me.ColDxspider})
        Me.DgCmd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgCmd.GridColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DgCmd.Location = New System.Drawing.Point(3, 18)
        Me.DgCmd.Name = "DgCmd"
        Me.DgCmd.RowHeadersVisible = False
        Me.DgCmd.Size = New System.Drawing.Size(465, 326)
        Me.DgCmd.TabIndex = 0
        '
        'Colid
        '
        Me.Colid.HeaderText = "N°"
        Me.Colid.Name = "Colid"
        Me.Colid.ReadOnly = True
        Me.Colid.Width = 46
        '
        'ColName
        '
        Me.ColName.HeaderText = "Button Text"
        Me.ColName.Name = "ColName"
        Me.ColName.Width = 107
        '
        'Coldxnet
        '
        Me.Coldxnet.HeaderText = "DX NET"
        Me.Coldxnet.Name = "Coldxnet"
        Me.Coldxnet.Width = 75
        '
        'ColArcluster
        '
        Me.ColArcluster.HeaderText = "ARCLUSTER"
        Me.ColArcluster.Name = "ColArcluster"
        Me.ColArcluster.Width = 104
        '
        'ColDxspider
        '
        Me.ColDxspider.HeaderText = "DXSPIDER"
        Me.ColDxspider.Name = "ColDxspider"
        Me.ColDxspider.Width = 95
        '
        'BtnUpdateCmd
        '
        Me.BtnUpdateCmd.Location = New System.Drawing.Point(9, 170)
        Me.BtnUpdateCmd.Name = "BtnUpdateCmd"
        Me.BtnUpdateCmd.Size = New System.Drawing.Size(146, 25)
        Me.BtnUpdateCmd.TabIndex = 32
        Me.BtnUpdateCmd.Text = "<Update Commands"
        Me.BtnUpdateCmd.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.OptRadio)
        Me.GroupBox3.Controls.Add(Me.OptTelnet)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(146, 60)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        '
        'OptRadio
        '
        Me.OptRadio.AutoSize = True
        Me.OptRadio.Checked = True
        Me.OptRadio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptRadio.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OptRadio.Location = New System.Drawing.Point(6, 12)
        Me.OptRadio.Name = "OptRadio"
        Me.OptRadio.Size = New System.Drawing.Size(100, 17)
        Me.OptRadio.TabIndex = 18
        Me.OptRadio.TabStop = True
        Me.OptRadio.Text = "Radio Cluster"
        Me.OptRadio.UseVisualStyleBackColor = True
        '
        'OptTelnet
        '
        Me.OptTelnet.AutoSize = True
        Me.OptTelnet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptTelnet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OptTelnet.Location = New System.Drawing.Point(6, 35)
        Me.OptTelnet.Name = "OptTelnet"
        Me.OptTelnet.Size = New System.Drawing.Size(104, 17)
        Me.OptTelnet.TabIndex = 19
        Me.OptTelnet.Text = "Telnet Cluster"
        Me.OptTelnet.UseVisualStyleBackColor = True
        '
        'BtnForeColor
        '
        Me.BtnForeColor.Location = New System.Drawing.Point(9, 118)
        Me.BtnForeColor.Name = "BtnForeColor"
        Me.BtnForeColor.Size = New System.Drawing.Size(146, 25)
        Me.BtnForeColor.TabIndex = 25
        Me.BtnForeColor.Text = "Rx Font Color"
        Me.BtnForeColor.UseVisualStyleBackColor = True
        '
        'BtnBackColor
        '
        Me.BtnBackColor.Location = New System.Drawing.Point(9, 87)
        Me.BtnBackColor.Name = "BtnBackColor"
        Me.BtnBackColor.Size = New System.Drawing.Size(146, 25)
        Me.BtnBackColor.TabIndex = 31
        Me.BtnBackColor.Text = "Rx Background Color"
        Me.BtnBackColor.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(646, 233)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "TELNET"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.BtnEditNodeTelnet)
        Me.GroupBox5.Controls.Add(Me.LinkTelnet)
        Me.GroupBox5.Controls.Add(Me.BtnDeleteNodeTelnet)
        Me.GroupBox5.Controls.Add(Me.BtnAddNodeTelnet)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.CmbListNodiTelnet)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(640, 227)
        Me.GroupBox5.TabIndex = 14
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Telnet"
        '
        'BtnEditNodeTelnet
        '
        Me.BtnEditNodeTelnet.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEditNodeTelnet.Location = New System.Drawing.Point(330, 20)
        Me.BtnEditNodeTelnet.Name = "BtnEditNodeTelnet"
        Me.BtnEditNodeTelnet.Size = New System.Drawing.Size(172, 25)
        Me.BtnEditNodeTelnet.TabIndex = 24
        Me.BtnEditNodeTelnet.Text = "Modifica Nodo"
        Me.BtnEditNodeTelnet.UseVisualStyleBackColor = True
        '
        'LinkTelnet
        '
        Me.LinkTelnet.AutoSize = True
        Me.LinkTelnet.Location = New System.Drawing.Point(141, 51)
        Me.LinkTelnet.Name = "LinkTelnet"
        Me.LinkTelnet.Size = New System.Drawing.Size(150, 14)
        Me.LinkTelnet.TabIndex = 19
        Me.LinkTelnet.TabStop = True
        Me.LinkTelnet.Text = ">Internet Telnet Link<"
        '
        'BtnDeleteNodeTelnet
        '
        Me.BtnDeleteNodeTelnet.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDeleteNodeTelnet.Location = New System.Drawing.Point(330, 74)
        Me.BtnDeleteNodeTelnet.Name = "BtnDeleteNodeTelnet"
        Me.BtnDeleteNodeTelnet.Size = New System.Drawing.Size(172, 25)
        Me.BtnDeleteNodeTelnet.TabIndex = 18
        Me.BtnDeleteNodeTelnet.Text = "Cancella Nodo"
        Me.BtnDeleteNodeTelnet.UseVisualStyleBackColor = True
        '
        'BtnAddNodeTelnet
        '
        Me.BtnAddNodeTelnet.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAddNodeTelnet.Location = New System.Drawing.Point(330, 47)
        Me.BtnAddNodeTelnet.Name = "BtnAddNodeTelnet"
        Me.BtnAddNodeTelnet.Size = New System.Drawing.Size(172, 25)
        Me.BtnAddNodeTelnet.TabIndex = 17
        Me.BtnAddNodeTelnet.Text = "Aggiungi Nodo"
        Me.BtnAddNodeTelnet.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(54, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 14)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Nodes Telnet"
        '
        'CmbListNodiTelnet
        '
        Me.CmbListNodiTelnet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbListNodiTelnet.FormattingEnabled = True
        Me.CmbListNodiTelnet.Location = New System.Drawing.Point(144, 20)
        Me.CmbListNodiTelnet.Name = "CmbListNodiTelnet"
        Me.CmbListNodiTelnet.Size = New System.Drawing.Size(158, 22)
        Me.CmbListNodiTelnet.Sorted = True
        Me.CmbListNodiTelnet.TabIndex = 8
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(646, 233)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "RADIO"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.CmbHandshake)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TxtMonitor)
        Me.GroupBox1.Controls.Add(Me.BtnSetRadio)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TxtListCmd)
        Me.GroupBox1.Controls.Add(Me.BtnEditNodeRadio)
        Me.GroupBox1.Controls.Add(Me.CmbTnc)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.BtnDeleteNodeRadio)
        Me.GroupBox1.Controls.Add(Me.BtnAddNodeRadio)
        Me.GroupBox1.Controls.Add(Me.CmbListNodiRadio)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CmbComSpeed)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CmbComPort)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(640, 227)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "TNC Radio"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(14, 17)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(86, 31)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 24
        Me.PictureBox1.TabStop = False
        '
        'CmbHandshake
        '
        Me.CmbHandshake.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbHandshake.FormattingEnabled = True
        Me.CmbHandshake.Location = New System.Drawing.Point(82, 145)
        Me.CmbHandshake.Name = "CmbHandshake"
        Me.CmbHandshake.Size = New System.Drawing.Size(125, 21)
        Me.CmbHandshake.TabIndex = 23
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 148)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "HandShake"
        '
        'TxtMonitor
        '
        Me.TxtMonitor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMonitor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMonitor.Location = New System.Drawing.Point(213, 115)
        Me.TxtMonitor.Name = "TxtMonitor"
        Me.TxtMonitor.ReadOnly = True
        Me.TxtMonitor.Size = New System.Drawing.Size(183, 51)
        Me.TxtMonitor.TabIndex = 21
        Me.TxtMonitor.Text = ""
        '
        'BtnSetRadio
        '
        Me.BtnSetRadio.Location = New System.Drawing.Point(420, 150)
        Me.BtnSetRadio.Name = "BtnSetRadio"
        Me.BtnSetRadio.Size = New System.Drawing.Size(172, 21)
        Me.BtnSetRadio.TabIndex = 20
        Me.BtnSetRadio.Text = "Set TNC Radio"
        Me.BtnSetRadio.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(106, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "TNC Commands >>"
        '
        'TxtListCmd
        '
        Me.TxtListCmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtListCmd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtListCmd.Location = New System.Drawing.Point(213, 20)
        Me.TxtListCmd.Name = "TxtListCmd"
        Me.TxtListCmd.Size = New System.Drawing.Size(183, 89)
        Me.TxtListCmd.TabIndex = 18
        Me.TxtListCmd.Text = ""
        '
        'BtnEditNodeRadio
        '
        Me.BtnEditNodeRadio.Location = New System.Drawing.Point(420, 20)
        Me.BtnEditNodeRadio.Name = "BtnEditNodeRadio"
        Me.BtnEditNodeRadio.Size = New System.Drawing.Size(172, 21)
        Me.BtnEditNodeRadio.TabIndex = 17
        Me.BtnEditNodeRadio.Text = "Modifica Nodo"
        Me.BtnEditNodeRadio.UseVisualStyleBackColor = True
        '
        'CmbTnc
        '
        Me.CmbTnc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTnc.FormattingEnabled = True
        Me.CmbTnc.Location = New System.Drawing.Point(82, 118)
        Me.CmbTnc.Name = "CmbTnc"
        Me.CmbTnc.Size = New System.Drawing.Size(125, 21)
        Me.CmbTnc.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 121)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "TNC Type"
        '
        'BtnDeleteNodeRadio
        '
        Me.BtnDeleteNodeRadio.Location = New System.Drawing.Point(420, 74)
        Me.BtnDeleteNodeRadio.Name = "BtnDeleteNodeRadio"
        Me.BtnDeleteNodeRadio.Size = New System.Drawing.Size(172, 21)
        Me.BtnDeleteNodeRadio.TabIndex = 14
        Me.BtnDeleteNodeRadio.Text = "Cancella Nodo"
        Me.BtnDeleteNodeRadio.UseVisualStyleBackColor = True
        '
        'BtnAddNodeRadio
        '
        Me.BtnAddNodeRadio.Location = New System.Drawing.Point(420, 47)
        Me.BtnAddNodeRadio.Name = "BtnAddNodeRadio"
        Me.BtnAddNodeRadio.Size = New System.Drawing.Size(172, 21)
        Me.BtnAddNodeRadio.TabIndex = 13
        Me.BtnAddNodeRadio.Text = "Aggiungi Nodo"
        Me.BtnAddNodeRadio.UseVisualStyleBackColor = True
        '
        'CmbListNodiRadio
        '
        Me.CmbListNodiRadio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbListNodiRadio.FormattingEnabled = True
        Me.CmbListNodiRadio.Location = New System.Drawing.Point(420, 123)
        Me.CmbListNodiRadio.Name = "CmbListNodiRadio"
        Me.CmbListNodiRadio.Size = New System.Drawing.Size(172, 21)
        Me.CmbListNodiRadio.Sorted = True
        Me.CmbListNodiRadio.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(417, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Nodes Radio"
        '
        'CmbComSpeed
        '
        Me.CmbComSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbComSpeed.FormattingEnabled = True
        Me.CmbComSpeed.Location = New System.Drawing.Point(82, 91)
        Me.CmbComSpeed.Name = "CmbComSpeed"
        Me.CmbComSpeed.Size = New System.Drawing.Size(76, 21)
        Me.CmbComSpeed.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 94)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Speed"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "ComPort"
        '
        'CmbComPort
        '
        Me.CmbComPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbComPort.FormattingEnabled = True
        Me.CmbComPort.Location = New System.Drawing.Point(82, 61)
        Me.CmbComPort.Name = "CmbComPort"
        Me.CmbComPort.Size = New System.Drawing.Size(76, 21)
        Me.CmbComPort.Sorted = True
        Me.CmbComPort.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label18)
        Me.TabPage5.Controls.Add(Me.GridSeekcomment)
        Me.TabPage5.Controls.Add(Me.Label17)
        Me.TabPage5.Controls.Add(Me.GridSeekcalls)
        Me.TabPage5.Controls.Add(Me.Label7)
        Me.TabPage5.Controls.Add(Me.CheckBandFilter)
        Me.TabPage5.Controls.Add(Me.Label1)
        Me.TabPage5.Controls.Add(Me.Label6)
        Me.TabPage5.Controls.Add(Me.CheckWacFilter)
        Me.TabPage5.Controls.Add(Me.CheckModeFilter)
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(646, 233)
        Me.TabPage5.TabIndex = 2
        Me.TabPage5.Text = "FILTERS"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(470, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(128, 14)
        Me.Label18.TabIndex = 28
        Me.Label18.Text = "Selected Comments"
        '
        'GridSeekcomment
        '
        Me.GridSeekcomment.AllowUserToAddRows = False
        Me.GridSeekcomment.AllowUserToDeleteRows = False
        Me.GridSeekcomment.AllowUserToResizeColumns = False
        Me.GridSeekcomment.AllowUserToResizeRows = False
        Me.GridSeekcomment.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GridSeekcomment.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.GridSeekcomment.BackgroundColor = System.Drawing.Color.White
        Me.GridSeekcomment.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.GridSeekcomment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridSeekcomment.ColumnHeadersVisible = False
        Me.GridSeekcomment.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridSeekcomment.DefaultCellStyle = DataGridViewCellStyle1
        Me.GridSeekcomment.GridColor = System.Drawing.Color.Navy
        Me.GridSeekcomment.Location = New System.Drawing.Point(473, 29)
        Me.GridSeekcomment.MultiSelect = False
        Me.GridSeekcomment.Name = "GridSeekcomment"
        Me.GridSeekcomment.RowHeadersVisible = False
        Me.GridSeekcomment.Size = New System.Drawing.Size(156, 147)
        Me.GridSeekcomment.TabIndex = 27
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = ""
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(308, 10)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(115, 14)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "Selected Callsigns"
        '
        'GridSeekcalls
        '
        Me.GridSeekcalls.AllowUserToAddRows = False
        Me.GridSeekcalls.AllowUserToDeleteRows = False
        Me.GridSeekcalls.AllowUserToResizeColumns = False
        Me.GridSeekcalls.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GridSeekcalls.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.GridSeekcalls.BackgroundColor = System.Drawing.Color.White
        Me.GridSeekcalls.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.GridSeekcalls.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridSeekcalls.ColumnHeadersVisible = False
        Me.GridSeekcalls.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.callsign})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GridSeekcalls.DefaultCellStyle = DataGridViewCellStyle2
        Me.GridSeekcalls.GridColor = System.Drawing.Color.Navy
        Me.GridSeekcalls.Location = New System.Drawing.Point(311, 29)
        Me.GridSeekcalls.MultiSelect = False
        Me.GridSeekcalls.Name = "GridSeekcalls"
        Me.GridSeekcalls.RowHeadersVisible = False
        Me.GridSeekcalls.Size = New System.Drawing.Size(156, 148)
        Me.GridSeekcalls.TabIndex = 25
        '
        'callsign
        '
        Me.callsign.HeaderText = ""
        Me.callsign.Name = "callsign"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(116, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 14)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Filter Mode"
        '
        'CheckBandFilter
        '
        Me.CheckBandFilter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBandFilter.FormattingEnabled = True
        Me.CheckBandFilter.Items.AddRange(New Object() {"2190 Mt", "630 Mt", "560 Mt", "160 Mt", "80 Mt", "60 Mt", "40 Mt", "30 Mt", "20 Mt", "17 Mt", "15 Mt", "12 Mt", "10 Mt", "6 Mt", "4 Mt", "2 Mt", "125 Cm", "70 Cm", "33 Cm", "23 Cm", "13 Cm", "9 Cm", "6 Cm", "3 Cm", "12 Mm", "6 Mm", "4 Mm", "2 Mm", "1 Mm"})
        Me.CheckBandFilter.Location = New System.Drawing.Point(7, 29)
        Me.CheckBandFilter.Name = "CheckBandFilter"
        Me.CheckBandFilter.Size = New System.Drawing.Size(91, 148)
        Me.CheckBandFilter.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 14)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Filter Band"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(217, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 47)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Only Dx Spotted from"
        '
        'CheckWacFilter
        '
        Me.CheckWacFilter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckWacFilter.FormattingEnabled = True
        Me.CheckWacFilter.Items.AddRange(New Object() {"AF", "AN", "AS", "EU", "NA", "OC", "SA"})
        Me.CheckWacFilter.Location = New System.Drawing.Point(220, 60)
        Me.CheckWacFilter.Name = "CheckWacFilter"
        Me.CheckWacFilter.Size = New System.Drawing.Size(73, 116)
        Me.CheckWacFilter.TabIndex = 20
        '
        'CheckModeFilter
        '
        Me.CheckModeFilter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckModeFilter.FormattingEnabled = True
        Me.CheckModeFilter.Items.AddRange(New Object() {"PHONE", "RTTY", "CW", "DIGI"})
        Me.CheckModeFilter.Location = New System.Drawing.Point(119, 29)
        Me.CheckModeFilter.Name = "CheckModeFilter"
        Me.CheckModeFilter.Size = New System.Drawing.Size(78, 148)
        Me.CheckModeFilter.TabIndex = 23
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.TabPage6.Controls.Add(Me.CmbAutoClear)
        Me.TabPage6.Controls.Add(Me.CheckWaz)
        Me.TabPage6.Controls.Add(Me.CheckWpx)
        Me.TabPage6.Controls.Add(Me.GroupBox8)
        Me.TabPage6.Controls.Add(Me.CheckCopyNote)
        Me.TabPage6.Controls.Add(Me.CheckScroll)
        Me.TabPage6.Controls.Add(Me.CheckLogger)
        Me.TabPage6.Controls.Add(Me.CheckLotwCol)
        Me.TabPage6.Controls.Add(Me.CheckComment)
        Me.TabPage6.Controls.Add(Me.CheckCallsign)
        Me.TabPage6.Controls.Add(Me.CheckMarker)
        Me.TabPage6.Controls.Add(Me.BtnMarkercolor)
        Me.TabPage6.Controls.Add(Me.CheckNotify)
        Me.TabPage6.Controls.Add(Me.CheckSpeech)
        Me.TabPage6.Controls.Add(Me.CheckDx)
        Me.TabPage6.Controls.Add(Me.CheckSpotQso)
        Me.TabPage6.Controls.Add(Me.CheckBeep)
        Me.TabPage6.Location = New System.Drawing.Point(4, 23)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(646, 233)
        Me.TabPage6.TabIndex = 3
        Me.TabPage6.Text = "ALERTS/OPTIONS"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(225, 136)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(130, 14)
        Me.Label21.TabIndex = 49
        Me.Label21.Text = "Min. Rows Spots ->"
        '
        'CmbAutoClear
        '
        Me.CmbAutoClear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAutoClear.FormattingEnabled = True
        Me.CmbAutoClear.Items.AddRange(New Object() {"500", "1000", "2000", "4000", "6000"})
        Me.CmbAutoClear.Location = New System.Drawing.Point(378, 133)
        Me.CmbAutoClear.Name = "CmbAutoClear"
        Me.CmbAutoClear.Size = New System.Drawing.Size(74, 22)
        Me.CmbAutoClear.TabIndex = 48
        '
        'CheckWaz
        '
        Me.CheckWaz.AutoSize = True
        Me.CheckWaz.BackColor = System.Drawing.Color.Transparent
        Me.CheckWaz.Checked = True
        Me.CheckWaz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckWaz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckWaz.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckWaz.Location = New System.Drawing.Point(13, 194)
        Me.CheckWaz.Name = "CheckWaz"
        Me.CheckWaz.Size = New System.Drawing.Size(130, 18)
        Me.CheckWaz.TabIndex = 47
        Me.CheckWaz.Text = "NewOne Cq Zone"
        Me.CheckWaz.UseVisualStyleBackColor = False
        '
        'CheckWpx
        '
        Me.CheckWpx.AutoSize = True
        Me.CheckWpx.BackColor = System.Drawing.Color.Transparent
        Me.CheckWpx.Checked = True
        Me.CheckWpx.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckWpx.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckWpx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckWpx.Location = New System.Drawing.Point(13, 170)
        Me.CheckWpx.Name = "CheckWpx"
        Me.CheckWpx.Size = New System.Drawing.Size(127, 18)
        Me.CheckWpx.TabIndex = 46
        Me.CheckWpx.Text = "NewOne Cq Wpx"
        Me.CheckWpx.UseVisualStyleBackColor = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CheckAutoConn)
        Me.GroupBox8.Controls.Add(Me.PreNumVal)
        Me.GroupBox8.Controls.Add(Me.PreambleEnable)
        Me.GroupBox8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(378, 41)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(227, 78)
        Me.GroupBox8.TabIndex = 45
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Connection"
        '
        'CheckAutoConn
        '
        Me.CheckAutoConn.AutoSize = True
        Me.CheckAutoConn.BackColor = System.Drawing.Color.Transparent
        Me.CheckAutoConn.ForeColor = System.Drawing.Color.Black
        Me.CheckAutoConn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckAutoConn.Location = New System.Drawing.Point(8, 21)
        Me.CheckAutoConn.Name = "CheckAutoConn"
        Me.CheckAutoConn.Size = New System.Drawing.Size(103, 18)
        Me.CheckAutoConn.TabIndex = 37
        Me.CheckAutoConn.Text = "Auto Connect"
        Me.CheckAutoConn.UseVisualStyleBackColor = False
        '
        'PreNumVal
        '
        Me.PreNumVal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PreNumVal.FormattingEnabled = True
        Me.PreNumVal.Items.AddRange(New Object() {"25", "50", "100", "150", "200", "250", "500"})
        Me.PreNumVal.Location = New System.Drawing.Point(117, 39)
        Me.PreNumVal.Name = "PreNumVal"
        Me.PreNumVal.Size = New System.Drawing.Size(58, 22)
        Me.PreNumVal.TabIndex = 44
        '
        'PreambleEnable
        '
        Me.PreambleEnable.AutoSize = True
        Me.PreambleEnable.BackColor = System.Drawing.Color.Transparent
        Me.PreambleEnable.ForeColor = System.Drawing.Color.Black
        Me.PreambleEnable.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PreambleEnable.Location = New System.Drawing.Point(8, 43)
        Me.PreambleEnable.Name = "PreambleEnable"
        Me.PreambleEnable.Size = New System.Drawing.Size(76, 18)
        Me.PreambleEnable.TabIndex = 43
        Me.PreambleEnable.Text = "Preamble"
        Me.PreambleEnable.UseVisualStyleBackColor = False
        '
        'CheckCopyNote
        '
        Me.CheckCopyNote.AutoSize = True
        Me.CheckCopyNote.BackColor = System.Drawing.Color.Transparent
        Me.CheckCopyNote.ForeColor = System.Drawing.Color.Black
        Me.CheckCopyNote.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckCopyNote.Location = New System.Drawing.Point(13, 124)
        Me.CheckCopyNote.Name = "CheckCopyNote"
        Me.CheckCopyNote.Size = New System.Drawing.Size(179, 18)
        Me.CheckCopyNote.TabIndex = 40
        Me.CheckCopyNote.Text = "Note Cluster > Comment"
        Me.CheckCopyNote.UseVisualStyleBackColor = False
        '
        'CheckScroll
        '
        Me.CheckScroll.AutoSize = True
        Me.CheckScroll.BackColor = System.Drawing.Color.Transparent
        Me.CheckScroll.Checked = True
        Me.CheckScroll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckScroll.ForeColor = System.Drawing.Color.Black
        Me.CheckScroll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckScroll.Location = New System.Drawing.Point(225, 102)
        Me.CheckScroll.Name = "CheckScroll"
        Me.CheckScroll.Size = New System.Drawing.Size(120, 18)
        Me.CheckScroll.TabIndex = 39
        Me.CheckScroll.Text = "Spot scroll-lock"
        Me.CheckScroll.UseVisualStyleBackColor = False
        '
        'CheckLogger
        '
        Me.CheckLogger.AutoSize = True
        Me.CheckLogger.BackColor = System.Drawing.Color.Transparent
        Me.CheckLogger.ForeColor = System.Drawing.Color.Black
        Me.CheckLogger.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckLogger.Location = New System.Drawing.Point(13, 101)
        Me.CheckLogger.Name = "CheckLogger"
        Me.CheckLogger.Size = New System.Drawing.Size(127, 18)
        Me.CheckLogger.TabIndex = 38
        Me.CheckLogger.Text = "Spot Log On File"
        Me.CheckLogger.UseVisualStyleBackColor = False
        '
        'CheckLotwCol
        '
        Me.CheckLotwCol.AutoSize = True
        Me.CheckLotwCol.BackColor = System.Drawing.Color.Transparent
        Me.CheckLotwCol.ForeColor = System.Drawing.Color.Black
        Me.CheckLotwCol.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckLotwCol.Location = New System.Drawing.Point(13, 78)
        Me.CheckLotwCol.Name = "CheckLotwCol"
        Me.CheckLotwCol.Size = New System.Drawing.Size(136, 18)
        Me.CheckLotwCol.TabIndex = 36
        Me.CheckLotwCol.Text = "Check LoTW users"
        Me.CheckLotwCol.UseVisualStyleBackColor = False
        '
        'CheckComment
        '
        Me.CheckComment.AutoSize = True
        Me.CheckComment.BackColor = System.Drawing.Color.Transparent
        Me.CheckComment.Checked = True
        Me.CheckComment.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckComment.ForeColor = System.Drawing.Color.Black
        Me.CheckComment.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckComment.Location = New System.Drawing.Point(225, 55)
        Me.CheckComment.Name = "CheckComment"
        Me.CheckComment.Size = New System.Drawing.Size(118, 18)
        Me.CheckComment.TabIndex = 35
        Me.CheckComment.Text = "Check Remarks"
        Me.CheckComment.UseVisualStyleBackColor = False
        '
        'CheckCallsign
        '
        Me.CheckCallsign.AutoSize = True
        Me.CheckCallsign.BackColor = System.Drawing.Color.Transparent
        Me.CheckCallsign.Checked = True
        Me.CheckCallsign.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckCallsign.ForeColor = System.Drawing.Color.Black
        Me.CheckCallsign.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckCallsign.Location = New System.Drawing.Point(225, 32)
        Me.CheckCallsign.Name = "CheckCallsign"
        Me.CheckCallsign.Size = New System.Drawing.Size(93, 18)
        Me.CheckCallsign.TabIndex = 34
        Me.CheckCallsign.Text = "Check Calls"
        Me.CheckCallsign.UseVisualStyleBackColor = False
        '
        'CheckMarker
        '
        Me.CheckMarker.AutoSize = True
        Me.CheckMarker.BackColor = System.Drawing.Color.Transparent
        Me.CheckMarker.Checked = True
        Me.CheckMarker.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckMarker.ForeColor = System.Drawing.Color.Black
        Me.CheckMarker.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckMarker.Location = New System.Drawing.Point(225, 9)
        Me.CheckMarker.Name = "CheckMarker"
        Me.CheckMarker.Size = New System.Drawing.Size(102, 18)
        Me.CheckMarker.TabIndex = 33
        Me.CheckMarker.Text = "Spot Marker"
        Me.CheckMarker.UseVisualStyleBackColor = False
        '
        'BtnMarkercolor
        '
        Me.BtnMarkercolor.Location = New System.Drawing.Point(378, 7)
        Me.BtnMarkercolor.Name = "BtnMarkercolor"
        Me.BtnMarkercolor.Size = New System.Drawing.Size(153, 21)
        Me.BtnMarkercolor.TabIndex = 32
        Me.BtnMarkercolor.Text = "< Spot Marker Color"
        Me.BtnMarkercolor.UseVisualStyleBackColor = True
        '
        'CheckNotify
        '
        Me.CheckNotify.AutoSize = True
        Me.CheckNotify.BackColor = System.Drawing.Color.Transparent
        Me.CheckNotify.Checked = True
        Me.CheckNotify.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckNotify.ForeColor = System.Drawing.Color.Black
        Me.CheckNotify.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckNotify.Location = New System.Drawing.Point(13, 9)
        Me.CheckNotify.Name = "CheckNotify"
        Me.CheckNotify.Size = New System.Drawing.Size(87, 18)
        Me.CheckNotify.TabIndex = 17
        Me.CheckNotify.Text = "Icon Spot"
        Me.CheckNotify.UseVisualStyleBackColor = False
        '
        'CheckSpeech
        '
        Me.CheckSpeech.AutoSize = True
        Me.CheckSpeech.BackColor = System.Drawing.Color.Transparent
        Me.CheckSpeech.ForeColor = System.Drawing.Color.Black
        Me.CheckSpeech.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckSpeech.Location = New System.Drawing.Point(13, 32)
        Me.CheckSpeech.Name = "CheckSpeech"
        Me.CheckSpeech.Size = New System.Drawing.Size(104, 18)
        Me.CheckSpeech.TabIndex = 16
        Me.CheckSpeech.Text = "Speech Spot"
        Me.CheckSpeech.UseVisualStyleBackColor = False
        '
        'CheckDx
        '
        Me.CheckDx.AutoSize = True
        Me.CheckDx.BackColor = System.Drawing.Color.Transparent
        Me.CheckDx.Checked = True
        Me.CheckDx.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckDx.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckDx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckDx.Location = New System.Drawing.Point(13, 147)
        Me.CheckDx.Name = "CheckDx"
        Me.CheckDx.Size = New System.Drawing.Size(113, 18)
        Me.CheckDx.TabIndex = 21
        Me.CheckDx.Text = "NewOne DXCC"
        Me.CheckDx.UseVisualStyleBackColor = False
        '
        'CheckSpotQso
        '
        Me.CheckSpotQso.AutoSize = True
        Me.CheckSpotQso.BackColor = System.Drawing.Color.Transparent
        Me.CheckSpotQso.Checked = True
        Me.CheckSpotQso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckSpotQso.ForeColor = System.Drawing.Color.Black
        Me.CheckSpotQso.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckSpotQso.Location = New System.Drawing.Point(225, 78)
        Me.CheckSpotQso.Name = "CheckSpotQso"
        Me.CheckSpotQso.Size = New System.Drawing.Size(100, 18)
        Me.CheckSpotQso.TabIndex = 30
        Me.CheckSpotQso.Text = "Spot > QSO"
        Me.CheckSpotQso.UseVisualStyleBackColor = False
        '
        'CheckBeep
        '
        Me.CheckBeep.AutoSize = True
        Me.CheckBeep.BackColor = System.Drawing.Color.Transparent
        Me.CheckBeep.Checked = True
        Me.CheckBeep.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBeep.ForeColor = System.Drawing.Color.Black
        Me.CheckBeep.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckBeep.Location = New System.Drawing.Point(13, 55)
        Me.CheckBeep.Name = "CheckBeep"
        Me.CheckBeep.Size = New System.Drawing.Size(100, 18)
        Me.CheckBeep.TabIndex = 22
        Me.CheckBeep.Text = "Sound Spot"
        Me.CheckBeep.UseVisualStyleBackColor = False
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BackColor = System.Drawing.Color.Navy
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.GroupBox2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.BackColor = System.Drawing.Color.Navy
        Me.SplitContainer3.Panel2.Controls.Add(Me.GroupBox7)
        Me.SplitContainer3.Panel2.Controls.Add(Me.GroupStanding)
        Me.SplitContainer3.Size = New System.Drawing.Size(273, 287)
        Me.SplitContainer3.SplitterDistance = 181
        Me.SplitContainer3.TabIndex = 9
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Navy
        Me.GroupBox2.Controls.Add(Me.SplitContainer7)
        Me.GroupBox2.Controls.Add(Me.LblbearingShort)
        Me.GroupBox2.Controls.Add(Me.LblCountry)
        Me.GroupBox2.Controls.Add(Me.LblNote)
        Me.GroupBox2.Controls.Add(Me.LblFREQ)
        Me.GroupBox2.Controls.Add(Me.LblUTC)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(273, 181)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitContainer7.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer7.IsSplitterFixed = True
        Me.SplitContainer7.Location = New System.Drawing.Point(3, 17)
        Me.SplitContainer7.Name = "SplitContainer7"
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.LblTime)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.LabelSpot)
        Me.SplitContainer7.Size = New System.Drawing.Size(267, 28)
        Me.SplitContainer7.SplitterDistance = 104
        Me.SplitContainer7.TabIndex = 18
        '
        'LblTime
        '
        Me.LblTime.BackColor = System.Drawing.Color.DarkBlue
        Me.LblTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblTime.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTime.ForeColor = System.Drawing.Color.White
        Me.LblTime.Location = New System.Drawing.Point(0, 0)
        Me.LblTime.Name = "LblTime"
        Me.LblTime.Size = New System.Drawing.Size(104, 28)
        Me.LblTime.TabIndex = 0
        Me.LblTime.Text = "00:00:00z"
        Me.LblTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelSpot
        '
        Me.LabelSpot.BackColor = System.Drawing.Color.White
        Me.LabelSpot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSpot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelSpot.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSpot.ForeColor = System.Drawing.Color.Red
        Me.LabelSpot.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelSpot.Location = New System.Drawing.Point(0, 0)
        Me.LabelSpot.Name = "LabelSpot"
        Me.LabelSpot.Size = New System.Drawing.Size(159, 28)
        Me.LabelSpot.TabIndex = 4
        Me.LabelSpot.Text = "No Spot"
        Me.LabelSpot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblbearingShort
        '
        Me.LblbearingShort.AutoSize = True
        Me.LblbearingShort.BackColor = System.Drawing.Color.White
        Me.LblbearingShort.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblbearingShort.ForeColor = System.Drawing.Color.Navy
        Me.LblbearingShort.Location = New System.Drawing.Point(7, 152)
        Me.LblbearingShort.Name = "LblbearingShort"
        Me.LblbearingShort.Size = New System.Drawing.Size(11, 14)
        Me.LblbearingShort.TabIndex = 17
        Me.LblbearingShort.Text = "."
        Me.LblbearingShort.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblCountry
        '
        Me.LblCountry.AutoSize = True
        Me.LblCountry.BackColor = System.Drawing.Color.AliceBlue
        Me.LblCountry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCountry.ForeColor = System.Drawing.Color.Black
        Me.LblCountry.Location = New System.Drawing.Point(6, 128)
        Me.LblCountry.Name = "LblCountry"
        Me.LblCountry.Size = New System.Drawing.Size(12, 13)
        Me.LblCountry.TabIndex = 16
        Me.LblCountry.Text = "-"
        '
        'LblNote
        '
        Me.LblNote.AutoEllipsis = True
        Me.LblNote.AutoSize = True
        Me.LblNote.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNote.ForeColor = System.Drawing.Color.White
        Me.LblNote.Location = New System.Drawing.Point(6, 105)
        Me.LblNote.Name = "LblNote"
        Me.LblNote.Size = New System.Drawing.Size(12, 13)
        Me.LblNote.TabIndex = 15
        Me.LblNote.Text = "-"
        '
        'LblFREQ
        '
        Me.LblFREQ.AutoSize = True
        Me.LblFREQ.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFREQ.ForeColor = System.Drawing.Color.White
        Me.LblFREQ.Location = New System.Drawing.Point(6, 83)
        Me.LblFREQ.Name = "LblFREQ"
        Me.LblFREQ.Size = New System.Drawing.Size(12, 13)
        Me.LblFREQ.TabIndex = 14
        Me.LblFREQ.Text = "-"
        '
        'LblUTC
        '
        Me.LblUTC.AutoSize = True
        Me.LblUTC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUTC.ForeColor = System.Drawing.Color.White
        Me.LblUTC.Location = New System.Drawing.Point(6, 57)
        Me.LblUTC.Name = "LblUTC"
        Me.LblUTC.Size = New System.Drawing.Size(12, 13)
        Me.LblUTC.TabIndex = 13
        Me.LblUTC.Text = "-"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Lbltalknew)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.Location = New System.Drawing.Point(0, 47)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(273, 36)
        Me.GroupBox7.TabIndex = 9
        Me.GroupBox7.TabStop = False
        '
        'Lbltalknew
        '
        Me.Lbltalknew.AutoEllipsis = True
        Me.Lbltalknew.BackColor = System.Drawing.Color.HotPink
        Me.Lbltalknew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Lbltalknew.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbltalknew.ForeColor = System.Drawing.Color.Black
        Me.Lbltalknew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lbltalknew.Location = New System.Drawing.Point(3, 17)
        Me.Lbltalknew.Name = "Lbltalknew"
        Me.Lbltalknew.Size = New System.Drawing.Size(267, 16)
        Me.Lbltalknew.TabIndex = 10
        Me.Lbltalknew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lbltalknew.Visible = False
        '
        'GroupStanding
        '
        Me.GroupStanding.BackColor = System.Drawing.Color.DarkBlue
        Me.GroupStanding.Controls.Add(Me.LblOther)
        Me.GroupStanding.Controls.Add(Me.LBLdIGI)
        Me.GroupStanding.Controls.Add(Me.LBLrTTY)
        Me.GroupStanding.Controls.Add(Me.LblCw)
        Me.GroupStanding.Controls.Add(Me.LblPhone)
        Me.GroupStanding.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupStanding.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupStanding.ForeColor = System.Drawing.Color.White
        Me.GroupStanding.Location = New System.Drawing.Point(0, 0)
        Me.GroupStanding.Name = "GroupStanding"
        Me.GroupStanding.Size = New System.Drawing.Size(273, 47)
        Me.GroupStanding.TabIndex = 8
        Me.GroupStanding.TabStop = False
        Me.GroupStanding.Text = "Standings"
        '
        'LblOther
        '
        Me.LblOther.BackColor = System.Drawing.Color.White
        Me.LblOther.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblOther.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOther.ForeColor = System.Drawing.Color.Black
        Me.LblOther.Location = New System.Drawing.Point(210, 17)
        Me.LblOther.Name = "LblOther"
        Me.LblOther.Size = New System.Drawing.Size(47, 20)
        Me.LblOther.TabIndex = 4
        Me.LblOther.Text = "OTHER"
        Me.LblOther.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBLdIGI
        '
        Me.LBLdIGI.BackColor = System.Drawing.Color.White
        Me.LBLdIGI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBLdIGI.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLdIGI.ForeColor = System.Drawing.Color.Black
        Me.LBLdIGI.Location = New System.Drawing.Point(160, 17)
        Me.LBLdIGI.Name = "LBLdIGI"
        Me.LBLdIGI.Size = New System.Drawing.Size(45, 20)
        Me.LBLdIGI.TabIndex = 3
        Me.LBLdIGI.Text = "PSK"
        Me.LBLdIGI.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBLrTTY
        '
        Me.LBLrTTY.BackColor = System.Drawing.Color.White
        Me.LBLrTTY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LBLrTTY.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLrTTY.ForeColor = System.Drawing.Color.Black
        Me.LBLrTTY.Location = New System.Drawing.Point(110, 17)
        Me.LBLrTTY.Name = "LBLrTTY"
        Me.LBLrTTY.Size = New System.Drawing.Size(45, 20)
        Me.LBLrTTY.TabIndex = 2
        Me.LBLrTTY.Text = "RTTY"
        Me.LBLrTTY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblCw
        '
        Me.LblCw.BackColor = System.Drawing.Color.White
        Me.LblCw.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblCw.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCw.ForeColor = System.Drawing.Color.Black
        Me.LblCw.Location = New System.Drawing.Point(60, 17)
        Me.LblCw.Name = "LblCw"
        Me.LblCw.Size = New System.Drawing.Size(45, 20)
        Me.LblCw.TabIndex = 1
        Me.LblCw.Text = "CW"
        Me.LblCw.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblPhone
        '
        Me.LblPhone.BackColor = System.Drawing.Color.White
        Me.LblPhone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPhone.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPhone.ForeColor = System.Drawing.Color.Black
        Me.LblPhone.Location = New System.Drawing.Point(11, 17)
        Me.LblPhone.Name = "LblPhone"
        Me.LblPhone.Size = New System.Drawing.Size(45, 20)
        Me.LblPhone.TabIndex = 0
        Me.LblPhone.Text = "PHONE"
        Me.LblPhone.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerRadio
        '
        Me.TimerRadio.Interval = 1000
        '
        'TimerTalk
        '
        Me.TimerTalk.Interval = 1000
        '
        'MenuMessage
        '
        Me.MenuMessage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuMessage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuReadMsg, Me.ToolStripSeparator19, Me.MenuDeleteMsg})
        Me.MenuMessage.Name = "MenuMessage"
        Me.MenuMessage.Size = New System.Drawing.Size(176, 54)
        '
        'MenuReadMsg
        '
        Me.MenuReadMsg.Image = CType(resources.GetObject("MenuReadMsg.Image"), System.Drawing.Image)
        Me.MenuReadMsg.Name = "MenuReadMsg"
        Me.MenuReadMsg.Size = New System.Drawing.Size(175, 22)
        Me.MenuReadMsg.Text = "Read Message"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(172, 6)
        '
        'MenuDeleteMsg
        '
        Me.MenuDeleteMsg.Image = CType(resources.GetObject("MenuDeleteMsg.Image"), System.Drawing.Image)
        Me.MenuDeleteMsg.Name = "MenuDeleteMsg"
        Me.MenuDeleteMsg.Size = New System.Drawing.Size(175, 22)
        Me.MenuDeleteMsg.Text = "Delete Message"
        '
        'TimerWatch
        '
        Me.TimerWatch.Interval = 1000
        '
        'TimerClock
        '
        Me.TimerClock.Interval = 1000
        '
        'TimerPreamble
        '
        Me.TimerPreamble.Interval = 3000
        '
        'TimerEndSpots
        '
        Me.TimerEndSpots.Interval = 3000
        '
        'ColFrq
        '
        Me.ColFrq.HeaderText = "FREQ. (MHz)"
        Me.ColFrq.Name = "ColFrq"
        Me.ColFrq.ReadOnly = True
        Me.ColFrq.Width = 99
        '
        'ColCall
        '
        Me.ColCall.HeaderText = "CALL dx"
        Me.ColCall.Name = "ColCall"
        Me.ColCall.ReadOnly = True
        Me.ColCall.Width = 76
        '
        'ColNote
        '
        Me.ColNote.HeaderText = "Remarks"
        Me.ColNote.Name = "ColNote"
        Me.ColNote.ReadOnly = True
        Me.ColNote.Width = 60
        '
        'ColUTC
        '
        Me.ColUTC.HeaderText = "UTC"
        Me.ColUTC.Name = "ColUTC"
        Me.ColUTC.ReadOnly = True
        Me.ColUTC.Width = 54
        '
        'ColDxde
        '
        Me.ColDxde.HeaderText = "Spotter"
        Me.ColDxde.Name = "ColDxde"
        Me.ColDxde.ReadOnly = True
        Me.ColDxde.Width = 64
        '
        'ColCountry
        '
        Me.ColCountry.HeaderText = "Country"
        Me.ColCountry.Name = "ColCountry"
        Me.ColCountry.ReadOnly = True
        Me.ColCountry.Width = 84
        '
        'ColBshort
        '
        Me.ColBshort.HeaderText = "S.P."
        Me.ColBshort.Name = "ColBshort"
        Me.ColBshort.ReadOnly = True
        Me.ColBshort.ToolTipText = "Bearing short path"
        '
        'ColBlong
        '
        Me.ColBlong.HeaderText = "L.P."
        Me.ColBlong.Name = "ColBlong"
        Me.ColBlong.ReadOnly = True
        Me.ColBlong.ToolTipText = "Bearing long path"
        '
        'ColnewOne
        '
        Me.ColnewOne.HeaderText = "Information"
        Me.ColnewOne.Name = "ColnewOne"
        Me.ColnewOne.ReadOnly = True
        Me.ColnewOne.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColnewOne.Width = 61
        '
        'Collotw
        '
        Me.Collotw.HeaderText = "LoTW"
        Me.Collotw.Name = "Collotw"
        Me.Collotw.ReadOnly = True
        '
        'Colband
        '
        Me.Colband.HeaderText = "band"
        Me.Colband.Name = "Colband"
        Me.Colband.ReadOnly = True
        Me.Colband.Visible = False
        '
        'colfrq2
        '
        Me.colfrq2.HeaderText = "FREQ. (MHz)"
        Me.colfrq2.Name = "colfrq2"
        Me.colfrq2.ReadOnly = True
        Me.colfrq2.Width = 99
        '
        'colcall2
        '
        Me.colcall2.HeaderText = "CALL dx"
        Me.colcall2.Name = "colcall2"
        Me.colcall2.ReadOnly = True
        Me.colcall2.Width = 76
        '
        'colnote2
        '
        Me.colnote2.HeaderText = "Remarks"
        Me.colnote2.Name = "colnote2"
        Me.colnote2.ReadOnly = True
        Me.colnote2.Width = 60
        '
        'colutc2
        '
        Me.colutc2.HeaderText = "UTC"
        Me.colutc2.Name = "colutc2"
        Me.colutc2.ReadOnly = True
        Me.colutc2.Width = 54
        '
        'coldxde2
        '
        Me.coldxde2.HeaderText = "Spotter"
        Me.coldxde2.Name = "coldxde2"
        Me.coldxde2.ReadOnly = True
        Me.coldxde2.Width = 64
        '
        'colcountry2
        '
        Me.colcountry2.HeaderText = "Country"
        Me.colcountry2.Name = "colcountry2"
        Me.colcountry2.ReadOnly = True
        Me.colcountry2.Width = 84
        '
        'colbshort2
        '
        Me.colbshort2.HeaderText = "S.P."
        Me.colbshort2.Name = "colbshort2"
        Me.colbshort2.ReadOnly = True
        Me.colbshort2.ToolTipText = "Bearing short path"
        '
        'colblong2
        '
        Me.colblong2.HeaderText = "L.P."
        Me.colblong2.Name = "colblong2"
        Me.colblong2.ReadOnly = True
        Me.colblong2.ToolTipText = "Bearing long path"
        '
        'colnewone2
        '
        Me.colnewone2.HeaderText = "Information"
        Me.colnewone2.Name = "colnewone2"
        Me.colnewone2.ReadOnly = True
        Me.colnewone2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colnewone2.Width = 61
        '
        'collotw2
        '
        Me.collotw2.HeaderText = "LoTW"
        Me.collotw2.Name = "collotw2"
        Me.collotw2.ReadOnly = True
        '
        'Colband2
        '
        Me.Colband2.HeaderText = "Column1"
        Me.Colband2.Name = "Colband2"
        Me.Colband2.ReadOnly = True
        Me.Colband2.Visible = False
        '
        'FormCluster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Navy
        Me.ClientSize = New System.Drawing.Size(939, 312)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FormCluster"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TabText = "CLUSTER"
        Me.Text = "FormCluster"
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabCluster.ResumeLayout(False)
        Me.TabMONITOR.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabSpotdx.ResumeLayout(False)
        CType(Me.Gridspot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabBands.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.GridBands, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabShSpot.ResumeLayout(False)
        Me.TabWWV.ResumeLayout(False)
        Me.SplitWWV.Panel1.ResumeLayout(False)
        Me.SplitWWV.Panel1.PerformLayout()
        Me.SplitWWV.Panel2.ResumeLayout(False)
        Me.SplitWWV.ResumeLayout(False)
        Me.ToolWWV.ResumeLayout(False)
        Me.ToolWWV.PerformLayout()
        Me.TabMAIL.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolDIR.ResumeLayout(False)
        Me.ToolDIR.PerformLayout()
        Me.TabControLDIR.ResumeLayout(False)
        Me.TabDirList.ResumeLayout(False)
        Me.TabREADMSG.ResumeLayout(False)
        Me.TabSenMsg.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabTALK.ResumeLayout(False)
        Me.TabTalks.ResumeLayout(False)
        Me.TabChat.ResumeLayout(False)
        Me.SplitConTALK.Panel1.ResumeLayout(False)
        Me.SplitConTALK.Panel1.PerformLayout()
        Me.SplitConTALK.Panel2.ResumeLayout(False)
        Me.SplitConTALK.ResumeLayout(False)
        Me.TabCallinfo.ResumeLayout(False)
        Me.TabCallinfo.PerformLayout()
        Me.TabANN.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.PerformLayout()
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        Me.ToolANN.ResumeLayout(False)
        Me.ToolANN.PerformLayout()
        Me.TabAnnounce.ResumeLayout(False)
        Me.TabListAnn.ResumeLayout(False)
        Me.TabNewAnn.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabFilter.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabSalvaConfig.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        Me.SplitContainer8.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        CType(Me.DgCmd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.GridSeekcomment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridSeekcalls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        Me.SplitContainer7.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupStanding.ResumeLayout(False)
        Me.MenuMessage.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
