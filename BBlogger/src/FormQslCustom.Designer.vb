<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormQslCustom
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormQslCustom))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EscludiInvioQsl = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerBuffer = New System.Windows.Forms.Timer(Me.components)
        Me.TimerCounter = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnSelAll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnFind = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnQslRcv = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.LblLog = New System.Windows.Forms.ToolStripLabel()
        Me.CheckLog = New System.Windows.Forms.CheckedListBox()
        Me.GridQsl = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.CmbFilterDxcc = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnLoadBuffer = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LblQsoSelected = New System.Windows.Forms.ToolStripLabel()
        Me.TabQsl = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckImg = New System.Windows.Forms.CheckBox()
        Me.LblY = New System.Windows.Forms.Label()
        Me.LblX = New System.Windows.Forms.Label()
        Me.BtnReverse = New System.Windows.Forms.Button()
        Me.ListControls = New System.Windows.Forms.ListBox()
        Me.BtnBackGround = New System.Windows.Forms.Button()
        Me.Btnreset = New System.Windows.Forms.Button()
        Me.BtnPrinter = New System.Windows.Forms.Button()
        Me.BtnOpenTemplate = New System.Windows.Forms.Button()
        Me.BtnSaveTemplate = New System.Windows.Forms.Button()
        Me.Btnprint = New System.Windows.Forms.Button()
        Me.NEtwidth = New System.Windows.Forms.NumericUpDown()
        Me.NEtHeight = New System.Windows.Forms.NumericUpDown()
        Me.LblEtwidth = New System.Windows.Forms.Label()
        Me.LblEtHeight = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.GridQsl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.TabQsl.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NEtwidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NEtHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'TimerBuffer
        '
        '
        'TimerCounter
        '
        Me.TimerCounter.Interval = 50
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabQsl)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(792, 616)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Navy
        Me.TabPage1.Controls.Add(Me.SplitContainer2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(784, 590)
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GridQsl)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer2.Size = New System.Drawing.Size(778, 584)
        Me.SplitContainer2.SplitterDistance = 191
        Me.SplitContainer2.TabIndex = 7
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.CheckLog)
        Me.SplitContainer3.Size = New System.Drawing.Size(191, 584)
        Me.SplitContainer3.SplitterDistance = 117
        Me.SplitContainer3.TabIndex = 10
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnSelAll, Me.ToolStripSeparator3, Me.BtnFind, Me.ToolStripSeparator2, Me.BtnQslRcv, Me.ToolStripSeparator4, Me.LblLog})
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
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(189, 6)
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
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(189, 6)
        '
        'LblLog
        '
        Me.LblLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLog.Image = CType(resources.GetObject("LblLog.Image"), System.Drawing.Image)
        Me.LblLog.Name = "LblLog"
        Me.LblLog.Size = New System.Drawing.Size(106, 16)
        Me.LblLog.Text = "Origine del Log"
        '
        'CheckLog
        '
        Me.CheckLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckLog.FormattingEnabled = True
        Me.CheckLog.Location = New System.Drawing.Point(0, 0)
        Me.CheckLog.Name = "CheckLog"
        Me.CheckLog.Size = New System.Drawing.Size(191, 463)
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
        Me.GridQsl.Size = New System.Drawing.Size(583, 559)
        Me.GridQsl.TabIndex = 8
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.CmbFilterDxcc, Me.ToolStripSeparator5, Me.BtnLoadBuffer, Me.ToolStripSeparator1, Me.LblQsoSelected})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(583, 25)
        Me.ToolStrip2.TabIndex = 7
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'LblQsoSelected
        '
        Me.LblQsoSelected.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblQsoSelected.ForeColor = System.Drawing.Color.Red
        Me.LblQsoSelected.Name = "LblQsoSelected"
        Me.LblQsoSelected.Size = New System.Drawing.Size(12, 22)
        Me.LblQsoSelected.Text = "-"
        '
        'TabQsl
        '
        Me.TabQsl.Controls.Add(Me.SplitContainer1)
        Me.TabQsl.Cursor = System.Windows.Forms.Cursors.Default
        Me.TabQsl.Location = New System.Drawing.Point(4, 22)
        Me.TabQsl.Name = "TabQsl"
        Me.TabQsl.Size = New System.Drawing.Size(784, 590)
        Me.TabQsl.TabIndex = 2
        Me.TabQsl.Text = "QSL Template"
        Me.TabQsl.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SplitContainer1.Size = New System.Drawing.Size(784, 590)
        Me.SplitContainer1.SplitterDistance = 174
        Me.SplitContainer1.TabIndex = 10
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckImg)
        Me.GroupBox2.Controls.Add(Me.LblY)
        Me.GroupBox2.Controls.Add(Me.LblX)
        Me.GroupBox2.Controls.Add(Me.BtnReverse)
        Me.GroupBox2.Controls.Add(Me.ListControls)
        Me.GroupBox2.Controls.Add(Me.BtnBackGround)
        Me.GroupBox2.Controls.Add(Me.Btnreset)
        Me.GroupBox2.Controls.Add(Me.BtnPrinter)
        Me.GroupBox2.Controls.Add(Me.BtnOpenTemplate)
        Me.GroupBox2.Controls.Add(Me.BtnSaveTemplate)
        Me.GroupBox2.Controls.Add(Me.Btnprint)
        Me.GroupBox2.Controls.Add(Me.NEtwidth)
        Me.GroupBox2.Controls.Add(Me.NEtHeight)
        Me.GroupBox2.Controls.Add(Me.LblEtwidth)
        Me.GroupBox2.Controls.Add(Me.LblEtHeight)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(174, 590)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        '
        'CheckImg
        '
        Me.CheckImg.AutoSize = True
        Me.CheckImg.Location = New System.Drawing.Point(35, 277)
        Me.CheckImg.Name = "CheckImg"
        Me.CheckImg.Size = New System.Drawing.Size(133, 17)
        Me.CheckImg.TabIndex = 55
        Me.CheckImg.Text = "Image Background"
        Me.CheckImg.UseVisualStyleBackColor = True
        '
        'LblY
        '
        Me.LblY.AutoSize = True
        Me.LblY.Location = New System.Drawing.Point(96, 83)
        Me.LblY.Name = "LblY"
        Me.LblY.Size = New System.Drawing.Size(14, 13)
        Me.LblY.TabIndex = 54
        Me.LblY.Text = "Y"
        '
        'LblX
        '
        Me.LblX.AutoSize = True
        Me.LblX.Location = New System.Drawing.Point(14, 83)
        Me.LblX.Name = "LblX"
        Me.LblX.Size = New System.Drawing.Size(14, 13)
        Me.LblX.TabIndex = 53
        Me.LblX.Text = "X"
        '
        'BtnReverse
        '
        Me.BtnReverse.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnReverse.Location = New System.Drawing.Point(133, 52)
        Me.BtnReverse.Name = "BtnReverse"
        Me.BtnReverse.Size = New System.Drawing.Size(25, 19)
        Me.BtnReverse.TabIndex = 52
        Me.BtnReverse.Text = "R"
        Me.BtnReverse.UseVisualStyleBackColor = False
        '
        'ListControls
        '
        Me.ListControls.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListControls.ForeColor = System.Drawing.Color.Blue
        Me.ListControls.FormattingEnabled = True
        Me.ListControls.ItemHeight = 16
        Me.ListControls.Location = New System.Drawing.Point(6, 306)
        Me.ListControls.Name = "ListControls"
        Me.ListControls.Size = New System.Drawing.Size(162, 276)
        Me.ListControls.TabIndex = 51
        '
        'BtnBackGround
        '
        Me.BtnBackGround.Location = New System.Drawing.Point(5, 248)
        Me.BtnBackGround.Name = "BtnBackGround"
        Me.BtnBackGround.Size = New System.Drawing.Size(163, 23)
        Me.BtnBackGround.TabIndex = 47
        Me.BtnBackGround.Text = "BackGroundImage"
        Me.BtnBackGround.UseVisualStyleBackColor = True
        '
        'Btnreset
        '
        Me.Btnreset.Location = New System.Drawing.Point(6, 167)
        Me.Btnreset.Name = "Btnreset"
        Me.Btnreset.Size = New System.Drawing.Size(163, 23)
        Me.Btnreset.TabIndex = 35
        Me.Btnreset.Text = "Annulla Modifiche"
        Me.Btnreset.UseVisualStyleBackColor = True
        '
        'BtnPrinter
        '
        Me.BtnPrinter.BackColor = System.Drawing.Color.Navy
        Me.BtnPrinter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnPrinter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnPrinter.Location = New System.Drawing.Point(6, 111)
        Me.BtnPrinter.Name = "BtnPrinter"
        Me.BtnPrinter.Size = New System.Drawing.Size(163, 23)
        Me.BtnPrinter.TabIndex = 31
        Me.BtnPrinter.Text = "Imposta Stampante"
        Me.BtnPrinter.UseVisualStyleBackColor = False
        '
        'BtnOpenTemplate
        '
        Me.BtnOpenTemplate.Location = New System.Drawing.Point(6, 194)
        Me.BtnOpenTemplate.Name = "BtnOpenTemplate"
        Me.BtnOpenTemplate.Size = New System.Drawing.Size(163, 23)
        Me.BtnOpenTemplate.TabIndex = 29
        Me.BtnOpenTemplate.Text = "Carica Modello"
        Me.BtnOpenTemplate.UseVisualStyleBackColor = True
        '
        'BtnSaveTemplate
        '
        Me.BtnSaveTemplate.Location = New System.Drawing.Point(6, 221)
        Me.BtnSaveTemplate.Name = "BtnSaveTemplate"
        Me.BtnSaveTemplate.Size = New System.Drawing.Size(163, 23)
        Me.BtnSaveTemplate.TabIndex = 28
        Me.BtnSaveTemplate.Text = "Salva Modello"
        Me.BtnSaveTemplate.UseVisualStyleBackColor = True
        '
        'Btnprint
        '
        Me.Btnprint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btnprint.Location = New System.Drawing.Point(5, 140)
        Me.Btnprint.Name = "Btnprint"
        Me.Btnprint.Size = New System.Drawing.Size(163, 23)
        Me.Btnprint.TabIndex = 19
        Me.Btnprint.Text = "Stampa/Anteprima"
        Me.Btnprint.UseVisualStyleBackColor = True
        '
        'NEtwidth
        '
        Me.NEtwidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NEtwidth.Location = New System.Drawing.Point(85, 50)
        Me.NEtwidth.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.NEtwidth.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NEtwidth.Name = "NEtwidth"
        Me.NEtwidth.Size = New System.Drawing.Size(42, 21)
        Me.NEtwidth.TabIndex = 15
        Me.NEtwidth.Value = New Decimal(New Integer() {140, 0, 0, 0})
        '
        'NEtHeight
        '
        Me.NEtHeight.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NEtHeight.Location = New System.Drawing.Point(85, 23)
        Me.NEtHeight.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.NEtHeight.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NEtHeight.Name = "NEtHeight"
        Me.NEtHeight.Size = New System.Drawing.Size(42, 21)
        Me.NEtHeight.TabIndex = 14
        Me.NEtHeight.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'LblEtwidth
        '
        Me.LblEtwidth.AutoSize = True
        Me.LblEtwidth.Location = New System.Drawing.Point(8, 52)
        Me.LblEtwidth.Name = "LblEtwidth"
        Me.LblEtwidth.Size = New System.Drawing.Size(65, 13)
        Me.LblEtwidth.TabIndex = 4
        Me.LblEtwidth.Text = "Larghezza"
        '
        'LblEtHeight
        '
        Me.LblEtHeight.AutoSize = True
        Me.LblEtHeight.Location = New System.Drawing.Point(8, 25)
        Me.LblEtHeight.Name = "LblEtHeight"
        Me.LblEtHeight.Size = New System.Drawing.Size(49, 13)
        Me.LblEtHeight.TabIndex = 3
        Me.LblEtHeight.Text = "Altezza"
        '
        'FormQslCustom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 616)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FormQslCustom"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ">> The final courtesy of QSO is a QSL <<"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.GridQsl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.TabQsl.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NEtwidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NEtHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TimerBuffer As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EscludiInvioQsl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerCounter As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabQsl As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Btnreset As System.Windows.Forms.Button
    Friend WithEvents BtnPrinter As System.Windows.Forms.Button
    Friend WithEvents BtnOpenTemplate As System.Windows.Forms.Button
    Friend WithEvents BtnSaveTemplate As System.Windows.Forms.Button
    Friend WithEvents Btnprint As System.Windows.Forms.Button
    Friend WithEvents NEtwidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents NEtHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblEtwidth As System.Windows.Forms.Label
    Friend WithEvents LblEtHeight As System.Windows.Forms.Label
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents BtnBackGround As System.Windows.Forms.Button
    Friend WithEvents ListControls As System.Windows.Forms.ListBox
    Friend WithEvents BtnReverse As System.Windows.Forms.Button
    Friend WithEvents LblY As System.Windows.Forms.Label
    Friend WithEvents LblX As System.Windows.Forms.Label
    Friend WithEvents CheckImg As System.Windows.Forms.CheckBox
    Friend WithEvents GridQsl As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CmbFilterDxcc As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnLoadBuffer As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnSelAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LblLog As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CheckLog As System.Windows.Forms.CheckedListBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LblQsoSelected As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BtnQslRcv As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
End Class
