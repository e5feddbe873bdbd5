<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormQslMan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormQslMan))
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.CheckLog = New System.Windows.Forms.CheckedListBox()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolQslRx = New System.Windows.Forms.ToolStripDropDownButton()
        Me.QslRxBuru = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.QslRxDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.QslRxEqsl = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.QslRxLotw = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolQslSent = New System.Windows.Forms.ToolStripDropDownButton()
        Me.QslSentBuro = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.QslSentDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.QslSentEqsl = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.QslSentlotw = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.QslSentOQRS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.QslSByEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolQslNotRx = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolQslNotSent = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnQslRej = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolqslSwl = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.LblLog = New System.Windows.Forms.ToolStripLabel()
        Me.GridQsl = New System.Windows.Forms.DataGridView()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.BtnFind = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnAdif = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResetCfm = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.Lblcounter = New System.Windows.Forms.ToolStripLabel()
        Me.MenuGridLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuModificaQSO = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.EscludiInvioQsl = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuSWL = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuEliminaQSO = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.GridQsl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.MenuGridLog.SuspendLayout()
        Me.ContextMenuSWL.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.CheckLog)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStripContainer1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GridQsl)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer2.Size = New System.Drawing.Size(776, 410)
        Me.SplitContainer2.SplitterDistance = 155
        Me.SplitContainer2.TabIndex = 8
        '
        'CheckLog
        '
        Me.CheckLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckLog.FormattingEnabled = True
        Me.CheckLog.Location = New System.Drawing.Point(0, 228)
        Me.CheckLog.Name = "CheckLog"
        Me.CheckLog.Size = New System.Drawing.Size(155, 182)
        Me.CheckLog.Sorted = True
        Me.CheckLog.TabIndex = 5
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(155, 203)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(155, 228)
        Me.ToolStripContainer1.TabIndex = 4
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolQslRx, Me.ToolStripSeparator5, Me.ToolQslSent, Me.ToolStripSeparator1, Me.ToolQslNotRx, Me.ToolStripSeparator11, Me.ToolQslNotSent, Me.ToolStripSeparator10, Me.BtnQslRej, Me.ToolStripSeparator9, Me.ToolqslSwl, Me.ToolStripSeparator7, Me.LblLog})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(155, 203)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolQslRx
        '
        Me.ToolQslRx.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QslRxBuru, Me.ToolStripSeparator6, Me.QslRxDir, Me.ToolStripSeparator2, Me.QslRxEqsl, Me.ToolStripSeparator13, Me.QslRxLotw})
        Me.ToolQslRx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolQslRx.Image = CType(resources.GetObject("ToolQslRx.Image"), System.Drawing.Image)
        Me.ToolQslRx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolQslRx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolQslRx.Name = "ToolQslRx"
        Me.ToolQslRx.Size = New System.Drawing.Size(153, 20)
        Me.ToolQslRx.Text = "QSL Ricevute"
        '
        'QslRxBuru
        '
        Me.QslRxBuru.Name = "QslRxBuru"
        Me.QslRxBuru.Size = New System.Drawing.Size(134, 22)
        Me.QslRxBuru.Text = "via Bureau"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(131, 6)
        '
        'QslRxDir
        '
        Me.QslRxDir.Name = "QslRxDir"
        Me.QslRxDir.Size = New System.Drawing.Size(134, 22)
        Me.QslRxDir.Text = "via Direct"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(131, 6)
        '
        'QslRxEqsl
        '
        Me.QslRxEqsl.Name = "QslRxEqsl"
        Me.QslRxEqsl.Size = New System.Drawing.Size(134, 22)
        Me.QslRxEqsl.Text = "via eQsl"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(131, 6)
        '
        'QslRxLotw
        '
        Me.QslRxLotw.Name = "QslRxLotw"
        Me.QslRxLotw.Size = New System.Drawing.Size(134, 22)
        Me.QslRxLotw.Text = "via LoTW"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(153, 6)
        '
        'ToolQslSent
        '
        Me.ToolQslSent.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.QslSentBuro, Me.ToolStripSeparator3, Me.QslSentDir, Me.ToolStripSeparator4, Me.QslSentEqsl, Me.ToolStripSeparator14, Me.QslSentlotw, Me.ToolStripSeparator18, Me.QslSentOQRS, Me.ToolStripSeparator19, Me.QslSByEmail})
        Me.ToolQslSent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolQslSent.Image = CType(resources.GetObject("ToolQslSent.Image"), System.Drawing.Image)
        Me.ToolQslSent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolQslSent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolQslSent.Name = "ToolQslSent"
        Me.ToolQslSent.Size = New System.Drawing.Size(153, 20)
        Me.ToolQslSent.Text = "QSL Inviate"
        '
        'QslSentBuro
        '
        Me.QslSentBuro.Name = "QslSentBuro"
        Me.QslSentBuro.Size = New System.Drawing.Size(180, 22)
        Me.QslSentBuro.Text = "via Bureau"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(177, 6)
        '
        'QslSentDir
        '
        Me.QslSentDir.Name = "QslSentDir"
        Me.QslSentDir.Size = New System.Drawing.Size(180, 22)
        Me.QslSentDir.Text = "via Direct"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(177, 6)
        '
        'QslSentEqsl
        '
        Me.QslSentEqsl.Name = "QslSentEqsl"
        Me.QslSentEqsl.Size = New System.Drawing.Size(180, 22)
        Me.QslSentEqsl.Text = "via eQsl"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(177, 6)
        '
        'QslSentlotw
        '
        Me.QslSentlotw.Name = "QslSentlotw"
        Me.QslSentlotw.Size = New System.Drawing.Size(180, 22)
        Me.QslSentlotw.Text = "via LoTW"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(177, 6)
        '
        'QslSentOQRS
        '
        Me.QslSentOQRS.Name = "QslSentOQRS"
        Me.QslSentOQRS.Size = New System.Drawing.Size(180, 22)
        Me.QslSentOQRS.Text = "via OQRS On-line"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(177, 6)
        '
        'QslSByEmail
        '
        Me.QslSByEmail.Name = "QslSByEmail"
        Me.QslSByEmail.Size = New System.Drawing.Size(180, 22)
        Me.QslSByEmail.Text = "via e-mail"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(153, 6)
        '
        'ToolQslNotRx
        '
        Me.ToolQslNotRx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolQslNotRx.Image = CType(resources.GetObject("ToolQslNotRx.Image"), System.Drawing.Image)
        Me.ToolQslNotRx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolQslNotRx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolQslNotRx.Name = "ToolQslNotRx"
        Me.ToolQslNotRx.Size = New System.Drawing.Size(153, 20)
        Me.ToolQslNotRx.Text = "QSL Non Ricevute"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(153, 6)
        '
        'ToolQslNotSent
        '
        Me.ToolQslNotSent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolQslNotSent.Image = CType(resources.GetObject("ToolQslNotSent.Image"), System.Drawing.Image)
        Me.ToolQslNotSent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolQslNotSent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolQslNotSent.Name = "ToolQslNotSent"
        Me.ToolQslNotSent.Size = New System.Drawing.Size(153, 20)
        Me.ToolQslNotSent.Text = "QSL Non Inviate"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(153, 6)
        '
        'BtnQslRej
        '
        Me.BtnQslRej.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnQslRej.Image = CType(resources.GetObject("BtnQslRej.Image"), System.Drawing.Image)
        Me.BtnQslRej.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnQslRej.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQslRej.Name = "BtnQslRej"
        Me.BtnQslRej.Size = New System.Drawing.Size(153, 20)
        Me.BtnQslRej.Text = "QSL Ignorate"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(153, 6)
        '
        'ToolqslSwl
        '
        Me.ToolqslSwl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolqslSwl.Image = CType(resources.GetObject("ToolqslSwl.Image"), System.Drawing.Image)
        Me.ToolqslSwl.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolqslSwl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolqslSwl.Name = "ToolqslSwl"
        Me.ToolqslSwl.Size = New System.Drawing.Size(153, 20)
        Me.ToolqslSwl.Text = "QSL SWL"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(153, 6)
        '
        'LblLog
        '
        Me.LblLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLog.Image = CType(resources.GetObject("LblLog.Image"), System.Drawing.Image)
        Me.LblLog.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblLog.Name = "LblLog"
        Me.LblLog.Size = New System.Drawing.Size(106, 16)
        Me.LblLog.Text = "Origine del Log"
        '
        'GridQsl
        '
        Me.GridQsl.AllowUserToAddRows = False
        Me.GridQsl.AllowUserToDeleteRows = False
        Me.GridQsl.AllowUserToOrderColumns = True
        Me.GridQsl.AllowUserToResizeRows = False
        Me.GridQsl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridQsl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridQsl.Location = New System.Drawing.Point(0, 25)
        Me.GridQsl.Name = "GridQsl"
        Me.GridQsl.Size = New System.Drawing.Size(617, 385)
        Me.GridQsl.TabIndex = 6
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnFind, Me.ToolStripSeparator12, Me.BtnAdif, Me.ToolStripSeparator15, Me.BtnPrint, Me.ToolStripSeparator17, Me.ResetCfm, Me.ToolStripSeparator16, Me.Lblcounter})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(617, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'BtnFind
        '
        Me.BtnFind.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnFind.Image = CType(resources.GetObject("BtnFind.Image"), System.Drawing.Image)
        Me.BtnFind.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFind.Name = "BtnFind"
        Me.BtnFind.Size = New System.Drawing.Size(92, 22)
        Me.BtnFind.Text = "Ricerca Call"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'BtnAdif
        '
        Me.BtnAdif.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAdif.Image = CType(resources.GetObject("BtnAdif.Image"), System.Drawing.Image)
        Me.BtnAdif.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnAdif.Name = "BtnAdif"
        Me.BtnAdif.Size = New System.Drawing.Size(102, 22)
        Me.BtnAdif.Text = "Export in Adif"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 25)
        '
        'BtnPrint
        '
        Me.BtnPrint.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnPrint.Image = CType(resources.GetObject("BtnPrint.Image"), System.Drawing.Image)
        Me.BtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.Size = New System.Drawing.Size(64, 22)
        Me.BtnPrint.Text = "Export"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 25)
        '
        'ResetCfm
        '
        Me.ResetCfm.Image = CType(resources.GetObject("ResetCfm.Image"), System.Drawing.Image)
        Me.ResetCfm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ResetCfm.Name = "ResetCfm"
        Me.ResetCfm.Size = New System.Drawing.Size(83, 22)
        Me.ResetCfm.Text = "Reset CFM"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 25)
        '
        'Lblcounter
        '
        Me.Lblcounter.BackColor = System.Drawing.SystemColors.Control
        Me.Lblcounter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lblcounter.ForeColor = System.Drawing.Color.Black
        Me.Lblcounter.Image = CType(resources.GetObject("Lblcounter.Image"), System.Drawing.Image)
        Me.Lblcounter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lblcounter.Name = "Lblcounter"
        Me.Lblcounter.Size = New System.Drawing.Size(16, 22)
        '
        'MenuGridLog
        '
        Me.MenuGridLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGridLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuModificaQSO, Me.ToolStripSeparator8, Me.EscludiInvioQsl})
        Me.MenuGridLog.Name = "MenuGridLog"
        Me.MenuGridLog.Size = New System.Drawing.Size(192, 54)
        '
        'MenuModificaQSO
        '
        Me.MenuModificaQSO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModificaQSO.Image = CType(resources.GetObject("MenuModificaQSO.Image"), System.Drawing.Image)
        Me.MenuModificaQSO.Name = "MenuModificaQSO"
        Me.MenuModificaQSO.Size = New System.Drawing.Size(191, 22)
        Me.MenuModificaQSO.Text = "Modifica QSO (F4)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(188, 6)
        '
        'EscludiInvioQsl
        '
        Me.EscludiInvioQsl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EscludiInvioQsl.Image = CType(resources.GetObject("EscludiInvioQsl.Image"), System.Drawing.Image)
        Me.EscludiInvioQsl.Name = "EscludiInvioQsl"
        Me.EscludiInvioQsl.Size = New System.Drawing.Size(191, 22)
        Me.EscludiInvioQsl.Text = "Elimina dal buffer Qsl"
        '
        'ContextMenuSWL
        '
        Me.ContextMenuSWL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuSWL.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEliminaQSO})
        Me.ContextMenuSWL.Name = "MenuGridLog"
        Me.ContextMenuSWL.Size = New System.Drawing.Size(137, 26)
        '
        'MenuEliminaQSO
        '
        Me.MenuEliminaQSO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEliminaQSO.Image = CType(resources.GetObject("MenuEliminaQSO.Image"), System.Drawing.Image)
        Me.MenuEliminaQSO.Name = "MenuEliminaQSO"
        Me.MenuEliminaQSO.Size = New System.Drawing.Size(136, 22)
        Me.MenuEliminaQSO.Text = "Elimina Swl"
        '
        'FormQslMan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(776, 410)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FormQslMan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Qsl Management"
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.GridQsl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.MenuGridLog.ResumeLayout(False)
        Me.ContextMenuSWL.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents MenuGridLog As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuModificaQSO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridQsl As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents EscludiInvioQsl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Lblcounter As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckLog As System.Windows.Forms.CheckedListBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolQslRx As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents QslRxBuru As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QslRxDir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QslRxEqsl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QslRxLotw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolQslSent As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents QslSentBuro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QslSentDir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QslSentEqsl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QslSentlotw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolQslNotRx As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolQslNotSent As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnQslRej As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolqslSwl As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LblLog As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BtnAdif As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuSWL As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuEliminaQSO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ResetCfm As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QslSentOQRS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents QslSByEmail As System.Windows.Forms.ToolStripMenuItem
End Class
