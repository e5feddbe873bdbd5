Partial Class FormGestioneMyAward
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormGestioneMyAward))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.CmbAward = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnCalcola = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.DocExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportInAdif1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnDeletAwd = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PBarAwd = New System.Windows.Forms.ProgressBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblLotwEqsl = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.FlowAward = New System.Windows.Forms.FlowLayoutPanel()
        Me.Lblaward = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabSetting = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckeBand = New System.Windows.Forms.CheckedListBox()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupProp = New System.Windows.Forms.GroupBox()
        Me.CheckPropExclude = New System.Windows.Forms.CheckBox()
        Me.CheckProp = New System.Windows.Forms.CheckedListBox()
        Me.CheckedClassicMode = New System.Windows.Forms.CheckedListBox()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckedDigiMode = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupCalendar = New System.Windows.Forms.GroupBox()
        Me.TimeMax = New System.Windows.Forms.DateTimePicker()
        Me.TimeMin = New System.Windows.Forms.DateTimePicker()
        Me.CheckDate = New System.Windows.Forms.CheckBox()
        Me.LblMinDate = New System.Windows.Forms.Label()
        Me.MaxDate = New System.Windows.Forms.DateTimePicker()
        Me.MinDate = New System.Windows.Forms.DateTimePicker()
        Me.LblMaxDate = New System.Windows.Forms.Label()
        Me.GroupQslOpt = New System.Windows.Forms.GroupBox()
        Me.Opt_Low_Qsl_EQsl = New System.Windows.Forms.RadioButton()
        Me.OptOnlyLotw = New System.Windows.Forms.RadioButton()
        Me.OptLotwAndQsl = New System.Windows.Forms.RadioButton()
        Me.OptOnlyeQsl = New System.Windows.Forms.RadioButton()
        Me.OpteQslAndQsl = New System.Windows.Forms.RadioButton()
        Me.OptOnlyQsl = New System.Windows.Forms.RadioButton()
        Me.CheckedCont = New System.Windows.Forms.CheckedListBox()
        Me.TabLista = New System.Windows.Forms.TabPage()
        Me.TabDetails = New System.Windows.Forms.TabPage()
        Me.ListDetails = New System.Windows.Forms.ListView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.LblInformation = New System.Windows.Forms.ToolStripLabel()
        Me.BtnResetCredit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnSetAllCredits = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabSetting.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupProp.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupCalendar.SuspendLayout()
        Me.GroupQslOpt.SuspendLayout()
        Me.TabDetails.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.CmbAward, Me.ToolStripSeparator1, Me.BtnCalcola, Me.ToolStripSeparator3, Me.ToolStripMenuItem1, Me.ToolStripSeparator4, Me.BtnDeletAwd, Me.ToolStripSeparator2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1018, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(55, 22)
        Me.ToolStripLabel1.Text = "Award >"
        '
        'CmbAward
        '
        Me.CmbAward.AutoSize = False
        Me.CmbAward.BackColor = System.Drawing.Color.Navy
        Me.CmbAward.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAward.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbAward.ForeColor = System.Drawing.Color.White
        Me.CmbAward.Name = "CmbAward"
        Me.CmbAward.Size = New System.Drawing.Size(200, 21)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BtnCalcola
        '
        Me.BtnCalcola.Image = CType(resources.GetObject("BtnCalcola.Image"), System.Drawing.Image)
        Me.BtnCalcola.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnCalcola.Name = "BtnCalcola"
        Me.BtnCalcola.Size = New System.Drawing.Size(128, 22)
        Me.BtnCalcola.Text = "Award Calculation"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator12, Me.DocExcel, Me.ToolStripSeparator6, Me.ExportInAdif1})
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(106, 25)
        Me.ToolStripMenuItem1.Text = "DATA Export"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(146, 6)
        '
        'DocExcel
        '
        Me.DocExcel.Image = CType(resources.GetObject("DocExcel.Image"), System.Drawing.Image)
        Me.DocExcel.Name = "DocExcel"
        Me.DocExcel.Size = New System.Drawing.Size(149, 22)
        Me.DocExcel.Text = "Export Excel"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(146, 6)
        '
        'ExportInAdif1
        '
        Me.ExportInAdif1.Image = CType(resources.GetObject("ExportInAdif1.Image"), System.Drawing.Image)
        Me.ExportInAdif1.Name = "ExportInAdif1"
        Me.ExportInAdif1.Size = New System.Drawing.Size(149, 22)
        Me.ExportInAdif1.Text = "Export in Adif"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'BtnDeletAwd
        '
        Me.BtnDeletAwd.Image = CType(resources.GetObject("BtnDeletAwd.Image"), System.Drawing.Image)
        Me.BtnDeletAwd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnDeletAwd.Name = "BtnDeletAwd"
        Me.BtnDeletAwd.Size = New System.Drawing.Size(106, 22)
        Me.BtnDeletAwd.Text = "Elimina Award"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.PBarAwd)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.LblLotwEqsl)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1018, 16)
        Me.Panel1.TabIndex = 2
        '
        'PBarAwd
        '
        Me.PBarAwd.Dock = System.Windows.Forms.DockStyle.Top
        Me.PBarAwd.Location = New System.Drawing.Point(454, 0)
        Me.PBarAwd.Name = "PBarAwd"
        Me.PBarAwd.Size = New System.Drawing.Size(564, 12)
        Me.PBarAwd.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.PBarAwd.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Plum
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(374, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "QSL APPLIED"
        '
        'LblLotwEqsl
        '
        Me.LblLotwEqsl.AutoSize = True
        Me.LblLotwEqsl.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LblLotwEqsl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblLotwEqsl.Dock = System.Windows.Forms.DockStyle.Left
        Me.LblLotwEqsl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLotwEqsl.ForeColor = System.Drawing.Color.Black
        Me.LblLotwEqsl.Location = New System.Drawing.Point(251, 0)
        Me.LblLotwEqsl.Name = "LblLotwEqsl"
        Me.LblLotwEqsl.Size = New System.Drawing.Size(123, 15)
        Me.LblLotwEqsl.TabIndex = 6
        Me.LblLotwEqsl.Text = "QSL CFM LoTW-eQSL"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Cyan
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(161, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "QSL AWARDED"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Lime
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(81, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "QSL CFM B/D"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.OrangeRed
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "QSL NOT CFM"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 41)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.FlowAward)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Lblaward)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1018, 526)
        Me.SplitContainer1.SplitterDistance = 262
        Me.SplitContainer1.TabIndex = 3
        '
        'FlowAward
        '
        Me.FlowAward.AutoScroll = True
        Me.FlowAward.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowAward.Location = New System.Drawing.Point(0, 53)
        Me.FlowAward.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.FlowAward.Name = "FlowAward"
        Me.FlowAward.Size = New System.Drawing.Size(262, 473)
        Me.FlowAward.TabIndex = 2
        '
        'Lblaward
        '
        Me.Lblaward.BackColor = System.Drawing.Color.Ivory
        Me.Lblaward.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lblaward.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lblaward.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblaward.ForeColor = System.Drawing.Color.Black
        Me.Lblaward.Location = New System.Drawing.Point(0, 0)
        Me.Lblaward.Name = "Lblaward"
        Me.Lblaward.Size = New System.Drawing.Size(262, 53)
        Me.Lblaward.TabIndex = 0
        Me.Lblaward.Text = "-"
        Me.Lblaward.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabSetting)
        Me.TabControl1.Controls.Add(Me.TabLista)
        Me.TabControl1.Controls.Add(Me.TabDetails)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(752, 526)
        Me.TabControl1.TabIndex = 8
        '
        'TabSetting
        '
        Me.TabSetting.Controls.Add(Me.SplitContainer3)
        Me.TabSetting.Location = New System.Drawing.Point(4, 22)
        Me.TabSetting.Name = "TabSetting"
        Me.TabSetting.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSetting.Size = New System.Drawing.Size(744, 500)
        Me.TabSetting.TabIndex = 0
        Me.TabSetting.Text = "Application Setting"
        Me.TabSetting.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.GroupBox2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(738, 494)
        Me.SplitContainer3.SplitterDistance = 136
        Me.SplitContainer3.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckeBand)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(136, 494)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Bands"
        '
        'CheckeBand
        '
        Me.CheckeBand.BackColor = System.Drawing.Color.White
        Me.CheckeBand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckeBand.ForeColor = System.Drawing.Color.Navy
        Me.CheckeBand.FormattingEnabled = True
        Me.CheckeBand.Location = New System.Drawing.Point(3, 17)
        Me.CheckeBand.Name = "CheckeBand"
        Me.CheckeBand.Size = New System.Drawing.Size(130, 474)
        Me.CheckeBand.TabIndex = 0
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.GroupBox3)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer4.Size = New System.Drawing.Size(598, 494)
        Me.SplitContainer4.SplitterDistance = 157
        Me.SplitContainer4.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupProp)
        Me.GroupBox3.Controls.Add(Me.CheckedClassicMode)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(157, 494)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Classic Modes"
        '
        'GroupProp
        '
        Me.GroupProp.Controls.Add(Me.CheckPropExclude)
        Me.GroupProp.Controls.Add(Me.CheckProp)
        Me.GroupProp.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupProp.Location = New System.Drawing.Point(3, 213)
        Me.GroupProp.Name = "GroupProp"
        Me.GroupProp.Size = New System.Drawing.Size(151, 299)
        Me.GroupProp.TabIndex = 2
        Me.GroupProp.TabStop = False
        Me.GroupProp.Text = "PROP"
        '
        'CheckPropExclude
        '
        Me.CheckPropExclude.AutoSize = True
        Me.CheckPropExclude.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CheckPropExclude.Location = New System.Drawing.Point(68, 0)
        Me.CheckPropExclude.Name = "CheckPropExclude"
        Me.CheckPropExclude.Size = New System.Drawing.Size(69, 17)
        Me.CheckPropExclude.TabIndex = 4
        Me.CheckPropExclude.Text = "Exclude"
        Me.CheckPropExclude.UseVisualStyleBackColor = False
        '
        'CheckProp
        '
        Me.CheckProp.BackColor = System.Drawing.Color.White
        Me.CheckProp.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckProp.ForeColor = System.Drawing.Color.Navy
        Me.CheckProp.FormattingEnabled = True
        Me.CheckProp.Location = New System.Drawing.Point(3, 17)
        Me.CheckProp.Name = "CheckProp"
        Me.CheckProp.Size = New System.Drawing.Size(145, 260)
        Me.CheckProp.TabIndex = 3
        '
        'CheckedClassicMode
        '
        Me.CheckedClassicMode.BackColor = System.Drawing.Color.White
        Me.CheckedClassicMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckedClassicMode.ForeColor = System.Drawing.Color.Navy
        Me.CheckedClassicMode.FormattingEnabled = True
        Me.CheckedClassicMode.Location = New System.Drawing.Point(3, 17)
        Me.CheckedClassicMode.Name = "CheckedClassicMode"
        Me.CheckedClassicMode.Size = New System.Drawing.Size(151, 196)
        Me.CheckedClassicMode.TabIndex = 1
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.IsSplitterFixed = True
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.GroupBox4)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.GroupBox5)
        Me.SplitContainer5.Size = New System.Drawing.Size(437, 494)
        Me.SplitContainer5.SplitterDistance = 164
        Me.SplitContainer5.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckedDigiMode)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(164, 494)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Digital Modes"
        '
        'CheckedDigiMode
        '
        Me.CheckedDigiMode.BackColor = System.Drawing.Color.White
        Me.CheckedDigiMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedDigiMode.ForeColor = System.Drawing.Color.Navy
        Me.CheckedDigiMode.FormattingEnabled = True
        Me.CheckedDigiMode.Location = New System.Drawing.Point(3, 17)
        Me.CheckedDigiMode.Name = "CheckedDigiMode"
        Me.CheckedDigiMode.Size = New System.Drawing.Size(158, 474)
        Me.CheckedDigiMode.TabIndex = 1
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupCalendar)
        Me.GroupBox5.Controls.Add(Me.GroupQslOpt)
        Me.GroupBox5.Controls.Add(Me.CheckedCont)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox5.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(269, 494)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "CONTINENTS"
        '
        'GroupCalendar
        '
        Me.GroupCalendar.BackColor = System.Drawing.Color.White
        Me.GroupCalendar.Controls.Add(Me.TimeMax)
        Me.GroupCalendar.Controls.Add(Me.TimeMin)
        Me.GroupCalendar.Controls.Add(Me.CheckDate)
        Me.GroupCalendar.Controls.Add(Me.LblMinDate)
        Me.GroupCalendar.Controls.Add(Me.MaxDate)
        Me.GroupCalendar.Controls.Add(Me.MinDate)
        Me.GroupCalendar.Controls.Add(Me.LblMaxDate)
        Me.GroupCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupCalendar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupCalendar.Location = New System.Drawing.Point(3, 354)
        Me.GroupCalendar.Name = "GroupCalendar"
        Me.GroupCalendar.Size = New System.Drawing.Size(263, 137)
        Me.GroupCalendar.TabIndex = 34
        Me.GroupCalendar.TabStop = False
        '
        'TimeMax
        '
        Me.TimeMax.CustomFormat = "HH:mm"
        Me.TimeMax.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimeMax.Location = New System.Drawing.Point(178, 79)
        Me.TimeMax.Name = "TimeMax"
        Me.TimeMax.Size = New System.Drawing.Size(58, 21)
        Me.TimeMax.TabIndex = 29
        '
        'TimeMin
        '
        Me.TimeMin.CustomFormat = "HH:mm"
        Me.TimeMin.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimeMin.Location = New System.Drawing.Point(178, 43)
        Me.TimeMin.Name = "TimeMin"
        Me.TimeMin.Size = New System.Drawing.Size(58, 21)
        Me.TimeMin.TabIndex = 28
        '
        'CheckDate
        '
        Me.CheckDate.AutoSize = True
        Me.CheckDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckDate.Location = New System.Drawing.Point(6, 20)
        Me.CheckDate.Name = "CheckDate"
        Me.CheckDate.Size = New System.Drawing.Size(109, 17)
        Me.CheckDate.TabIndex = 24
        Me.CheckDate.Text = "Filter Date Qso"
        Me.CheckDate.UseVisualStyleBackColor = True
        '
        'LblMinDate
        '
        Me.LblMinDate.AutoSize = True
        Me.LblMinDate.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinDate.Location = New System.Drawing.Point(9, 47)
        Me.LblMinDate.Name = "LblMinDate"
        Me.LblMinDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMinDate.TabIndex = 22
        Me.LblMinDate.Text = "Data >="
        '
        'MaxDate
        '
        Me.MaxDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MaxDate.Location = New System.Drawing.Point(76, 79)
        Me.MaxDate.Name = "MaxDate"
        Me.MaxDate.Size = New System.Drawing.Size(96, 21)
        Me.MaxDate.TabIndex = 23
        '
        'MinDate
        '
        Me.MinDate.CustomFormat = ""
        Me.MinDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MinDate.Location = New System.Drawing.Point(76, 43)
        Me.MinDate.Name = "MinDate"
        Me.MinDate.Size = New System.Drawing.Size(96, 21)
        Me.MinDate.TabIndex = 20
        '
        'LblMaxDate
        '
        Me.LblMaxDate.AutoSize = True
        Me.LblMaxDate.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxDate.Location = New System.Drawing.Point(9, 83)
        Me.LblMaxDate.Name = "LblMaxDate"
        Me.LblMaxDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMaxDate.TabIndex = 21
        Me.LblMaxDate.Text = "Data <="
        '
        'GroupQslOpt
        '
        Me.GroupQslOpt.Controls.Add(Me.Opt_Low_Qsl_EQsl)
        Me.GroupQslOpt.Controls.Add(Me.OptOnlyLotw)
        Me.GroupQslOpt.Controls.Add(Me.OptLotwAndQsl)
        Me.GroupQslOpt.Controls.Add(Me.OptOnlyeQsl)
        Me.GroupQslOpt.Controls.Add(Me.OpteQslAndQsl)
        Me.GroupQslOpt.Controls.Add(Me.OptOnlyQsl)
        Me.GroupQslOpt.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupQslOpt.Location = New System.Drawing.Point(3, 165)
        Me.GroupQslOpt.Name = "GroupQslOpt"
        Me.GroupQslOpt.Size = New System.Drawing.Size(263, 189)
        Me.GroupQslOpt.TabIndex = 33
        Me.GroupQslOpt.TabStop = False
        '
        'Opt_Low_Qsl_EQsl
        '
        Me.Opt_Low_Qsl_EQsl.AutoSize = True
        Me.Opt_Low_Qsl_EQsl.ForeColor = System.Drawing.Color.Black
        Me.Opt_Low_Qsl_EQsl.Location = New System.Drawing.Point(6, 134)
        Me.Opt_Low_Qsl_EQsl.Name = "Opt_Low_Qsl_EQsl"
        Me.Opt_Low_Qsl_EQsl.Size = New System.Drawing.Size(171, 17)
        Me.Opt_Low_Qsl_EQsl.TabIndex = 46
        Me.Opt_Low_Qsl_EQsl.TabStop = True
        Me.Opt_Low_Qsl_EQsl.Text = "Paper QSL + LoTW + eQSL"
        Me.Opt_Low_Qsl_EQsl.UseVisualStyleBackColor = True
        '
        'OptOnlyLotw
        '
        Me.OptOnlyLotw.AutoSize = True
        Me.OptOnlyLotw.ForeColor = System.Drawing.Color.Black
        Me.OptOnlyLotw.Location = New System.Drawing.Point(6, 88)
        Me.OptOnlyLotw.Name = "OptOnlyLotw"
        Me.OptOnlyLotw.Size = New System.Drawing.Size(83, 17)
        Me.OptOnlyLotw.TabIndex = 45
        Me.OptOnlyLotw.TabStop = True
        Me.OptOnlyLotw.Text = "LoTW only"
        Me.OptOnlyLotw.UseVisualStyleBackColor = True
        '
        'OptLotwAndQsl
        '
        Me.OptLotwAndQsl.AutoSize = True
        Me.OptLotwAndQsl.ForeColor = System.Drawing.Color.Black
        Me.OptLotwAndQsl.Location = New System.Drawing.Point(6, 42)
        Me.OptLotwAndQsl.Name = "OptLotwAndQsl"
        Me.OptLotwAndQsl.Size = New System.Drawing.Size(128, 17)
        Me.OptLotwAndQsl.TabIndex = 44
        Me.OptLotwAndQsl.TabStop = True
        Me.OptLotwAndQsl.Text = "Paper QSL + LoTW"
        Me.OptLotwAndQsl.UseVisualStyleBackColor = True
        '
        'OptOnlyeQsl
        '
        Me.OptOnlyeQsl.AutoSize = True
        Me.OptOnlyeQsl.ForeColor = System.Drawing.Color.Black
        Me.OptOnlyeQsl.Location = New System.Drawing.Point(6, 65)
        Me.OptOnlyeQsl.Name = "OptOnlyeQsl"
        Me.OptOnlyeQsl.Size = New System.Drawing.Size(80, 17)
        Me.OptOnlyeQsl.TabIndex = 42
        Me.OptOnlyeQsl.TabStop = True
        Me.OptOnlyeQsl.Text = "eQSL only"
        Me.OptOnlyeQsl.UseVisualStyleBackColor = True
        '
        'OpteQslAndQsl
        '
        Me.OpteQslAndQsl.AutoSize = True
        Me.OpteQslAndQsl.ForeColor = System.Drawing.Color.Black
        Me.OpteQslAndQsl.Location = New System.Drawing.Point(6, 111)
        Me.OpteQslAndQsl.Name = "OpteQslAndQsl"
        Me.OpteQslAndQsl.Size = New System.Drawing.Size(125, 17)
        Me.OpteQslAndQsl.TabIndex = 41
        Me.OpteQslAndQsl.TabStop = True
        Me.OpteQslAndQsl.Text = "Paper QSL + eQSL"
        Me.OpteQslAndQsl.UseVisualStyleBackColor = True
        '
        'OptOnlyQsl
        '
        Me.OptOnlyQsl.AutoSize = True
        Me.OptOnlyQsl.Checked = True
        Me.OptOnlyQsl.ForeColor = System.Drawing.Color.Black
        Me.OptOnlyQsl.Location = New System.Drawing.Point(6, 19)
        Me.OptOnlyQsl.Name = "OptOnlyQsl"
        Me.OptOnlyQsl.Size = New System.Drawing.Size(109, 17)
        Me.OptOnlyQsl.TabIndex = 35
        Me.OptOnlyQsl.TabStop = True
        Me.OptOnlyQsl.Text = "Paper QSL only"
        Me.OptOnlyQsl.UseVisualStyleBackColor = True
        '
        'CheckedCont
        '
        Me.CheckedCont.BackColor = System.Drawing.Color.White
        Me.CheckedCont.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckedCont.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckedCont.FormattingEnabled = True
        Me.CheckedCont.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckedCont.Location = New System.Drawing.Point(3, 17)
        Me.CheckedCont.Name = "CheckedCont"
        Me.CheckedCont.Size = New System.Drawing.Size(263, 148)
        Me.CheckedCont.TabIndex = 1
        '
        'TabLista
        '
        Me.TabLista.Location = New System.Drawing.Point(4, 22)
        Me.TabLista.Name = "TabLista"
        Me.TabLista.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLista.Size = New System.Drawing.Size(744, 500)
        Me.TabLista.TabIndex = 1
        Me.TabLista.Text = "Application List"
        Me.TabLista.UseVisualStyleBackColor = True
        '
        'TabDetails
        '
        Me.TabDetails.Controls.Add(Me.ListDetails)
        Me.TabDetails.Controls.Add(Me.ToolStrip2)
        Me.TabDetails.Location = New System.Drawing.Point(4, 22)
        Me.TabDetails.Name = "TabDetails"
        Me.TabDetails.Size = New System.Drawing.Size(744, 500)
        Me.TabDetails.TabIndex = 4
        Me.TabDetails.Text = "Application Details"
        Me.TabDetails.UseVisualStyleBackColor = True
        '
        'ListDetails
        '
        Me.ListDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListDetails.HideSelection = False
        Me.ListDetails.Location = New System.Drawing.Point(0, 25)
        Me.ListDetails.Name = "ListDetails"
        Me.ListDetails.Size = New System.Drawing.Size(744, 475)
        Me.ListDetails.TabIndex = 1
        Me.ListDetails.UseCompatibleStateImageBehavior = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblInformation, Me.BtnResetCredit, Me.ToolStripSeparator5, Me.BtnSetAllCredits})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(744, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'LblInformation
        '
        Me.LblInformation.Name = "LblInformation"
        Me.LblInformation.Size = New System.Drawing.Size(30, 22)
        Me.LblInformation.Text = "Info"
        '
        'BtnResetCredit
        '
        Me.BtnResetCredit.Image = CType(resources.GetObject("BtnResetCredit.Image"), System.Drawing.Image)
        Me.BtnResetCredit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnResetCredit.Name = "BtnResetCredit"
        Me.BtnResetCredit.Size = New System.Drawing.Size(93, 22)
        Me.BtnResetCredit.Text = "Clear Credit"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'BtnSetAllCredits
        '
        Me.BtnSetAllCredits.Image = CType(resources.GetObject("BtnSetAllCredits.Image"), System.Drawing.Image)
        Me.BtnSetAllCredits.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnSetAllCredits.Name = "BtnSetAllCredits"
        Me.BtnSetAllCredits.Size = New System.Drawing.Size(92, 22)
        Me.BtnSetAllCredits.Text = "All Credited"
        '
        'FormGestioneMyAward
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Navy
        Me.ClientSize = New System.Drawing.Size(1018, 567)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FormGestioneMyAward"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Awards Manager"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabSetting.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupProp.ResumeLayout(False)
        Me.GroupProp.PerformLayout()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupCalendar.ResumeLayout(False)
        Me.GroupCalendar.PerformLayout()
        Me.GroupQslOpt.ResumeLayout(False)
        Me.GroupQslOpt.PerformLayout()
        Me.TabDetails.ResumeLayout(False)
        Me.TabDetails.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
