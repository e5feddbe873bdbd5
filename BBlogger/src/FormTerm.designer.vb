Partial Class FormTerm
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTerm))
        Me.mnuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenSubChannelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubCH20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetNotch = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDelAllNotches = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTxCarrier = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuCall = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuName = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuComment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuQth = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuHisRsq = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Menulocator = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator52 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerCq = New System.Windows.Forms.Timer(Me.components)
        Me.WatchAutoCq = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.XMMVView = New AxMMVARILib.AxXMMVView()
        Me.XMMVLvl = New AxMMVARILib.AxXMMVLvl()
        Me.MMVARI = New AxMMVARILib.AxMMVARI()
        Me.SplitBBT = New System.Windows.Forms.SplitContainer()
        Me.Rxwindow = New System.Windows.Forms.RichTextBox()
        Me.LblInfo = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtnATC = New System.Windows.Forms.Button()
        Me.BtnFFT = New System.Windows.Forms.Button()
        Me.BtnWT = New System.Windows.Forms.Button()
        Me.LblAutocq = New System.Windows.Forms.Label()
        Me.LblSN = New System.Windows.Forms.Label()
        Me.LblSalvaQso = New System.Windows.Forms.Label()
        Me.OffsetFq = New System.Windows.Forms.NumericUpDown()
        Me.TxWindow = New System.Windows.Forms.RichTextBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.Macro1 = New System.Windows.Forms.ToolStripButton()
        Me.Macro2 = New System.Windows.Forms.ToolStripButton()
        Me.Macro3 = New System.Windows.Forms.ToolStripButton()
        Me.Macro4 = New System.Windows.Forms.ToolStripButton()
        Me.Macro5 = New System.Windows.Forms.ToolStripButton()
        Me.Macro6 = New System.Windows.Forms.ToolStripButton()
        Me.Macro7 = New System.Windows.Forms.ToolStripButton()
        Me.Macro8 = New System.Windows.Forms.ToolStripButton()
        Me.Macro9 = New System.Windows.Forms.ToolStripButton()
        Me.Macro10 = New System.Windows.Forms.ToolStripButton()
        Me.Macro11 = New System.Windows.Forms.ToolStripButton()
        Me.Macro12 = New System.Windows.Forms.ToolStripButton()
        Me.Macro13 = New System.Windows.Forms.ToolStripButton()
        Me.Macro14 = New System.Windows.Forms.ToolStripButton()
        Me.Macro15 = New System.Windows.Forms.ToolStripButton()
        Me.Macro16 = New System.Windows.Forms.ToolStripButton()
        Me.Macro17 = New System.Windows.Forms.ToolStripButton()
        Me.Macro18 = New System.Windows.Forms.ToolStripButton()
        Me.Macro19 = New System.Windows.Forms.ToolStripButton()
        Me.Macro20 = New System.Windows.Forms.ToolStripButton()
        Me.TimerUtc = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ScoreBox = New System.Windows.Forms.GroupBox()
        Me.LblPoints = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LblCallWkd = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LblEqsl = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CmbQslS = New System.Windows.Forms.ComboBox()
        Me.CheckSaverx = New System.Windows.Forms.CheckBox()
        Me.LblLotw = New System.Windows.Forms.Label()
        Me.LblEpc = New System.Windows.Forms.Label()
        Me.TextRSTr = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LblModesetting = New System.Windows.Forms.Label()
        Me.LblUtc = New System.Windows.Forms.Label()
        Me.TextUtc = New System.Windows.Forms.TextBox()
        Me.TextNumber = New System.Windows.Forms.TextBox()
        Me.CmbBand = New System.Windows.Forms.ComboBox()
        Me.CmbMode = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextRSTs = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextCOMMENT = New System.Windows.Forms.TextBox()
        Me.TextLOCATOR = New System.Windows.Forms.TextBox()
        Me.TextQTH = New System.Windows.Forms.TextBox()
        Me.TextNAME = New System.Windows.Forms.TextBox()
        Me.TextCALL = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.CheckAutoQso = New System.Windows.Forms.CheckBox()
        Me.ToolBBtermSet2 = New System.Windows.Forms.ToolStrip()
        Me.Btnsetting = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnMytag = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator41 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolScope = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolNet = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.WidthOfdisplayeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Hz400 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Hz800 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Hz1000 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.Hz2000 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.Hz3000 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.RTTYFilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FiltroIIR = New System.Windows.Forms.ToolStripMenuItem()
        Me.FiltroFFT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdTx = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuPopup.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.XMMVView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XMMVLvl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MMVARI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitBBT.Panel1.SuspendLayout()
        Me.SplitBBT.Panel2.SuspendLayout()
        Me.SplitBBT.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.OffsetFq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ScoreBox.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolBBtermSet2.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuPopup
        '
        Me.mnuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenSubChannelsToolStripMenuItem, Me.ToolStripSeparator3, Me.mnuSetNotch, Me.ToolStripSeparator7, Me.mnuDelAllNotches, Me.ToolStripSeparator8, Me.mnuTxCarrier, Me.ToolStripSeparator2})
        Me.mnuPopup.Name = "mnuPopup"
        Me.mnuPopup.Size = New System.Drawing.Size(193, 116)
        '
        'OpenSubChannelsToolStripMenuItem
        '
        Me.OpenSubChannelsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SubCH1, Me.SubCH2, Me.SubCH3, Me.SubCH4, Me.SubCH5, Me.SubCH6, Me.SubCH7, Me.SubCH8, Me.SubCH9, Me.SubCH10, Me.SubCH11, Me.SubCH12, Me.SubCH13, Me.SubCH14, Me.SubCH15, Me.SubCH16, Me.SubCH17, Me.SubCH18, Me.SubCH19, Me.SubCH20})
        Me.OpenSubChannelsToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenSubChannelsToolStripMenuItem.ForeColor = System.Drawing.Color.Blue
        Me.OpenSubChannelsToolStripMenuItem.Name = "OpenSubChannelsToolStripMenuItem"
        Me.OpenSubChannelsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.OpenSubChannelsToolStripMenuItem.Text = "Open SubChannels"
        '
        'SubCH1
        '
        Me.SubCH1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH1.Name = "SubCH1"
        Me.SubCH1.Size = New System.Drawing.Size(117, 22)
        Me.SubCH1.Text = "CH 1"
        '
        'SubCH2
        '
        Me.SubCH2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH2.Name = "SubCH2"
        Me.SubCH2.Size = New System.Drawing.Size(117, 22)
        Me.SubCH2.Text = "CH 2"
        '
        'SubCH3
        '
        Me.SubCH3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH3.Name = "SubCH3"
        Me.SubCH3.Size = New System.Drawing.Size(117, 22)
        Me.SubCH3.Text = "CH 3"
        '
        'SubCH4
        '
        Me.SubCH4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH4.Name = "SubCH4"
        Me.SubCH4.Size = New System.Drawing.Size(117, 22)
        Me.SubCH4.Text = "CH 4"
        '
        'SubCH5
        '
        Me.SubCH5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH5.Name = "SubCH5"
        Me.SubCH5.Size = New System.Drawing.Size(117, 22)
        Me.SubCH5.Text = "CH 5"
        '
        'SubCH6
        '
        Me.SubCH6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH6.Name = "SubCH6"
        Me.SubCH6.Size = New System.Drawing.Size(117, 22)
        Me.SubCH6.Text = "CH 6"
        '
        'SubCH7
        '
        Me.SubCH7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH7.Name = "SubCH7"
        Me.SubCH7.Size = New System.Drawing.Size(117, 22)
        Me.SubCH7.Text = "CH 7"
        '
        'SubCH8
        '
        Me.SubCH8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH8.Name = "SubCH8"
        Me.SubCH8.Size = New System.Drawing.Size(117, 22)
        Me.SubCH8.Text = "CH 8"
        '
        'SubCH9
        '
        Me.SubCH9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH9.Name = "SubCH9"
        Me.SubCH9.Size = New System.Drawing.Size(117, 22)
        Me.SubCH9.Text = "CH 9"
        '
        'SubCH10
        '
        Me.SubCH10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH10.Name = "SubCH10"
        Me.SubCH10.Size = New System.Drawing.Size(117, 22)
        Me.SubCH10.Text = "CH 10"
        '
        'SubCH11
        '
        Me.SubCH11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH11.Name = "SubCH11"
        Me.SubCH11.Size = New System.Drawing.Size(117, 22)
        Me.SubCH11.Text = "CH 11"
        '
        'SubCH12
        '
        Me.SubCH12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH12.Name = "SubCH12"
        Me.SubCH12.Size = New System.Drawing.Size(117, 22)
        Me.SubCH12.Text = "CH 12"
        '
        'SubCH13
        '
        Me.SubCH13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH13.Name = "SubCH13"
        Me.SubCH13.Size = New System.Drawing.Size(117, 22)
        Me.SubCH13.Text = "CH 13"
        '
        'SubCH14
        '
        Me.SubCH14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH14.Name = "SubCH14"
        Me.SubCH14.Size = New System.Drawing.Size(117, 22)
        Me.SubCH14.Text = "CH 14"
        '
        'SubCH15
        '
        Me.SubCH15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH15.Name = "SubCH15"
        Me.SubCH15.Size = New System.Drawing.Size(117, 22)
        Me.SubCH15.Text = "CH 15"
        '
        'SubCH16
        '
        Me.SubCH16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH16.Name = "SubCH16"
        Me.SubCH16.Size = New System.Drawing.Size(117, 22)
        Me.SubCH16.Text = "CH 16"
        '
        'SubCH17
        '
        Me.SubCH17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH17.Name = "SubCH17"
        Me.SubCH17.Size = New System.Drawing.Size(117, 22)
        Me.SubCH17.Text = "CH 17"
        '
        'SubCH18
        '
        Me.SubCH18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH18.Name = "SubCH18"
        Me.SubCH18.Size = New System.Drawing.Size(117, 22)
        Me.SubCH18.Text = "CH 18"
        '
        'SubCH19
        '
        Me.SubCH19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH19.Name = "SubCH19"
        Me.SubCH19.Size = New System.Drawing.Size(117, 22)
        Me.SubCH19.Text = "CH 19"
        '
        'SubCH20
        '
        Me.SubCH20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SubCH20.Name = "SubCH20"
        Me.SubCH20.Size = New System.Drawing.Size(117, 22)
        Me.SubCH20.Text = "CH 20"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(189, 6)
        '
        'mnuSetNotch
        '
        Me.mnuSetNotch.Name = "mnuSetNotch"
        Me.mnuSetNotch.Size = New System.Drawing.Size(192, 22)
        Me.mnuSetNotch.Text = "&Set notch on here"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(189, 6)
        '
        'mnuDelAllNotches
        '
        Me.mnuDelAllNotches.ForeColor = System.Drawing.Color.Red
        Me.mnuDelAllNotches.Name = "mnuDelAllNotches"
        Me.mnuDelAllNotches.Size = New System.Drawing.Size(192, 22)
        Me.mnuDelAllNotches.Text = "&Delete all notches"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(189, 6)
        '
        'mnuTxCarrier
        '
        Me.mnuTxCarrier.Name = "mnuTxCarrier"
        Me.mnuTxCarrier.Size = New System.Drawing.Size(192, 22)
        Me.mnuTxCarrier.Text = "Set &TX Carrier on here"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(189, 6)
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCall, Me.ToolStripSeparator28, Me.MenuName, Me.ToolStripSeparator29, Me.MenuComment, Me.ToolStripSeparator34, Me.MenuQth, Me.ToolStripSeparator9, Me.MenuHisRsq, Me.ToolStripSeparator1, Me.Menulocator, Me.ToolStripSeparator52, Me.MenuClear})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(132, 194)
        '
        'MenuCall
        '
        Me.MenuCall.Image = CType(resources.GetObject("MenuCall.Image"), System.Drawing.Image)
        Me.MenuCall.Name = "MenuCall"
        Me.MenuCall.Size = New System.Drawing.Size(131, 22)
        Me.MenuCall.Text = "CallSign"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(128, 6)
        '
        'MenuName
        '
        Me.MenuName.Image = CType(resources.GetObject("MenuName.Image"), System.Drawing.Image)
        Me.MenuName.Name = "MenuName"
        Me.MenuName.Size = New System.Drawing.Size(131, 22)
        Me.MenuName.Text = "Name"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(128, 6)
        '
        'MenuComment
        '
        Me.MenuComment.Image = CType(resources.GetObject("MenuComment.Image"), System.Drawing.Image)
        Me.MenuComment.Name = "MenuComment"
        Me.MenuComment.Size = New System.Drawing.Size(131, 22)
        Me.MenuComment.Text = "Comment"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(128, 6)
        '
        'MenuQth
        '
        Me.MenuQth.Image = CType(resources.GetObject("MenuQth.Image"), System.Drawing.Image)
        Me.MenuQth.Name = "MenuQth"
        Me.MenuQth.Size = New System.Drawing.Size(131, 22)
        Me.MenuQth.Text = "Qth"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(128, 6)
        '
        'MenuHisRsq
        '
        Me.MenuHisRsq.Image = CType(resources.GetObject("MenuHisRsq.Image"), System.Drawing.Image)
        Me.MenuHisRsq.Name = "MenuHisRsq"
        Me.MenuHisRsq.Size = New System.Drawing.Size(131, 22)
        Me.MenuHisRsq.Text = "RSQr"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(128, 6)
        '
        'Menulocator
        '
        Me.Menulocator.Image = CType(resources.GetObject("Menulocator.Image"), System.Drawing.Image)
        Me.Menulocator.Name = "Menulocator"
        Me.Menulocator.Size = New System.Drawing.Size(131, 22)
        Me.Menulocator.Text = "Locator"
        '
        'ToolStripSeparator52
        '
        Me.ToolStripSeparator52.Name = "ToolStripSeparator52"
        Me.ToolStripSeparator52.Size = New System.Drawing.Size(128, 6)
        '
        'MenuClear
        '
        Me.MenuClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuClear.Image = CType(resources.GetObject("MenuClear.Image"), System.Drawing.Image)
        Me.MenuClear.Name = "MenuClear"
        Me.MenuClear.Size = New System.Drawing.Size(131, 22)
        Me.MenuClear.Text = "Clear All"
        '
        'WatchAutoCq
        '
        Me.WatchAutoCq.Interval = 500
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer1.Location = New System.Drawing.Point(245, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.XMMVView)
        Me.SplitContainer1.Panel1.Controls.Add(Me.XMMVLvl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.MMVARI)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitBBT)
        Me.SplitContainer1.Size = New System.Drawing.Size(681, 358)
        Me.SplitContainer1.SplitterDistance = 78
        Me.SplitContainer1.TabIndex = 10
        '
        'XMMVView
        '
        Me.XMMVView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XMMVView.Enabled = True
        Me.XMMVView.Location = New System.Drawing.Point(11, 0)
        Me.XMMVView.Name = "XMMVView"
        Me.XMMVView.OcxState = CType(resources.GetObject("XMMVView.OcxState"), System.Windows.Forms.AxHost.State)
        Me.XMMVView.Size = New System.Drawing.Size(668, 76)
        Me.XMMVView.TabIndex = 21
        '
        'XMMVLvl
        '
        Me.XMMVLvl.Dock = System.Windows.Forms.DockStyle.Left
        Me.XMMVLvl.Enabled = True
        Me.XMMVLvl.Location = New System.Drawing.Point(0, 0)
        Me.XMMVLvl.Name = "XMMVLvl"
        Me.XMMVLvl.OcxState = CType(resources.GetObject("XMMVLvl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.XMMVLvl.Size = New System.Drawing.Size(11, 76)
        Me.XMMVLvl.TabIndex = 1
        '
        'MMVARI
        '
        Me.MMVARI.Enabled = True
        Me.MMVARI.Location = New System.Drawing.Point(24, 113)
        Me.MMVARI.Name = "MMVARI"
        Me.MMVARI.OcxState = CType(resources.GetObject("MMVARI.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MMVARI.Size = New System.Drawing.Size(39, 20)
        Me.MMVARI.TabIndex = 0
        Me.MMVARI.Visible = False
        '
        'SplitBBT
        '
        Me.SplitBBT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitBBT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitBBT.Location = New System.Drawing.Point(0, 0)
        Me.SplitBBT.Name = "SplitBBT"
        Me.SplitBBT.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitBBT.Panel1
        '
        Me.SplitBBT.Panel1.Controls.Add(Me.Rxwindow)
        Me.SplitBBT.Panel1.Controls.Add(Me.LblInfo)
        Me.SplitBBT.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitBBT.Panel2
        '
        Me.SplitBBT.Panel2.Controls.Add(Me.TxWindow)
        Me.SplitBBT.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitBBT.Size = New System.Drawing.Size(681, 276)
        Me.SplitBBT.SplitterDistance = 160
        Me.SplitBBT.TabIndex = 14
        '
        'Rxwindow
        '
        Me.Rxwindow.AcceptsTab = True
        Me.Rxwindow.BackColor = System.Drawing.Color.White
        Me.Rxwindow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Rxwindow.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rxwindow.Location = New System.Drawing.Point(0, 34)
        Me.Rxwindow.Name = "Rxwindow"
        Me.Rxwindow.ReadOnly = True
        Me.Rxwindow.Size = New System.Drawing.Size(679, 124)
        Me.Rxwindow.TabIndex = 12
        Me.Rxwindow.Text = ""
        '
        'LblInfo
        '
        Me.LblInfo.BackColor = System.Drawing.Color.White
        Me.LblInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LblInfo.Location = New System.Drawing.Point(0, 21)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(679, 13)
        Me.LblInfo.TabIndex = 11
        Me.LblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.BtnATC)
        Me.Panel1.Controls.Add(Me.BtnFFT)
        Me.Panel1.Controls.Add(Me.BtnWT)
        Me.Panel1.Controls.Add(Me.LblAutocq)
        Me.Panel1.Controls.Add(Me.LblSN)
        Me.Panel1.Controls.Add(Me.LblSalvaQso)
        Me.Panel1.Controls.Add(Me.OffsetFq)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(679, 21)
        Me.Panel1.TabIndex = 10
        '
        'BtnATC
        '
        Me.BtnATC.Location = New System.Drawing.Point(400, 0)
        Me.BtnATC.Name = "BtnATC"
        Me.BtnATC.Size = New System.Drawing.Size(52, 20)
        Me.BtnATC.TabIndex = 23
        Me.BtnATC.Text = "AFC"
        Me.BtnATC.UseVisualStyleBackColor = True
        '
        'BtnFFT
        '
        Me.BtnFFT.Location = New System.Drawing.Point(342, 0)
        Me.BtnFFT.Name = "BtnFFT"
        Me.BtnFFT.Size = New System.Drawing.Size(52, 20)
        Me.BtnFFT.TabIndex = 22
        Me.BtnFFT.Text = "FFT"
        Me.BtnFFT.UseVisualStyleBackColor = True
        '
        'BtnWT
        '
        Me.BtnWT.Location = New System.Drawing.Point(284, 0)
        Me.BtnWT.Name = "BtnWT"
        Me.BtnWT.Size = New System.Drawing.Size(52, 20)
        Me.BtnWT.TabIndex = 21
        Me.BtnWT.Text = "W.F."
        Me.BtnWT.UseVisualStyleBackColor = True
        '
        'LblAutocq
        '
        Me.LblAutocq.AutoSize = True
        Me.LblAutocq.BackColor = System.Drawing.Color.Red
        Me.LblAutocq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblAutocq.Dock = System.Windows.Forms.DockStyle.Right
        Me.LblAutocq.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LblAutocq.Location = New System.Drawing.Point(536, 0)
        Me.LblAutocq.Name = "LblAutocq"
        Me.LblAutocq.Size = New System.Drawing.Size(143, 15)
        Me.LblAutocq.TabIndex = 20
        Me.LblAutocq.Text = "Calling AutoCq (Esc to stop)"
        Me.LblAutocq.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblSN
        '
        Me.LblSN.BackColor = System.Drawing.Color.Black
        Me.LblSN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblSN.Dock = System.Windows.Forms.DockStyle.Left
        Me.LblSN.ForeColor = System.Drawing.Color.Lime
        Me.LblSN.Location = New System.Drawing.Point(181, 0)
        Me.LblSN.Name = "LblSN"
        Me.LblSN.Size = New System.Drawing.Size(83, 21)
        Me.LblSN.TabIndex = 19
        Me.LblSN.Text = "S/N"
        Me.LblSN.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblSalvaQso
        '
        Me.LblSalvaQso.BackColor = System.Drawing.Color.Black
        Me.LblSalvaQso.Dock = System.Windows.Forms.DockStyle.Left
        Me.LblSalvaQso.ForeColor = System.Drawing.Color.Yellow
        Me.LblSalvaQso.Location = New System.Drawing.Point(57, 0)
        Me.LblSalvaQso.Name = "LblSalvaQso"
        Me.LblSalvaQso.Size = New System.Drawing.Size(124, 21)
        Me.LblSalvaQso.TabIndex = 18
        Me.LblSalvaQso.Text = "F12 Save Qso"
        Me.LblSalvaQso.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'OffsetFq
        '
        Me.OffsetFq.Dock = System.Windows.Forms.DockStyle.Left
        Me.OffsetFq.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OffsetFq.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.OffsetFq.Location = New System.Drawing.Point(0, 0)
        Me.OffsetFq.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.OffsetFq.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.OffsetFq.Name = "OffsetFq"
        Me.OffsetFq.Size = New System.Drawing.Size(57, 18)
        Me.OffsetFq.TabIndex = 17
        '
        'TxWindow
        '
        Me.TxWindow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxWindow.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxWindow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxWindow.Location = New System.Drawing.Point(0, 25)
        Me.TxWindow.Name = "TxWindow"
        Me.TxWindow.Size = New System.Drawing.Size(679, 85)
        Me.TxWindow.TabIndex = 7
        Me.TxWindow.Text = ""
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Macro1, Me.Macro2, Me.Macro3, Me.Macro4, Me.Macro5, Me.Macro6, Me.Macro7, Me.Macro8, Me.Macro9, Me.Macro10, Me.Macro11, Me.Macro12, Me.Macro13, Me.Macro14, Me.Macro15, Me.Macro16, Me.Macro17, Me.Macro18, Me.Macro19, Me.Macro20})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(679, 25)
        Me.ToolStrip2.TabIndex = 6
        Me.ToolStrip2.Text = "Ctrl+F1"
        '
        'Macro1
        '
        Me.Macro1.Image = CType(resources.GetObject("Macro1.Image"), System.Drawing.Image)
        Me.Macro1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro1.Name = "Macro1"
        Me.Macro1.Size = New System.Drawing.Size(63, 22)
        Me.Macro1.Text = "Macro1"
        Me.Macro1.ToolTipText = "Ctrl+F1"
        '
        'Macro2
        '
        Me.Macro2.Image = CType(resources.GetObject("Macro2.Image"), System.Drawing.Image)
        Me.Macro2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro2.Name = "Macro2"
        Me.Macro2.Size = New System.Drawing.Size(63, 22)
        Me.Macro2.Text = "Macro2"
        Me.Macro2.ToolTipText = "Ctrl+F2"
        '
        'Macro3
        '
        Me.Macro3.Image = CType(resources.GetObject("Macro3.Image"), System.Drawing.Image)
        Me.Macro3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro3.Name = "Macro3"
        Me.Macro3.Size = New System.Drawing.Size(63, 22)
        Me.Macro3.Text = "Macro3"
        Me.Macro3.ToolTipText = "Ctrl+F3"
        '
        'Macro4
        '
        Me.Macro4.Image = CType(resources.GetObject("Macro4.Image"), System.Drawing.Image)
        Me.Macro4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro4.Name = "Macro4"
        Me.Macro4.Size = New System.Drawing.Size(63, 22)
        Me.Macro4.Text = "Macro4"
        Me.Macro4.ToolTipText = "Ctrl+F4"
        '
        'Macro5
        '
        Me.Macro5.Image = CType(resources.GetObject("Macro5.Image"), System.Drawing.Image)
        Me.Macro5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro5.Name = "Macro5"
        Me.Macro5.Size = New System.Drawing.Size(63, 22)
        Me.Macro5.Text = "Macro5"
        Me.Macro5.ToolTipText = "Ctrl+F5"
        '
        'Macro6
        '
        Me.Macro6.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro6.Image = CType(resources.GetObject("Macro6.Image"), System.Drawing.Image)
        Me.Macro6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro6.Name = "Macro6"
        Me.Macro6.Size = New System.Drawing.Size(63, 22)
        Me.Macro6.Text = "Macro6"
        Me.Macro6.ToolTipText = "Ctrl+F6"
        '
        'Macro7
        '
        Me.Macro7.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro7.Image = CType(resources.GetObject("Macro7.Image"), System.Drawing.Image)
        Me.Macro7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro7.Name = "Macro7"
        Me.Macro7.Size = New System.Drawing.Size(63, 22)
        Me.Macro7.Text = "Macro7"
        Me.Macro7.ToolTipText = "Ctrl+F7"
        '
        'Macro8
        '
        Me.Macro8.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro8.Image = CType(resources.GetObject("Macro8.Image"), System.Drawing.Image)
        Me.Macro8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro8.Name = "Macro8"
        Me.Macro8.Size = New System.Drawing.Size(63, 22)
        Me.Macro8.Text = "Macro8"
        Me.Macro8.ToolTipText = "Ctrl+F8"
        '
        'Macro9
        '
        Me.Macro9.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro9.Image = CType(resources.GetObject("Macro9.Image"), System.Drawing.Image)
        Me.Macro9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro9.Name = "Macro9"
        Me.Macro9.Size = New System.Drawing.Size(63, 22)
        Me.Macro9.Text = "Macro9"
        Me.Macro9.ToolTipText = "Ctrl+F9"
        '
        'Macro10
        '
        Me.Macro10.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro10.Image = CType(resources.GetObject("Macro10.Image"), System.Drawing.Image)
        Me.Macro10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro10.Name = "Macro10"
        Me.Macro10.Size = New System.Drawing.Size(70, 22)
        Me.Macro10.Text = "Macro10"
        Me.Macro10.ToolTipText = "Ctrl+F10"
        '
        'Macro11
        '
        Me.Macro11.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro11.Image = CType(resources.GetObject("Macro11.Image"), System.Drawing.Image)
        Me.Macro11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro11.Name = "Macro11"
        Me.Macro11.Size = New System.Drawing.Size(70, 20)
        Me.Macro11.Text = "Macro11"
        Me.Macro11.ToolTipText = "Ctrl+F1"
        '
        'Macro12
        '
        Me.Macro12.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro12.Image = CType(resources.GetObject("Macro12.Image"), System.Drawing.Image)
        Me.Macro12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro12.Name = "Macro12"
        Me.Macro12.Size = New System.Drawing.Size(70, 20)
        Me.Macro12.Text = "Macro12"
        Me.Macro12.ToolTipText = "Ctrl+F2"
        '
        'Macro13
        '
        Me.Macro13.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro13.Image = CType(resources.GetObject("Macro13.Image"), System.Drawing.Image)
        Me.Macro13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro13.Name = "Macro13"
        Me.Macro13.Size = New System.Drawing.Size(70, 20)
        Me.Macro13.Text = "Macro13"
        Me.Macro13.ToolTipText = "Ctrl+F3"
        '
        'Macro14
        '
        Me.Macro14.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro14.Image = CType(resources.GetObject("Macro14.Image"), System.Drawing.Image)
        Me.Macro14.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro14.Name = "Macro14"
        Me.Macro14.Size = New System.Drawing.Size(70, 20)
        Me.Macro14.Text = "Macro14"
        Me.Macro14.ToolTipText = "Ctrl+F4"
        '
        'Macro15
        '
        Me.Macro15.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro15.Image = CType(resources.GetObject("Macro15.Image"), System.Drawing.Image)
        Me.Macro15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro15.Name = "Macro15"
        Me.Macro15.Size = New System.Drawing.Size(70, 20)
        Me.Macro15.Text = "Macro15"
        Me.Macro15.ToolTipText = "Ctrl+F5"
        '
        'Macro16
        '
        Me.Macro16.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro16.Image = CType(resources.GetObject("Macro16.Image"), System.Drawing.Image)
        Me.Macro16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro16.Name = "Macro16"
        Me.Macro16.Size = New System.Drawing.Size(70, 20)
        Me.Macro16.Text = "Macro16"
        Me.Macro16.ToolTipText = "Ctrl+F6"
        '
        'Macro17
        '
        Me.Macro17.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro17.Image = CType(resources.GetObject("Macro17.Image"), System.Drawing.Image)
        Me.Macro17.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro17.Name = "Macro17"
        Me.Macro17.Size = New System.Drawing.Size(70, 20)
        Me.Macro17.Text = "Macro17"
        Me.Macro17.ToolTipText = "Ctrl+F7"
        '
        'Macro18
        '
        Me.Macro18.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro18.Image = CType(resources.GetObject("Macro18.Image"), System.Drawing.Image)
        Me.Macro18.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro18.Name = "Macro18"
        Me.Macro18.Size = New System.Drawing.Size(70, 20)
        Me.Macro18.Text = "Macro18"
        Me.Macro18.ToolTipText = "Ctrl+F8"
        '
        'Macro19
        '
        Me.Macro19.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro19.Image = CType(resources.GetObject("Macro19.Image"), System.Drawing.Image)
        Me.Macro19.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro19.Name = "Macro19"
        Me.Macro19.Size = New System.Drawing.Size(70, 20)
        Me.Macro19.Text = "Macro19"
        Me.Macro19.ToolTipText = "Ctrl+F9"
        '
        'Macro20
        '
        Me.Macro20.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Macro20.Image = CType(resources.GetObject("Macro20.Image"), System.Drawing.Image)
        Me.Macro20.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Macro20.Name = "Macro20"
        Me.Macro20.Size = New System.Drawing.Size(70, 20)
        Me.Macro20.Text = "Macro20"
        Me.Macro20.ToolTipText = "Ctrl+F10"
        '
        'TimerUtc
        '
        Me.TimerUtc.Enabled = True
        Me.TimerUtc.Interval = 1000
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Left
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.Color.Gainsboro
        Me.SplitContainer2.Panel2.ForeColor = System.Drawing.Color.Navy
        Me.SplitContainer2.Panel2Collapsed = True
        Me.SplitContainer2.Size = New System.Drawing.Size(245, 358)
        Me.SplitContainer2.SplitterDistance = 120
        Me.SplitContainer2.TabIndex = 9
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(245, 358)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ScoreBox)
        Me.TabPage1.Controls.Add(Me.LblEqsl)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.CmbQslS)
        Me.TabPage1.Controls.Add(Me.CheckSaverx)
        Me.TabPage1.Controls.Add(Me.LblLotw)
        Me.TabPage1.Controls.Add(Me.LblEpc)
        Me.TabPage1.Controls.Add(Me.TextRSTr)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.LblModesetting)
        Me.TabPage1.Controls.Add(Me.LblUtc)
        Me.TabPage1.Controls.Add(Me.TextUtc)
        Me.TabPage1.Controls.Add(Me.TextNumber)
        Me.TabPage1.Controls.Add(Me.CmbBand)
        Me.TabPage1.Controls.Add(Me.CmbMode)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.TextRSTs)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.TextCOMMENT)
        Me.TabPage1.Controls.Add(Me.TextLOCATOR)
        Me.TabPage1.Controls.Add(Me.TextQTH)
        Me.TabPage1.Controls.Add(Me.TextNAME)
        Me.TabPage1.Controls.Add(Me.TextCALL)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(237, 332)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Info"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ScoreBox
        '
        Me.ScoreBox.BackColor = System.Drawing.Color.White
        Me.ScoreBox.Controls.Add(Me.LblPoints)
        Me.ScoreBox.Controls.Add(Me.Label22)
        Me.ScoreBox.Controls.Add(Me.LblCallWkd)
        Me.ScoreBox.Controls.Add(Me.Label16)
        Me.ScoreBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScoreBox.Location = New System.Drawing.Point(69, 277)
        Me.ScoreBox.Name = "ScoreBox"
        Me.ScoreBox.Size = New System.Drawing.Size(153, 52)
        Me.ScoreBox.TabIndex = 103
        Me.ScoreBox.TabStop = False
        Me.ScoreBox.Text = "Score"
        '
        'LblPoints
        '
        Me.LblPoints.AutoSize = True
        Me.LblPoints.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPoints.Location = New System.Drawing.Point(93, 31)
        Me.LblPoints.Name = "LblPoints"
        Me.LblPoints.Size = New System.Drawing.Size(16, 16)
        Me.LblPoints.TabIndex = 3
        Me.LblPoints.Text = "0"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Purple
        Me.Label22.Location = New System.Drawing.Point(15, 34)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(77, 13)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "Points       ->"
        '
        'LblCallWkd
        '
        Me.LblCallWkd.AutoSize = True
        Me.LblCallWkd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCallWkd.Location = New System.Drawing.Point(93, 14)
        Me.LblCallWkd.Name = "LblCallWkd"
        Me.LblCallWkd.Size = New System.Drawing.Size(16, 16)
        Me.LblCallWkd.TabIndex = 1
        Me.LblCallWkd.Text = "0"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Purple
        Me.Label16.Location = New System.Drawing.Point(15, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(76, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Calls wkd ->"
        '
        'LblEqsl
        '
        Me.LblEqsl.BackColor = System.Drawing.Color.Yellow
        Me.LblEqsl.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEqsl.ForeColor = System.Drawing.Color.Black
        Me.LblEqsl.Location = New System.Drawing.Point(166, 35)
        Me.LblEqsl.Name = "LblEqsl"
        Me.LblEqsl.Size = New System.Drawing.Size(43, 12)
        Me.LblEqsl.TabIndex = 76
        Me.LblEqsl.Text = "eQSL"
        Me.LblEqsl.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(149, 117)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(34, 13)
        Me.Label11.TabIndex = 75
        Me.Label11.Text = "QSLs"
        '
        'CmbQslS
        '
        Me.CmbQslS.BackColor = System.Drawing.Color.White
        Me.CmbQslS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbQslS.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbQslS.FormattingEnabled = True
        Me.CmbQslS.Items.AddRange(New Object() {"N", "Y", "D", "I", "O"})
        Me.CmbQslS.Location = New System.Drawing.Point(188, 116)
        Me.CmbQslS.Name = "CmbQslS"
        Me.CmbQslS.Size = New System.Drawing.Size(36, 19)
        Me.CmbQslS.TabIndex = 74
        '
        'CheckSaverx
        '
        Me.CheckSaverx.AutoSize = True
        Me.CheckSaverx.ForeColor = System.Drawing.Color.DimGray
        Me.CheckSaverx.Location = New System.Drawing.Point(155, 225)
        Me.CheckSaverx.Name = "CheckSaverx"
        Me.CheckSaverx.Size = New System.Drawing.Size(80, 17)
        Me.CheckSaverx.TabIndex = 49
        Me.CheckSaverx.Text = "LogOnFile"
        Me.CheckSaverx.UseVisualStyleBackColor = True
        '
        'LblLotw
        '
        Me.LblLotw.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblLotw.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLotw.ForeColor = System.Drawing.Color.White
        Me.LblLotw.Location = New System.Drawing.Point(68, 35)
        Me.LblLotw.Name = "LblLotw"
        Me.LblLotw.Size = New System.Drawing.Size(43, 12)
        Me.LblLotw.TabIndex = 46
        Me.LblLotw.Text = "LoTw"
        Me.LblLotw.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblEpc
        '
        Me.LblEpc.BackColor = System.Drawing.Color.Orange
        Me.LblEpc.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEpc.ForeColor = System.Drawing.Color.Black
        Me.LblEpc.Location = New System.Drawing.Point(117, 35)
        Me.LblEpc.Name = "LblEpc"
        Me.LblEpc.Size = New System.Drawing.Size(43, 12)
        Me.LblEpc.TabIndex = 44
        Me.LblEpc.Text = "EPC"
        Me.LblEpc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TextRSTr
        '
        Me.TextRSTr.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextRSTr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextRSTr.ForeColor = System.Drawing.Color.Black
        Me.TextRSTr.Location = New System.Drawing.Point(69, 114)
        Me.TextRSTr.MaxLength = 3
        Me.TextRSTr.Name = "TextRSTr"
        Me.TextRSTr.Size = New System.Drawing.Size(61, 21)
        Me.TextRSTr.TabIndex = 31
        Me.TextRSTr.Text = "599"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(8, 119)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 11)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "RSQr"
        '
        'LblModesetting
        '
        Me.LblModesetting.BackColor = System.Drawing.Color.Blue
        Me.LblModesetting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblModesetting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblModesetting.ForeColor = System.Drawing.Color.White
        Me.LblModesetting.Location = New System.Drawing.Point(163, 168)
        Me.LblModesetting.Name = "LblModesetting"
        Me.LblModesetting.Size = New System.Drawing.Size(62, 20)
        Me.LblModesetting.TabIndex = 42
        Me.LblModesetting.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblUtc
        '
        Me.LblUtc.AutoSize = True
        Me.LblUtc.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUtc.ForeColor = System.Drawing.Color.Blue
        Me.LblUtc.Location = New System.Drawing.Point(136, 146)
        Me.LblUtc.Name = "LblUtc"
        Me.LblUtc.Size = New System.Drawing.Size(36, 11)
        Me.LblUtc.TabIndex = 41
        Me.LblUtc.Text = "UTC >"
        '
        'TextUtc
        '
        Me.TextUtc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextUtc.ForeColor = System.Drawing.Color.Black
        Me.TextUtc.Location = New System.Drawing.Point(181, 144)
        Me.TextUtc.Name = "TextUtc"
        Me.TextUtc.Size = New System.Drawing.Size(46, 21)
        Me.TextUtc.TabIndex = 40
        '
        'TextNumber
        '
        Me.TextNumber.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextNumber.ForeColor = System.Drawing.Color.Black
        Me.TextNumber.Location = New System.Drawing.Point(181, 87)
        Me.TextNumber.Name = "TextNumber"
        Me.TextNumber.Size = New System.Drawing.Size(46, 21)
        Me.TextNumber.TabIndex = 29
        '
        'CmbBand
        '
        Me.CmbBand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBand.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBand.ForeColor = System.Drawing.Color.Black
        Me.CmbBand.FormattingEnabled = True
        Me.CmbBand.Location = New System.Drawing.Point(70, 141)
        Me.CmbBand.Name = "CmbBand"
        Me.CmbBand.Size = New System.Drawing.Size(60, 21)
        Me.CmbBand.TabIndex = 32
        '
        'CmbMode
        '
        Me.CmbMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbMode.ForeColor = System.Drawing.Color.Black
        Me.CmbMode.FormattingEnabled = True
        Me.CmbMode.Location = New System.Drawing.Point(69, 168)
        Me.CmbMode.Name = "CmbMode"
        Me.CmbMode.Size = New System.Drawing.Size(89, 21)
        Me.CmbMode.TabIndex = 33
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(8, 146)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 11)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "BAND"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Blue
        Me.Label8.Location = New System.Drawing.Point(8, 173)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 11)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "MODE"
        '
        'TextRSTs
        '
        Me.TextRSTs.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextRSTs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextRSTs.ForeColor = System.Drawing.Color.Black
        Me.TextRSTs.Location = New System.Drawing.Point(69, 87)
        Me.TextRSTs.Name = "TextRSTs"
        Me.TextRSTs.Size = New System.Drawing.Size(61, 21)
        Me.TextRSTs.TabIndex = 26
        Me.TextRSTs.Text = "599"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(8, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 11)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "RSQs"
        '
        'TextCOMMENT
        '
        Me.TextCOMMENT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextCOMMENT.ForeColor = System.Drawing.Color.Black
        Me.TextCOMMENT.Location = New System.Drawing.Point(70, 250)
        Me.TextCOMMENT.Name = "TextCOMMENT"
        Me.TextCOMMENT.Size = New System.Drawing.Size(155, 21)
        Me.TextCOMMENT.TabIndex = 36
        '
        'TextLOCATOR
        '
        Me.TextLOCATOR.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextLOCATOR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextLOCATOR.ForeColor = System.Drawing.Color.Black
        Me.TextLOCATOR.Location = New System.Drawing.Point(70, 223)
        Me.TextLOCATOR.MaxLength = 6
        Me.TextLOCATOR.Name = "TextLOCATOR"
        Me.TextLOCATOR.Size = New System.Drawing.Size(79, 21)
        Me.TextLOCATOR.TabIndex = 35
        '
        'TextQTH
        '
        Me.TextQTH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextQTH.ForeColor = System.Drawing.Color.Black
        Me.TextQTH.Location = New System.Drawing.Point(70, 195)
        Me.TextQTH.Name = "TextQTH"
        Me.TextQTH.Size = New System.Drawing.Size(155, 21)
        Me.TextQTH.TabIndex = 34
        '
        'TextNAME
        '
        Me.TextNAME.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextNAME.ForeColor = System.Drawing.Color.Black
        Me.TextNAME.Location = New System.Drawing.Point(70, 59)
        Me.TextNAME.Name = "TextNAME"
        Me.TextNAME.Size = New System.Drawing.Size(155, 21)
        Me.TextNAME.TabIndex = 24
        '
        'TextCALL
        '
        Me.TextCALL.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextCALL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextCALL.ForeColor = System.Drawing.Color.Black
        Me.TextCALL.Location = New System.Drawing.Point(70, 11)
        Me.TextCALL.Name = "TextCALL"
        Me.TextCALL.Size = New System.Drawing.Size(139, 21)
        Me.TextCALL.TabIndex = 22
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(8, 255)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 11)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "COMMENT"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(8, 228)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 11)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "LOCATOR"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(8, 200)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 11)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "QTH"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 11)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "NAME"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 11)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "CALLSIGN"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ToolStripContainer1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(237, 332)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Setup"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CheckAutoQso)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ToolBBtermSet2)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(231, 301)
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(231, 326)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'CheckAutoQso
        '
        Me.CheckAutoQso.AutoSize = True
        Me.CheckAutoQso.Location = New System.Drawing.Point(40, 141)
        Me.CheckAutoQso.Name = "CheckAutoQso"
        Me.CheckAutoQso.Size = New System.Drawing.Size(149, 17)
        Me.CheckAutoQso.TabIndex = 11
        Me.CheckAutoQso.Text = "Import Call > Open F2"
        Me.CheckAutoQso.UseVisualStyleBackColor = True
        '
        'ToolBBtermSet2
        '
        Me.ToolBBtermSet2.AutoSize = False
        Me.ToolBBtermSet2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolBBtermSet2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolBBtermSet2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBBtermSet2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btnsetting, Me.ToolStripSeparator27, Me.BtnMytag, Me.ToolStripSeparator41, Me.ToolScope, Me.ToolStripSeparator10, Me.CmdTx, Me.ToolStripSeparator33, Me.ToolStripLabel1})
        Me.ToolBBtermSet2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolBBtermSet2.Location = New System.Drawing.Point(0, 0)
        Me.ToolBBtermSet2.Name = "ToolBBtermSet2"
        Me.ToolBBtermSet2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolBBtermSet2.Size = New System.Drawing.Size(231, 301)
        Me.ToolBBtermSet2.Stretch = True
        Me.ToolBBtermSet2.TabIndex = 10
        Me.ToolBBtermSet2.Text = "ToolStrip2"
        '
        'Btnsetting
        '
        Me.Btnsetting.ForeColor = System.Drawing.Color.Blue
        Me.Btnsetting.Image = CType(resources.GetObject("Btnsetting.Image"), System.Drawing.Image)
        Me.Btnsetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Btnsetting.Name = "Btnsetting"
        Me.Btnsetting.Size = New System.Drawing.Size(229, 20)
        Me.Btnsetting.Text = "SETTINGS"
        Me.Btnsetting.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(229, 6)
        '
        'BtnMytag
        '
        Me.BtnMytag.Image = CType(resources.GetObject("BtnMytag.Image"), System.Drawing.Image)
        Me.BtnMytag.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnMytag.Name = "BtnMytag"
        Me.BtnMytag.Size = New System.Drawing.Size(229, 20)
        Me.BtnMytag.Text = "MY TAGS"
        Me.BtnMytag.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator41
        '
        Me.ToolStripSeparator41.Name = "ToolStripSeparator41"
        Me.ToolStripSeparator41.Size = New System.Drawing.Size(229, 6)
        '
        'ToolScope
        '
        Me.ToolScope.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolNet, Me.ToolStripSeparator16, Me.WidthOfdisplayeToolStripMenuItem, Me.ToolStripSeparator24, Me.RTTYFilterToolStripMenuItem})
        Me.ToolScope.Image = CType(resources.GetObject("ToolScope.Image"), System.Drawing.Image)
        Me.ToolScope.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolScope.Name = "ToolScope"
        Me.ToolScope.Size = New System.Drawing.Size(229, 20)
        Me.ToolScope.Text = "OPTIONS"
        Me.ToolScope.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolNet
        '
        Me.ToolNet.Checked = True
        Me.ToolNet.CheckOnClick = True
        Me.ToolNet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolNet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolNet.Name = "ToolNet"
        Me.ToolNet.Size = New System.Drawing.Size(221, 22)
        Me.ToolNet.Text = "NET (fTx=fRx)"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(218, 6)
        '
        'WidthOfdisplayeToolStripMenuItem
        '
        Me.WidthOfdisplayeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Hz400, Me.ToolStripSeparator4, Me.Hz800, Me.ToolStripSeparator5, Me.Hz1000, Me.ToolStripSeparator12, Me.Hz2000, Me.ToolStripSeparator11, Me.Hz3000})
        Me.WidthOfdisplayeToolStripMenuItem.Name = "WidthOfdisplayeToolStripMenuItem"
        Me.WidthOfdisplayeToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.WidthOfdisplayeToolStripMenuItem.Text = "Viewer Frequency Width"
        '
        'Hz400
        '
        Me.Hz400.Name = "Hz400"
        Me.Hz400.Size = New System.Drawing.Size(140, 22)
        Me.Hz400.Text = "400 (hz)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(137, 6)
        '
        'Hz800
        '
        Me.Hz800.Name = "Hz800"
        Me.Hz800.Size = New System.Drawing.Size(140, 22)
        Me.Hz800.Text = "800 (Hz)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(137, 6)
        '
        'Hz1000
        '
        Me.Hz1000.CheckOnClick = True
        Me.Hz1000.Name = "Hz1000"
        Me.Hz1000.Size = New System.Drawing.Size(140, 22)
        Me.Hz1000.Text = "1000 (Hz)"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(137, 6)
        '
        'Hz2000
        '
        Me.Hz2000.CheckOnClick = True
        Me.Hz2000.Name = "Hz2000"
        Me.Hz2000.Size = New System.Drawing.Size(140, 22)
        Me.Hz2000.Text = "2000 (Hz)"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(137, 6)
        '
        'Hz3000
        '
        Me.Hz3000.Checked = True
        Me.Hz3000.CheckOnClick = True
        Me.Hz3000.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Hz3000.Name = "Hz3000"
        Me.Hz3000.Size = New System.Drawing.Size(140, 22)
        Me.Hz3000.Text = "3000 (Hz)"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(218, 6)
        '
        'RTTYFilterToolStripMenuItem
        '
        Me.RTTYFilterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FiltroIIR, Me.FiltroFFT})
        Me.RTTYFilterToolStripMenuItem.Name = "RTTYFilterToolStripMenuItem"
        Me.RTTYFilterToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.RTTYFilterToolStripMenuItem.Text = "RTTY Filter"
        '
        'FiltroIIR
        '
        Me.FiltroIIR.Checked = True
        Me.FiltroIIR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FiltroIIR.Name = "FiltroIIR"
        Me.FiltroIIR.Size = New System.Drawing.Size(104, 22)
        Me.FiltroIIR.Text = "IIR"
        '
        'FiltroFFT
        '
        Me.FiltroFFT.Name = "FiltroFFT"
        Me.FiltroFFT.Size = New System.Drawing.Size(104, 22)
        Me.FiltroFFT.Text = "FFT"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(229, 6)
        '
        'CmdTx
        '
        Me.CmdTx.AutoSize = False
        Me.CmdTx.ForeColor = System.Drawing.Color.Red
        Me.CmdTx.Image = CType(resources.GetObject("CmdTx.Image"), System.Drawing.Image)
        Me.CmdTx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdTx.Name = "CmdTx"
        Me.CmdTx.Size = New System.Drawing.Size(70, 22)
        Me.CmdTx.Text = "TX"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(229, 6)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(229, 13)
        Me.ToolStripLabel1.Text = "Alt+T=Tx       Alt+R=Rx"
        '
        'FormTerm
        '
        Me.ClientSize = New System.Drawing.Size(926, 358)
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "FormTerm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TabText = "BBTERM"
        Me.mnuPopup.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.XMMVView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XMMVLvl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MMVARI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitBBT.Panel1.ResumeLayout(False)
        Me.SplitBBT.Panel2.ResumeLayout(False)
        Me.SplitBBT.Panel2.PerformLayout()
        Me.SplitBBT.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.OffsetFq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ScoreBox.ResumeLayout(False)
        Me.ScoreBox.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolBBtermSet2.ResumeLayout(False)
        Me.ToolBBtermSet2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
