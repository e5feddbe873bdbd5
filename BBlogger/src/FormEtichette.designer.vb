Partial Class FormEtichette
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEtichette))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.BtnSelAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnFind = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnQslRcv = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.LblLog = New System.Windows.Forms.ToolStripLabel
        Me.CheckLog = New System.Windows.Forms.CheckedListBox
        Me.GridQsl = New System.Windows.Forms.DataGridView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EscludiInvioQsl = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.CmbFilterDxcc = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnLoadBuffer = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.LblQsoSelected = New System.Windows.Forms.ToolStripLabel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CheckGrid = New System.Windows.Forms.CheckBox
        Me.LblName = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.OptASC = New System.Windows.Forms.RadioButton
        Me.OptDESC = New System.Windows.Forms.RadioButton
        Me.BtnLessInterLine = New System.Windows.Forms.Button
        Me.BtnMoreInterLine = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.BtnFontDown = New System.Windows.Forms.Button
        Me.BtnFontUp = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckParentesi = New System.Windows.Forms.CheckBox
        Me.LblObject = New System.Windows.Forms.Label
        Me.Xvalue = New System.Windows.Forms.NumericUpDown
        Me.Yvalue = New System.Windows.Forms.NumericUpDown
        Me.LblY = New System.Windows.Forms.Label
        Me.LblX = New System.Windows.Forms.Label
        Me.PanelLabel = New System.Windows.Forms.Panel
        Me.CheckComment = New System.Windows.Forms.CheckBox
        Me.CheckMulticall = New System.Windows.Forms.CheckBox
        Me.CheckBordo = New System.Windows.Forms.CheckBox
        Me.NEtwidth = New System.Windows.Forms.NumericUpDown
        Me.NEtHeight = New System.Windows.Forms.NumericUpDown
        Me.LblEtwidth = New System.Windows.Forms.Label
        Me.LblEtHeight = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupSheet = New System.Windows.Forms.GroupBox
        Me.LblWsheet = New System.Windows.Forms.Label
        Me.LblHsheet = New System.Windows.Forms.Label
        Me.SheetWidth = New System.Windows.Forms.NumericUpDown
        Me.SheetHeight = New System.Windows.Forms.NumericUpDown
        Me.BtnBackGround = New System.Windows.Forms.Button
        Me.Btnreset = New System.Windows.Forms.Button
        Me.BtnPrinter = New System.Windows.Forms.Button
        Me.NspaceV = New System.Windows.Forms.NumericUpDown
        Me.NspaceH = New System.Windows.Forms.NumericUpDown
        Me.BtnOpenTemplate = New System.Windows.Forms.Button
        Me.NumRows = New System.Windows.Forms.NumericUpDown
        Me.BtnSaveTemplate = New System.Windows.Forms.Button
        Me.Btnprint = New System.Windows.Forms.Button
        Me.NumCols = New System.Windows.Forms.NumericUpDown
        Me.CheckEconomy = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Nsx = New System.Windows.Forms.NumericUpDown
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Ndx = New System.Windows.Forms.NumericUpDown
        Me.Ninf = New System.Windows.Forms.NumericUpDown
        Me.Nsup = New System.Windows.Forms.NumericUpDown
        Me.LblBordoDx = New System.Windows.Forms.Label
        Me.LblBordoSx = New System.Windows.Forms.Label
        Me.LblBordoInf = New System.Windows.Forms.Label
        Me.LblBordoSup = New System.Windows.Forms.Label
        Me.LblSpaceV = New System.Windows.Forms.Label
        Me.LblSpaceH = New System.Windows.Forms.Label
        Me.LblRighe = New System.Windows.Forms.Label
        Me.LblColonne = New System.Windows.Forms.Label
        Me.TimerBuffer = New System.Windows.Forms.Timer(Me.components)
        Me.TimerCounter = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.GridQsl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.Xvalue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Yvalue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NEtwidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NEtHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupSheet.SuspendLayout()
        CType(Me.SheetWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SheetHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NspaceV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NspaceH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumCols, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nsx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ndx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ninf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Nsup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.TabControl1.Size = New System.Drawing.Size(822, 492)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Navy
        Me.TabPage1.Controls.Add(Me.SplitContainer2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(814, 466)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Qsl Buffer"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GridQsl)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer2.Size = New System.Drawing.Size(808, 460)
        Me.SplitContainer2.SplitterDistance = 191
        Me.SplitContainer2.TabIndex = 8
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.CheckLog)
        Me.SplitContainer1.Size = New System.Drawing.Size(191, 460)
        Me.SplitContainer1.SplitterDistance = 117
        Me.SplitContainer1.TabIndex = 9
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnSelAll, Me.ToolStripSeparator3, Me.BtnFind, Me.ToolStripSeparator4, Me.BtnQslRcv, Me.ToolStripSeparator1, Me.LblLog})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(191, 117)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnSelAll
        '
        Me.BtnSelAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSelAll.Image = CType(resources.GetObject("BtnSelAll.Image"), System.Drawing.Image)
        Me.BtnSelAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnSelAll.Name = "BtnSelAll"
        Me.BtnSelAll.Size = New System.Drawing.Size(189, 20)
        Me.BtnSelAll.Text = "Seleziona Tutto"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(189, 6)
        '
        'BtnFind
        '
        Me.BtnFind.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFind.ForeColor = System.Drawing.Color.Red
        Me.BtnFind.Image = CType(resources.GetObject("BtnFind.Image"), System.Drawing.Image)
        Me.BtnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFind.Name = "BtnFind"
        Me.BtnFind.Size = New System.Drawing.Size(189, 20)
        Me.BtnFind.Text = "Ricerca Call"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(189, 6)
        '
        'BtnQslRcv
        '
        Me.BtnQslRcv.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnQslRcv.Image = CType(resources.GetObject("BtnQslRcv.Image"), System.Drawing.Image)
        Me.BtnQslRcv.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQslRcv.Name = "BtnQslRcv"
        Me.BtnQslRcv.Size = New System.Drawing.Size(189, 20)
        Me.BtnQslRcv.Text = "Rispondi a QSL ricevute"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(189, 6)
        '
        'LblLog
        '
        Me.LblLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLog.Image = CType(resources.GetObject("LblLog.Image"), System.Drawing.Image)
        Me.LblLog.Name = "LblLog"
        Me.LblLog.Size = New System.Drawing.Size(189, 16)
        Me.LblLog.Text = "Origine del Log"
        '
        'CheckLog
        '
        Me.CheckLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckLog.FormattingEnabled = True
        Me.CheckLog.Location = New System.Drawing.Point(0, 0)
        Me.CheckLog.Name = "CheckLog"
        Me.CheckLog.Size = New System.Drawing.Size(191, 339)
        Me.CheckLog.Sorted = True
        Me.CheckLog.TabIndex = 6
        '
        'GridQsl
        '
        Me.GridQsl.AllowUserToAddRows = False
        Me.GridQsl.AllowUserToDeleteRows = False
        Me.GridQsl.AllowUserToOrderColumns = True
        Me.GridQsl.AllowUserToResizeRows = False
        Me.GridQsl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridQsl.ContextMenuStrip = Me.ContextMenuStrip1
        Me.GridQsl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridQsl.Location = New System.Drawing.Point(0, 25)
        Me.GridQsl.Name = "GridQsl"
        Me.GridQsl.Size = New System.Drawing.Size(613, 435)
        Me.GridQsl.TabIndex = 7
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EscludiInvioQsl})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(192, 26)
        '
        'EscludiInvioQsl
        '
        Me.EscludiInvioQsl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EscludiInvioQsl.Image = CType(resources.GetObject("EscludiInvioQsl.Image"), System.Drawing.Image)
        Me.EscludiInvioQsl.Name = "EscludiInvioQsl"
        Me.EscludiInvioQsl.Size = New System.Drawing.Size(191, 22)
        Me.EscludiInvioQsl.Text = "Elimina dal buffer Qsl"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.CmbFilterDxcc, Me.ToolStripSeparator5, Me.BtnLoadBuffer, Me.ToolStripSeparator2, Me.LblQsoSelected})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(613, 25)
        Me.ToolStrip2.TabIndex = 6
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(103, 22)
        Me.ToolStripLabel1.Text = "Countries Filter>"
        '
        'CmbFilterDxcc
        '
        Me.CmbFilterDxcc.AutoSize = False
        Me.CmbFilterDxcc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmbFilterDxcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFilterDxcc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbFilterDxcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmbFilterDxcc.Name = "CmbFilterDxcc"
        Me.CmbFilterDxcc.Size = New System.Drawing.Size(200, 23)
        Me.CmbFilterDxcc.Sorted = True
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'BtnLoadBuffer
        '
        Me.BtnLoadBuffer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnLoadBuffer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnLoadBuffer.Image = CType(resources.GetObject("BtnLoadBuffer.Image"), System.Drawing.Image)
        Me.BtnLoadBuffer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnLoadBuffer.Name = "BtnLoadBuffer"
        Me.BtnLoadBuffer.Size = New System.Drawing.Size(131, 22)
        Me.BtnLoadBuffer.Text = "Ricarica Qsl Buffer"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'LblQsoSelected
        '
        Me.LblQsoSelected.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQsoSelected.ForeColor = System.Drawing.Color.Red
        Me.LblQsoSelected.Name = "LblQsoSelected"
        Me.LblQsoSelected.Size = New System.Drawing.Size(12, 22)
        Me.LblQsoSelected.Text = "-"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(814, 466)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Stampa Etichette"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckGrid)
        Me.GroupBox2.Controls.Add(Me.LblName)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.BtnLessInterLine)
        Me.GroupBox2.Controls.Add(Me.BtnMoreInterLine)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.BtnFontDown)
        Me.GroupBox2.Controls.Add(Me.BtnFontUp)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.CheckParentesi)
        Me.GroupBox2.Controls.Add(Me.LblObject)
        Me.GroupBox2.Controls.Add(Me.Xvalue)
        Me.GroupBox2.Controls.Add(Me.Yvalue)
        Me.GroupBox2.Controls.Add(Me.LblY)
        Me.GroupBox2.Controls.Add(Me.LblX)
        Me.GroupBox2.Controls.Add(Me.PanelLabel)
        Me.GroupBox2.Controls.Add(Me.CheckComment)
        Me.GroupBox2.Controls.Add(Me.CheckMulticall)
        Me.GroupBox2.Controls.Add(Me.CheckBordo)
        Me.GroupBox2.Controls.Add(Me.NEtwidth)
        Me.GroupBox2.Controls.Add(Me.NEtHeight)
        Me.GroupBox2.Controls.Add(Me.LblEtwidth)
        Me.GroupBox2.Controls.Add(Me.LblEtHeight)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(333, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(478, 460)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Etichetta"
        '
        'CheckGrid
        '
        Me.CheckGrid.AutoSize = True
        Me.CheckGrid.Location = New System.Drawing.Point(184, 63)
        Me.CheckGrid.Name = "CheckGrid"
        Me.CheckGrid.Size = New System.Drawing.Size(134, 17)
        Me.CheckGrid.TabIndex = 69
        Me.CheckGrid.Text = "MyLOC as FreeText"
        Me.CheckGrid.UseVisualStyleBackColor = True
        '
        'LblName
        '
        Me.LblName.AutoEllipsis = True
        Me.LblName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblName.Location = New System.Drawing.Point(70, 0)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(391, 13)
        Me.LblName.TabIndex = 68
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.OptASC)
        Me.GroupBox3.Controls.Add(Me.OptDESC)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(321, 92)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(125, 62)
        Me.GroupBox3.TabIndex = 67
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "QsoDate MultiCalls"
        '
        'OptASC
        '
        Me.OptASC.AutoSize = True
        Me.OptASC.Checked = True
        Me.OptASC.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptASC.Location = New System.Drawing.Point(11, 39)
        Me.OptASC.Name = "OptASC"
        Me.OptASC.Size = New System.Drawing.Size(43, 15)
        Me.OptASC.TabIndex = 1
        Me.OptASC.TabStop = True
        Me.OptASC.Text = "ASC"
        Me.OptASC.UseVisualStyleBackColor = True
        '
        'OptDESC
        '
        Me.OptDESC.AutoSize = True
        Me.OptDESC.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDESC.Location = New System.Drawing.Point(11, 18)
        Me.OptDESC.Name = "OptDESC"
        Me.OptDESC.Size = New System.Drawing.Size(49, 15)
        Me.OptDESC.TabIndex = 0
        Me.OptDESC.TabStop = True
        Me.OptDESC.Text = "DESC"
        Me.OptDESC.UseVisualStyleBackColor = True
        '
        'BtnLessInterLine
        '
        Me.BtnLessInterLine.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnLessInterLine.Location = New System.Drawing.Point(278, 102)
        Me.BtnLessInterLine.Name = "BtnLessInterLine"
        Me.BtnLessInterLine.Size = New System.Drawing.Size(22, 24)
        Me.BtnLessInterLine.TabIndex = 66
        Me.BtnLessInterLine.Text = "-"
        Me.BtnLessInterLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnLessInterLine.UseVisualStyleBackColor = True
        '
        'BtnMoreInterLine
        '
        Me.BtnMoreInterLine.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnMoreInterLine.Location = New System.Drawing.Point(252, 102)
        Me.BtnMoreInterLine.Name = "BtnMoreInterLine"
        Me.BtnMoreInterLine.Size = New System.Drawing.Size(22, 24)
        Me.BtnMoreInterLine.TabIndex = 65
        Me.BtnMoreInterLine.Text = "+"
        Me.BtnMoreInterLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnMoreInterLine.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(181, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 13)
        Me.Label3.TabIndex = 64
        Me.Label3.Text = "InterLine"
        '
        'BtnFontDown
        '
        Me.BtnFontDown.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFontDown.Location = New System.Drawing.Point(128, 100)
        Me.BtnFontDown.Name = "BtnFontDown"
        Me.BtnFontDown.Size = New System.Drawing.Size(22, 24)
        Me.BtnFontDown.TabIndex = 63
        Me.BtnFontDown.Text = "-"
        Me.BtnFontDown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFontDown.UseVisualStyleBackColor = True
        '
        'BtnFontUp
        '
        Me.BtnFontUp.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFontUp.Location = New System.Drawing.Point(102, 100)
        Me.BtnFontUp.Name = "BtnFontUp"
        Me.BtnFontUp.Size = New System.Drawing.Size(22, 24)
        Me.BtnFontUp.TabIndex = 62
        Me.BtnFontUp.Text = "+"
        Me.BtnFontUp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFontUp.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 105)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Font Size"
        '
        'CheckParentesi
        '
        Me.CheckParentesi.AutoSize = True
        Me.CheckParentesi.Checked = True
        Me.CheckParentesi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckParentesi.Location = New System.Drawing.Point(318, 40)
        Me.CheckParentesi.Name = "CheckParentesi"
        Me.CheckParentesi.Size = New System.Drawing.Size(110, 17)
        Me.CheckParentesi.TabIndex = 60
        Me.CheckParentesi.Text = "n ) + comment"
        Me.CheckParentesi.UseVisualStyleBackColor = True
        '
        'LblObject
        '
        Me.LblObject.AutoSize = True
        Me.LblObject.Location = New System.Drawing.Point(246, 140)
        Me.LblObject.Name = "LblObject"
        Me.LblObject.Size = New System.Drawing.Size(48, 13)
        Me.LblObject.TabIndex = 59
        Me.LblObject.Text = "Control"
        Me.LblObject.Visible = False
        '
        'Xvalue
        '
        Me.Xvalue.ForeColor = System.Drawing.Color.Black
        Me.Xvalue.Location = New System.Drawing.Point(73, 139)
        Me.Xvalue.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Xvalue.Name = "Xvalue"
        Me.Xvalue.Size = New System.Drawing.Size(51, 21)
        Me.Xvalue.TabIndex = 58
        Me.Xvalue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Yvalue
        '
        Me.Yvalue.ForeColor = System.Drawing.Color.Black
        Me.Yvalue.Location = New System.Drawing.Point(156, 139)
        Me.Yvalue.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Yvalue.Name = "Yvalue"
        Me.Yvalue.Size = New System.Drawing.Size(51, 21)
        Me.Yvalue.TabIndex = 57
        Me.Yvalue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblY
        '
        Me.LblY.AutoSize = True
        Me.LblY.Location = New System.Drawing.Point(136, 141)
        Me.LblY.Name = "LblY"
        Me.LblY.Size = New System.Drawing.Size(14, 13)
        Me.LblY.TabIndex = 56
        Me.LblY.Text = "Y"
        '
        'LblX
        '
        Me.LblX.AutoSize = True
        Me.LblX.Location = New System.Drawing.Point(53, 141)
        Me.LblX.Name = "LblX"
        Me.LblX.Size = New System.Drawing.Size(14, 13)
        Me.LblX.TabIndex = 55
        Me.LblX.Text = "X"
        '
        'PanelLabel
        '
        Me.PanelLabel.AutoSize = True
        Me.PanelLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PanelLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelLabel.ForeColor = System.Drawing.Color.White
        Me.PanelLabel.Location = New System.Drawing.Point(56, 166)
        Me.PanelLabel.Name = "PanelLabel"
        Me.PanelLabel.Size = New System.Drawing.Size(350, 220)
        Me.PanelLabel.TabIndex = 31
        '
        'CheckComment
        '
        Me.CheckComment.AutoSize = True
        Me.CheckComment.Location = New System.Drawing.Point(318, 17)
        Me.CheckComment.Name = "CheckComment"
        Me.CheckComment.Size = New System.Drawing.Size(128, 17)
        Me.CheckComment.TabIndex = 30
        Me.CheckComment.Text = "Stampa Comment"
        Me.CheckComment.UseVisualStyleBackColor = True
        '
        'CheckMulticall
        '
        Me.CheckMulticall.AutoSize = True
        Me.CheckMulticall.Checked = True
        Me.CheckMulticall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckMulticall.Location = New System.Drawing.Point(184, 40)
        Me.CheckMulticall.Name = "CheckMulticall"
        Me.CheckMulticall.Size = New System.Drawing.Size(111, 17)
        Me.CheckMulticall.TabIndex = 25
        Me.CheckMulticall.Text = "Raggruppa Call"
        Me.CheckMulticall.UseVisualStyleBackColor = True
        '
        'CheckBordo
        '
        Me.CheckBordo.AutoSize = True
        Me.CheckBordo.Location = New System.Drawing.Point(184, 17)
        Me.CheckBordo.Name = "CheckBordo"
        Me.CheckBordo.Size = New System.Drawing.Size(109, 17)
        Me.CheckBordo.TabIndex = 16
        Me.CheckBordo.Text = "Bordi Etichetta"
        Me.CheckBordo.UseVisualStyleBackColor = True
        '
        'NEtwidth
        '
        Me.NEtwidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NEtwidth.DecimalPlaces = 1
        Me.NEtwidth.Location = New System.Drawing.Point(102, 58)
        Me.NEtwidth.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.NEtwidth.Name = "NEtwidth"
        Me.NEtwidth.Size = New System.Drawing.Size(62, 21)
        Me.NEtwidth.TabIndex = 15
        Me.NEtwidth.Value = New Decimal(New Integer() {85, 0, 0, 0})
        '
        'NEtHeight
        '
        Me.NEtHeight.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NEtHeight.DecimalPlaces = 1
        Me.NEtHeight.Location = New System.Drawing.Point(102, 27)
        Me.NEtHeight.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.NEtHeight.Name = "NEtHeight"
        Me.NEtHeight.Size = New System.Drawing.Size(62, 21)
        Me.NEtHeight.TabIndex = 14
        Me.NEtHeight.Value = New Decimal(New Integer() {55, 0, 0, 0})
        '
        'LblEtwidth
        '
        Me.LblEtwidth.AutoSize = True
        Me.LblEtwidth.Location = New System.Drawing.Point(31, 60)
        Me.LblEtwidth.Name = "LblEtwidth"
        Me.LblEtwidth.Size = New System.Drawing.Size(65, 13)
        Me.LblEtwidth.TabIndex = 4
        Me.LblEtwidth.Text = "Larghezza"
        '
        'LblEtHeight
        '
        Me.LblEtHeight.AutoSize = True
        Me.LblEtHeight.Location = New System.Drawing.Point(31, 29)
        Me.LblEtHeight.Name = "LblEtHeight"
        Me.LblEtHeight.Size = New System.Drawing.Size(49, 13)
        Me.LblEtHeight.TabIndex = 3
        Me.LblEtHeight.Text = "Altezza"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupSheet)
        Me.GroupBox1.Controls.Add(Me.BtnBackGround)
        Me.GroupBox1.Controls.Add(Me.Btnreset)
        Me.GroupBox1.Controls.Add(Me.BtnPrinter)
        Me.GroupBox1.Controls.Add(Me.NspaceV)
        Me.GroupBox1.Controls.Add(Me.NspaceH)
        Me.GroupBox1.Controls.Add(Me.BtnOpenTemplate)
        Me.GroupBox1.Controls.Add(Me.NumRows)
        Me.GroupBox1.Controls.Add(Me.BtnSaveTemplate)
        Me.GroupBox1.Controls.Add(Me.Btnprint)
        Me.GroupBox1.Controls.Add(Me.NumCols)
        Me.GroupBox1.Controls.Add(Me.CheckEconomy)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Nsx)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.Ndx)
        Me.GroupBox1.Controls.Add(Me.Ninf)
        Me.GroupBox1.Controls.Add(Me.Nsup)
        Me.GroupBox1.Controls.Add(Me.LblBordoDx)
        Me.GroupBox1.Controls.Add(Me.LblBordoSx)
        Me.GroupBox1.Controls.Add(Me.LblBordoInf)
        Me.GroupBox1.Controls.Add(Me.LblBordoSup)
        Me.GroupBox1.Controls.Add(Me.LblSpaceV)
        Me.GroupBox1.Controls.Add(Me.LblSpaceH)
        Me.GroupBox1.Controls.Add(Me.LblRighe)
        Me.GroupBox1.Controls.Add(Me.LblColonne)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(330, 460)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Impostazioni di stampa"
        '
        'GroupSheet
        '
        Me.GroupSheet.Controls.Add(Me.LblWsheet)
        Me.GroupSheet.Controls.Add(Me.LblHsheet)
        Me.GroupSheet.Controls.Add(Me.SheetWidth)
        Me.GroupSheet.Controls.Add(Me.SheetHeight)
        Me.GroupSheet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupSheet.ForeColor = System.Drawing.Color.Black
        Me.GroupSheet.Location = New System.Drawing.Point(139, 24)
        Me.GroupSheet.Name = "GroupSheet"
        Me.GroupSheet.Size = New System.Drawing.Size(185, 49)
        Me.GroupSheet.TabIndex = 54
        Me.GroupSheet.TabStop = False
        Me.GroupSheet.Text = "Misure del foglio (mm)"
        '
        'LblWsheet
        '
        Me.LblWsheet.AutoEllipsis = True
        Me.LblWsheet.AutoSize = True
        Me.LblWsheet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWsheet.Location = New System.Drawing.Point(104, 25)
        Me.LblWsheet.Name = "LblWsheet"
        Me.LblWsheet.Size = New System.Drawing.Size(16, 13)
        Me.LblWsheet.TabIndex = 57
        Me.LblWsheet.Text = "w"
        Me.LblWsheet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblHsheet
        '
        Me.LblHsheet.AutoEllipsis = True
        Me.LblHsheet.AutoSize = True
        Me.LblHsheet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHsheet.Location = New System.Drawing.Point(29, 25)
        Me.LblHsheet.Name = "LblHsheet"
        Me.LblHsheet.Size = New System.Drawing.Size(14, 13)
        Me.LblHsheet.TabIndex = 56
        Me.LblHsheet.Text = "h"
        Me.LblHsheet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SheetWidth
        '
        Me.SheetWidth.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.SheetWidth.Location = New System.Drawing.Point(120, 20)
        Me.SheetWidth.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.SheetWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SheetWidth.Name = "SheetWidth"
        Me.SheetWidth.Size = New System.Drawing.Size(50, 21)
        Me.SheetWidth.TabIndex = 55
        Me.SheetWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.SheetWidth.Value = New Decimal(New Integer() {210, 0, 0, 0})
        '
        'SheetHeight
        '
        Me.SheetHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.SheetHeight.Location = New System.Drawing.Point(48, 21)
        Me.SheetHeight.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.SheetHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SheetHeight.Name = "SheetHeight"
        Me.SheetHeight.Size = New System.Drawing.Size(50, 21)
        Me.SheetHeight.TabIndex = 54
        Me.SheetHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.SheetHeight.Value = New Decimal(New Integer() {297, 0, 0, 0})
        '
        'BtnBackGround
        '
        Me.BtnBackGround.Location = New System.Drawing.Point(22, 356)
        Me.BtnBackGround.Name = "BtnBackGround"
        Me.BtnBackGround.Size = New System.Drawing.Size(128, 23)
        Me.BtnBackGround.TabIndex = 48
        Me.BtnBackGround.Text = "BackGroundImage"
        Me.BtnBackGround.UseVisualStyleBackColor = True
        '
        'Btnreset
        '
        Me.Btnreset.Location = New System.Drawing.Point(171, 356)
        Me.Btnreset.Name = "Btnreset"
        Me.Btnreset.Size = New System.Drawing.Size(153, 23)
        Me.Btnreset.TabIndex = 36
        Me.Btnreset.Text = "Annulla Modifiche"
        Me.Btnreset.UseVisualStyleBackColor = True
        '
        'BtnPrinter
        '
        Me.BtnPrinter.BackColor = System.Drawing.Color.Navy
        Me.BtnPrinter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnPrinter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnPrinter.Location = New System.Drawing.Point(171, 247)
        Me.BtnPrinter.Name = "BtnPrinter"
        Me.BtnPrinter.Size = New System.Drawing.Size(153, 25)
        Me.BtnPrinter.TabIndex = 31
        Me.BtnPrinter.Text = "Stampante"
        Me.BtnPrinter.UseVisualStyleBackColor = False
        '
        'NspaceV
        '
        Me.NspaceV.DecimalPlaces = 1
        Me.NspaceV.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NspaceV.Location = New System.Drawing.Point(259, 190)
        Me.NspaceV.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NspaceV.Name = "NspaceV"
        Me.NspaceV.Size = New System.Drawing.Size(51, 21)
        Me.NspaceV.TabIndex = 31
        Me.NspaceV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NspaceV.Value = New Decimal(New Integer() {45, 0, 0, 65536})
        '
        'NspaceH
        '
        Me.NspaceH.DecimalPlaces = 1
        Me.NspaceH.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NspaceH.Location = New System.Drawing.Point(108, 190)
        Me.NspaceH.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NspaceH.Name = "NspaceH"
        Me.NspaceH.Size = New System.Drawing.Size(50, 21)
        Me.NspaceH.TabIndex = 30
        Me.NspaceH.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NspaceH.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'BtnOpenTemplate
        '
        Me.BtnOpenTemplate.Location = New System.Drawing.Point(171, 301)
        Me.BtnOpenTemplate.Name = "BtnOpenTemplate"
        Me.BtnOpenTemplate.Size = New System.Drawing.Size(153, 23)
        Me.BtnOpenTemplate.TabIndex = 29
        Me.BtnOpenTemplate.Text = "Carica Modello"
        Me.BtnOpenTemplate.UseVisualStyleBackColor = True
        '
        'NumRows
        '
        Me.NumRows.BackColor = System.Drawing.Color.Yellow
        Me.NumRows.Location = New System.Drawing.Point(259, 93)
        Me.NumRows.Name = "NumRows"
        Me.NumRows.Size = New System.Drawing.Size(42, 21)
        Me.NumRows.TabIndex = 29
        Me.NumRows.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumRows.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'BtnSaveTemplate
        '
        Me.BtnSaveTemplate.Location = New System.Drawing.Point(171, 275)
        Me.BtnSaveTemplate.Name = "BtnSaveTemplate"
        Me.BtnSaveTemplate.Size = New System.Drawing.Size(153, 23)
        Me.BtnSaveTemplate.TabIndex = 28
        Me.BtnSaveTemplate.Text = "Salva Modello"
        Me.BtnSaveTemplate.UseVisualStyleBackColor = True
        '
        'Btnprint
        '
        Me.Btnprint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btnprint.Location = New System.Drawing.Point(171, 327)
        Me.Btnprint.Name = "Btnprint"
        Me.Btnprint.Size = New System.Drawing.Size(153, 23)
        Me.Btnprint.TabIndex = 19
        Me.Btnprint.Text = "Stampa/Anteprima"
        Me.Btnprint.UseVisualStyleBackColor = True
        '
        'NumCols
        '
        Me.NumCols.BackColor = System.Drawing.Color.Yellow
        Me.NumCols.Location = New System.Drawing.Point(108, 93)
        Me.NumCols.Name = "NumCols"
        Me.NumCols.Size = New System.Drawing.Size(42, 21)
        Me.NumCols.TabIndex = 28
        Me.NumCols.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumCols.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'CheckEconomy
        '
        Me.CheckEconomy.AutoSize = True
        Me.CheckEconomy.Checked = True
        Me.CheckEconomy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckEconomy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckEconomy.Location = New System.Drawing.Point(15, 37)
        Me.CheckEconomy.Name = "CheckEconomy"
        Me.CheckEconomy.Size = New System.Drawing.Size(113, 17)
        Me.CheckEconomy.TabIndex = 27
        Me.CheckEconomy.Text = "Economy Sheet"
        Me.CheckEconomy.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(131, 221)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Valori in Millimetri"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Nsx
        '
        Me.Nsx.DecimalPlaces = 1
        Me.Nsx.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Nsx.Location = New System.Drawing.Point(259, 156)
        Me.Nsx.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Nsx.Name = "Nsx"
        Me.Nsx.Size = New System.Drawing.Size(51, 21)
        Me.Nsx.TabIndex = 18
        Me.Nsx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Nsx.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(22, 247)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 103)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 24
        Me.PictureBox1.TabStop = False
        '
        'Ndx
        '
        Me.Ndx.DecimalPlaces = 1
        Me.Ndx.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Ndx.Location = New System.Drawing.Point(108, 156)
        Me.Ndx.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Ndx.Name = "Ndx"
        Me.Ndx.Size = New System.Drawing.Size(50, 21)
        Me.Ndx.TabIndex = 17
        Me.Ndx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Ndx.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'Ninf
        '
        Me.Ninf.DecimalPlaces = 1
        Me.Ninf.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Ninf.Location = New System.Drawing.Point(259, 125)
        Me.Ninf.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Ninf.Name = "Ninf"
        Me.Ninf.Size = New System.Drawing.Size(51, 21)
        Me.Ninf.TabIndex = 16
        Me.Ninf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Ninf.Value = New Decimal(New Integer() {45, 0, 0, 65536})
        '
        'Nsup
        '
        Me.Nsup.DecimalPlaces = 1
        Me.Nsup.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Nsup.Location = New System.Drawing.Point(108, 125)
        Me.Nsup.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Nsup.Name = "Nsup"
        Me.Nsup.Size = New System.Drawing.Size(50, 21)
        Me.Nsup.TabIndex = 15
        Me.Nsup.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Nsup.Value = New Decimal(New Integer() {45, 0, 0, 65536})
        '
        'LblBordoDx
        '
        Me.LblBordoDx.AutoEllipsis = True
        Me.LblBordoDx.AutoSize = True
        Me.LblBordoDx.Location = New System.Drawing.Point(12, 160)
        Me.LblBordoDx.Name = "LblBordoDx"
        Me.LblBordoDx.Size = New System.Drawing.Size(58, 13)
        Me.LblBordoDx.TabIndex = 12
        Me.LblBordoDx.Text = "Bordo Dx"
        Me.LblBordoDx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBordoSx
        '
        Me.LblBordoSx.AutoEllipsis = True
        Me.LblBordoSx.AutoSize = True
        Me.LblBordoSx.Location = New System.Drawing.Point(184, 160)
        Me.LblBordoSx.Name = "LblBordoSx"
        Me.LblBordoSx.Size = New System.Drawing.Size(57, 13)
        Me.LblBordoSx.TabIndex = 11
        Me.LblBordoSx.Text = "Bordo Sx"
        Me.LblBordoSx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBordoInf
        '
        Me.LblBordoInf.AutoEllipsis = True
        Me.LblBordoInf.AutoSize = True
        Me.LblBordoInf.Location = New System.Drawing.Point(184, 129)
        Me.LblBordoInf.Name = "LblBordoInf"
        Me.LblBordoInf.Size = New System.Drawing.Size(59, 13)
        Me.LblBordoInf.TabIndex = 10
        Me.LblBordoInf.Text = "Bordo Inf"
        Me.LblBordoInf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblBordoSup
        '
        Me.LblBordoSup.AutoEllipsis = True
        Me.LblBordoSup.AutoSize = True
        Me.LblBordoSup.Location = New System.Drawing.Point(12, 129)
        Me.LblBordoSup.Name = "LblBordoSup"
        Me.LblBordoSup.Size = New System.Drawing.Size(67, 13)
        Me.LblBordoSup.TabIndex = 9
        Me.LblBordoSup.Text = "Bordo Sup."
        Me.LblBordoSup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSpaceV
        '
        Me.LblSpaceV.AutoEllipsis = True
        Me.LblSpaceV.AutoSize = True
        Me.LblSpaceV.Location = New System.Drawing.Point(184, 192)
        Me.LblSpaceV.Name = "LblSpaceV"
        Me.LblSpaceV.Size = New System.Drawing.Size(57, 13)
        Me.LblSpaceV.TabIndex = 6
        Me.LblSpaceV.Text = "Spazio V."
        Me.LblSpaceV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSpaceH
        '
        Me.LblSpaceH.AutoEllipsis = True
        Me.LblSpaceH.AutoSize = True
        Me.LblSpaceH.Location = New System.Drawing.Point(12, 192)
        Me.LblSpaceH.Name = "LblSpaceH"
        Me.LblSpaceH.Size = New System.Drawing.Size(58, 13)
        Me.LblSpaceH.TabIndex = 5
        Me.LblSpaceH.Text = "Spazio O."
        Me.LblSpaceH.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblRighe
        '
        Me.LblRighe.AutoEllipsis = True
        Me.LblRighe.AutoSize = True
        Me.LblRighe.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRighe.Location = New System.Drawing.Point(184, 95)
        Me.LblRighe.Name = "LblRighe"
        Me.LblRighe.Size = New System.Drawing.Size(39, 13)
        Me.LblRighe.TabIndex = 2
        Me.LblRighe.Text = "Righe"
        Me.LblRighe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblColonne
        '
        Me.LblColonne.AutoEllipsis = True
        Me.LblColonne.AutoSize = True
        Me.LblColonne.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblColonne.Location = New System.Drawing.Point(12, 95)
        Me.LblColonne.Name = "LblColonne"
        Me.LblColonne.Size = New System.Drawing.Size(52, 13)
        Me.LblColonne.TabIndex = 1
        Me.LblColonne.Text = "Colonne"
        Me.LblColonne.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TimerCounter
        '
        Me.TimerCounter.Interval = 50
        '
        'FormEtichette
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(822, 492)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FormEtichette"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">> The final courtesy of QSO is a QSL <<"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.GridQsl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.Xvalue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Yvalue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NEtwidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NEtHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupSheet.ResumeLayout(False)
        Me.GroupSheet.PerformLayout()
        CType(Me.SheetWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SheetHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NspaceV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NspaceH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumCols, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nsx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ndx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ninf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Nsup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
