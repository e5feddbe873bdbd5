<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRicerche
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRicerche))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.BtnAdif = New System.Windows.Forms.Button
        Me.CheckCol = New System.Windows.Forms.CheckBox
        Me.OptContiene = New System.Windows.Forms.RadioButton
        Me.OptSimile = New System.Windows.Forms.RadioButton
        Me.OptUguale = New System.Windows.Forms.RadioButton
        Me.LblLogs = New System.Windows.Forms.Label
        Me.CheckLog = New System.Windows.Forms.CheckedListBox
        Me.LblCampiLog = New System.Windows.Forms.Label
        Me.CheckedLog = New System.Windows.Forms.CheckedListBox
        Me.CmbProp = New System.Windows.Forms.ComboBox
        Me.CmbJolly = New System.Windows.Forms.ComboBox
        Me.LblCampiAw = New System.Windows.Forms.Label
        Me.CheckedAward = New System.Windows.Forms.CheckedListBox
        Me.CmbDxcc = New System.Windows.Forms.ComboBox
        Me.BtnExcel = New System.Windows.Forms.Button
        Me.LblCampo = New System.Windows.Forms.Label
        Me.BtnOk = New System.Windows.Forms.Button
        Me.CmbFind = New System.Windows.Forms.ComboBox
        Me.TextFind = New System.Windows.Forms.TextBox
        Me.MaxDate = New System.Windows.Forms.DateTimePicker
        Me.LblMinDate = New System.Windows.Forms.Label
        Me.LblMaxDate = New System.Windows.Forms.Label
        Me.MinDate = New System.Windows.Forms.DateTimePicker
        Me.LblInfo = New System.Windows.Forms.Label
        Me.GridFound = New System.Windows.Forms.DataGridView
        Me.MenuGridLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuQslRY = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuQslRD = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.SetQSLrNonRic = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.SetRToQslR = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuModificaQSO = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStatusDXCC = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuEliminaQSO = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuGridLog2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuModQso = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuQthSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator53 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuDelSelection = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuInviaQslEmail = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.GridFound, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuGridLog.SuspendLayout()
        Me.MenuGridLog2.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnAdif)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CheckCol)
        Me.SplitContainer1.Panel1.Controls.Add(Me.OptContiene)
        Me.SplitContainer1.Panel1.Controls.Add(Me.OptSimile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.OptUguale)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblLogs)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CheckLog)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblCampiLog)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CheckedLog)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmbProp)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmbJolly)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblCampiAw)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CheckedAward)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmbDxcc)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnExcel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblCampo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnOk)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmbFind)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextFind)
        Me.SplitContainer1.Panel1.Controls.Add(Me.MaxDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblMinDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblMaxDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.MinDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblInfo)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GridFound)
        Me.SplitContainer1.Size = New System.Drawing.Size(911, 360)
        Me.SplitContainer1.SplitterDistance = 166
        Me.SplitContainer1.TabIndex = 33
        '
        'BtnAdif
        '
        Me.BtnAdif.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAdif.Image = CType(resources.GetObject("BtnAdif.Image"), System.Drawing.Image)
        Me.BtnAdif.Location = New System.Drawing.Point(786, 95)
        Me.BtnAdif.Name = "BtnAdif"
        Me.BtnAdif.Size = New System.Drawing.Size(43, 32)
        Me.BtnAdif.TabIndex = 56
        Me.ToolTip1.SetToolTip(Me.BtnAdif, "Export in Adif")
        Me.BtnAdif.UseVisualStyleBackColor = True
        '
        'CheckCol
        '
        Me.CheckCol.AutoSize = True
        Me.CheckCol.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckCol.Location = New System.Drawing.Point(786, 142)
        Me.CheckCol.Name = "CheckCol"
        Me.CheckCol.Size = New System.Drawing.Size(111, 17)
        Me.CheckCol.TabIndex = 55
        Me.CheckCol.Text = "Columns AutoSize"
        Me.CheckCol.UseVisualStyleBackColor = True
        '
        'OptContiene
        '
        Me.OptContiene.AutoSize = True
        Me.OptContiene.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptContiene.Location = New System.Drawing.Point(451, 5)
        Me.OptContiene.Name = "OptContiene"
        Me.OptContiene.Size = New System.Drawing.Size(37, 15)
        Me.OptContiene.TabIndex = 54
        Me.OptContiene.Text = "<>"
        Me.OptContiene.UseVisualStyleBackColor = True
        '
        'OptSimile
        '
        Me.OptSimile.AutoSize = True
        Me.OptSimile.Checked = True
        Me.OptSimile.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSimile.Location = New System.Drawing.Point(451, 21)
        Me.OptSimile.Name = "OptSimile"
        Me.OptSimile.Size = New System.Drawing.Size(30, 15)
        Me.OptSimile.TabIndex = 53
        Me.OptSimile.TabStop = True
        Me.OptSimile.Text = "$"
        Me.OptSimile.UseVisualStyleBackColor = True
        '
        'OptUguale
        '
        Me.OptUguale.AutoSize = True
        Me.OptUguale.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptUguale.Location = New System.Drawing.Point(451, 37)
        Me.OptUguale.Name = "OptUguale"
        Me.OptUguale.Size = New System.Drawing.Size(30, 15)
        Me.OptUguale.TabIndex = 52
        Me.OptUguale.Text = "="
        Me.OptUguale.UseVisualStyleBackColor = True
        '
        'LblLogs
        '
        Me.LblLogs.AutoSize = True
        Me.LblLogs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLogs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblLogs.Location = New System.Drawing.Point(524, 7)
        Me.LblLogs.Name = "LblLogs"
        Me.LblLogs.Size = New System.Drawing.Size(45, 13)
        Me.LblLogs.TabIndex = 51
        Me.LblLogs.Text = "Logs >"
        '
        'CheckLog
        '
        Me.CheckLog.FormattingEnabled = True
        Me.CheckLog.Location = New System.Drawing.Point(575, 11)
        Me.CheckLog.Name = "CheckLog"
        Me.CheckLog.Size = New System.Drawing.Size(205, 148)
        Me.CheckLog.Sorted = True
        Me.CheckLog.TabIndex = 50
        '
        'LblCampiLog
        '
        Me.LblCampiLog.AutoSize = True
        Me.LblCampiLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCampiLog.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblCampiLog.Location = New System.Drawing.Point(144, 7)
        Me.LblCampiLog.Name = "LblCampiLog"
        Me.LblCampiLog.Size = New System.Drawing.Size(85, 13)
        Me.LblCampiLog.TabIndex = 49
        Me.LblCampiLog.Text = "Campi del Log"
        '
        'CheckedLog
        '
        Me.CheckedLog.FormattingEnabled = True
        Me.CheckedLog.Location = New System.Drawing.Point(147, 28)
        Me.CheckedLog.Name = "CheckedLog"
        Me.CheckedLog.Size = New System.Drawing.Size(149, 132)
        Me.CheckedLog.TabIndex = 48
        '
        'CmbProp
        '
        Me.CmbProp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbProp.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbProp.FormattingEnabled = True
        Me.CmbProp.Location = New System.Drawing.Point(315, 60)
        Me.CmbProp.Name = "CmbProp"
        Me.CmbProp.Size = New System.Drawing.Size(83, 19)
        Me.CmbProp.Sorted = True
        Me.CmbProp.TabIndex = 47
        '
        'CmbJolly
        '
        Me.CmbJolly.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbJolly.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbJolly.FormattingEnabled = True
        Me.CmbJolly.Location = New System.Drawing.Point(315, 60)
        Me.CmbJolly.Name = "CmbJolly"
        Me.CmbJolly.Size = New System.Drawing.Size(130, 19)
        Me.CmbJolly.Sorted = True
        Me.CmbJolly.TabIndex = 46
        '
        'LblCampiAw
        '
        Me.LblCampiAw.AutoSize = True
        Me.LblCampiAw.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCampiAw.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblCampiAw.Location = New System.Drawing.Point(10, 7)
        Me.LblCampiAw.Name = "LblCampiAw"
        Me.LblCampiAw.Size = New System.Drawing.Size(87, 13)
        Me.LblCampiAw.TabIndex = 45
        Me.LblCampiAw.Text = "Campi Awards"
        '
        'CheckedAward
        '
        Me.CheckedAward.FormattingEnabled = True
        Me.CheckedAward.Location = New System.Drawing.Point(10, 28)
        Me.CheckedAward.Name = "CheckedAward"
        Me.CheckedAward.Size = New System.Drawing.Size(131, 132)
        Me.CheckedAward.Sorted = True
        Me.CheckedAward.TabIndex = 44
        '
        'CmbDxcc
        '
        Me.CmbDxcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDxcc.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbDxcc.FormattingEnabled = True
        Me.CmbDxcc.Location = New System.Drawing.Point(315, 60)
        Me.CmbDxcc.Name = "CmbDxcc"
        Me.CmbDxcc.Size = New System.Drawing.Size(240, 19)
        Me.CmbDxcc.Sorted = True
        Me.CmbDxcc.TabIndex = 43
        '
        'BtnExcel
        '
        Me.BtnExcel.Image = CType(resources.GetObject("BtnExcel.Image"), System.Drawing.Image)
        Me.BtnExcel.Location = New System.Drawing.Point(786, 12)
        Me.BtnExcel.Name = "BtnExcel"
        Me.BtnExcel.Size = New System.Drawing.Size(43, 35)
        Me.BtnExcel.TabIndex = 42
        Me.ToolTip1.SetToolTip(Me.BtnExcel, "Export in Excel/Calc")
        Me.BtnExcel.UseVisualStyleBackColor = True
        '
        'LblCampo
        '
        Me.LblCampo.AutoSize = True
        Me.LblCampo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCampo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblCampo.Location = New System.Drawing.Point(312, 9)
        Me.LblCampo.Name = "LblCampo"
        Me.LblCampo.Size = New System.Drawing.Size(91, 13)
        Me.LblCampo.TabIndex = 41
        Me.LblCampo.Text = "Campo Ricerca"
        '
        'BtnOk
        '
        Me.BtnOk.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOk.Image = CType(resources.GetObject("BtnOk.Image"), System.Drawing.Image)
        Me.BtnOk.Location = New System.Drawing.Point(786, 53)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(43, 32)
        Me.BtnOk.TabIndex = 40
        Me.ToolTip1.SetToolTip(Me.BtnOk, "Search")
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'CmbFind
        '
        Me.CmbFind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFind.FormattingEnabled = True
        Me.CmbFind.Location = New System.Drawing.Point(315, 28)
        Me.CmbFind.Name = "CmbFind"
        Me.CmbFind.Size = New System.Drawing.Size(130, 21)
        Me.CmbFind.TabIndex = 39
        '
        'TextFind
        '
        Me.TextFind.Location = New System.Drawing.Point(315, 60)
        Me.TextFind.Name = "TextFind"
        Me.TextFind.Size = New System.Drawing.Size(189, 21)
        Me.TextFind.TabIndex = 38
        Me.TextFind.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MaxDate
        '
        Me.MaxDate.CalendarFont = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MaxDate.Location = New System.Drawing.Point(373, 122)
        Me.MaxDate.Name = "MaxDate"
        Me.MaxDate.Size = New System.Drawing.Size(97, 21)
        Me.MaxDate.TabIndex = 37
        '
        'LblMinDate
        '
        Me.LblMinDate.AutoSize = True
        Me.LblMinDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblMinDate.Location = New System.Drawing.Point(312, 99)
        Me.LblMinDate.Name = "LblMinDate"
        Me.LblMinDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMinDate.TabIndex = 36
        Me.LblMinDate.Text = "Data >="
        '
        'LblMaxDate
        '
        Me.LblMaxDate.AutoSize = True
        Me.LblMaxDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblMaxDate.Location = New System.Drawing.Point(312, 122)
        Me.LblMaxDate.Name = "LblMaxDate"
        Me.LblMaxDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMaxDate.TabIndex = 35
        Me.LblMaxDate.Text = "Data <="
        '
        'MinDate
        '
        Me.MinDate.CalendarFont = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MinDate.Location = New System.Drawing.Point(373, 95)
        Me.MinDate.Name = "MinDate"
        Me.MinDate.Size = New System.Drawing.Size(97, 21)
        Me.MinDate.TabIndex = 34
        '
        'LblInfo
        '
        Me.LblInfo.AutoSize = True
        Me.LblInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo.ForeColor = System.Drawing.Color.Navy
        Me.LblInfo.Location = New System.Drawing.Point(312, 147)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(11, 13)
        Me.LblInfo.TabIndex = 33
        Me.LblInfo.Text = "-"
        '
        'GridFound
        '
        Me.GridFound.AllowUserToAddRows = False
        Me.GridFound.AllowUserToDeleteRows = False
        Me.GridFound.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridFound.ContextMenuStrip = Me.MenuGridLog
        Me.GridFound.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridFound.Location = New System.Drawing.Point(0, 0)
        Me.GridFound.Name = "GridFound"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GridFound.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.GridFound.Size = New System.Drawing.Size(907, 186)
        Me.GridFound.TabIndex = 33
        '
        'MenuGridLog
        '
        Me.MenuGridLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuGridLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuQslRY, Me.ToolStripSeparator3, Me.MenuQslRD, Me.ToolStripSeparator2, Me.SetQSLrNonRic, Me.ToolStripSeparator5, Me.SetRToQslR, Me.ToolStripSeparator4, Me.MenuModificaQSO, Me.ToolStripSeparator1, Me.MenuStatusDXCC, Me.ToolStripSeparator10, Me.MenuEliminaQSO, Me.ToolStripSeparator6, Me.MenuInviaQslEmail})
        Me.MenuGridLog.Name = "MenuGridLog"
        Me.MenuGridLog.Size = New System.Drawing.Size(195, 244)
        '
        'MenuQslRY
        '
        Me.MenuQslRY.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuQslRY.Image = CType(resources.GetObject("MenuQslRY.Image"), System.Drawing.Image)
        Me.MenuQslRY.Name = "MenuQslRY"
        Me.MenuQslRY.Size = New System.Drawing.Size(194, 22)
        Me.MenuQslRY.Text = "Qsl ricevuta (Bureau)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(191, 6)
        '
        'MenuQslRD
        '
        Me.MenuQslRD.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuQslRD.Image = CType(resources.GetObject("MenuQslRD.Image"), System.Drawing.Image)
        Me.MenuQslRD.Name = "MenuQslRD"
        Me.MenuQslRD.Size = New System.Drawing.Size(194, 22)
        Me.MenuQslRD.Text = "Qsl ricevuta (Direct)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(191, 6)
        '
        'SetQSLrNonRic
        '
        Me.SetQSLrNonRic.Image = CType(resources.GetObject("SetQSLrNonRic.Image"), System.Drawing.Image)
        Me.SetQSLrNonRic.Name = "SetQSLrNonRic"
        Me.SetQSLrNonRic.Size = New System.Drawing.Size(194, 22)
        Me.SetQSLrNonRic.Text = "Qsl non ricevuta (N)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(191, 6)
        '
        'SetRToQslR
        '
        Me.SetRToQslR.Image = CType(resources.GetObject("SetRToQslR.Image"), System.Drawing.Image)
        Me.SetRToQslR.Name = "SetRToQslR"
        Me.SetRToQslR.Size = New System.Drawing.Size(194, 22)
        Me.SetRToQslR.Text = "Qsl respinta (I)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(191, 6)
        '
        'MenuModificaQSO
        '
        Me.MenuModificaQSO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModificaQSO.Image = CType(resources.GetObject("MenuModificaQSO.Image"), System.Drawing.Image)
        Me.MenuModificaQSO.Name = "MenuModificaQSO"
        Me.MenuModificaQSO.Size = New System.Drawing.Size(194, 22)
        Me.MenuModificaQSO.Text = "Modifica QSO (F4)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(191, 6)
        '
        'MenuStatusDXCC
        '
        Me.MenuStatusDXCC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStatusDXCC.Image = CType(resources.GetObject("MenuStatusDXCC.Image"), System.Drawing.Image)
        Me.MenuStatusDXCC.Name = "MenuStatusDXCC"
        Me.MenuStatusDXCC.Size = New System.Drawing.Size(194, 22)
        Me.MenuStatusDXCC.Text = "Status DXCC"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(191, 6)
        '
        'MenuEliminaQSO
        '
        Me.MenuEliminaQSO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuEliminaQSO.Image = CType(resources.GetObject("MenuEliminaQSO.Image"), System.Drawing.Image)
        Me.MenuEliminaQSO.Name = "MenuEliminaQSO"
        Me.MenuEliminaQSO.Size = New System.Drawing.Size(194, 22)
        Me.MenuEliminaQSO.Text = "Elimina QSO"
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'MenuGridLog2
        '
        Me.MenuGridLog2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuModQso, Me.ToolStripSeparator11, Me.MenuQthSelection, Me.ToolStripSeparator53, Me.MenuDelSelection})
        Me.MenuGridLog2.Name = "MenuGridLog"
        Me.MenuGridLog2.Size = New System.Drawing.Size(218, 82)
        '
        'MenuModQso
        '
        Me.MenuModQso.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuModQso.Image = CType(resources.GetObject("MenuModQso.Image"), System.Drawing.Image)
        Me.MenuModQso.Name = "MenuModQso"
        Me.MenuModQso.Size = New System.Drawing.Size(217, 22)
        Me.MenuModQso.Text = "Modifica QSO Selezionati"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(214, 6)
        '
        'MenuQthSelection
        '
        Me.MenuQthSelection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuQthSelection.Image = CType(resources.GetObject("MenuQthSelection.Image"), System.Drawing.Image)
        Me.MenuQthSelection.Name = "MenuQthSelection"
        Me.MenuQthSelection.Size = New System.Drawing.Size(217, 22)
        Me.MenuQthSelection.Text = "Ricavare dati da Callbook"
        '
        'ToolStripSeparator53
        '
        Me.ToolStripSeparator53.Name = "ToolStripSeparator53"
        Me.ToolStripSeparator53.Size = New System.Drawing.Size(214, 6)
        '
        'MenuDelSelection
        '
        Me.MenuDelSelection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuDelSelection.Image = CType(resources.GetObject("MenuDelSelection.Image"), System.Drawing.Image)
        Me.MenuDelSelection.Name = "MenuDelSelection"
        Me.MenuDelSelection.Size = New System.Drawing.Size(217, 22)
        Me.MenuDelSelection.Text = "Elimina QSO Selezionati"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(191, 6)
        '
        'MenuInviaQslEmail
        '
        Me.MenuInviaQslEmail.Image = My.Resources.Resources.Send_64
        Me.MenuInviaQslEmail.Name = "MenuInviaQslEmail"
        Me.MenuInviaQslEmail.Size = New System.Drawing.Size(194, 22)
        Me.MenuInviaQslEmail.Text = "Invia QSL per e-mail"
        '
        'FormRicerche
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(911, 360)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FormRicerche"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ricerche"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.GridFound, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuGridLog.ResumeLayout(False)
        Me.MenuGridLog2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents CmbFind As System.Windows.Forms.ComboBox
    Friend WithEvents TextFind As System.Windows.Forms.TextBox
    Friend WithEvents MaxDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblMinDate As System.Windows.Forms.Label
    Friend WithEvents LblMaxDate As System.Windows.Forms.Label
    Friend WithEvents MinDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblInfo As System.Windows.Forms.Label
    Friend WithEvents MenuGridLog As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuModificaQSO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblCampo As System.Windows.Forms.Label
    Friend WithEvents MenuEliminaQSO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuQslRY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuQslRD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetRToQslR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnExcel As System.Windows.Forms.Button
    Friend WithEvents CmbDxcc As System.Windows.Forms.ComboBox
    Friend WithEvents LblCampiAw As System.Windows.Forms.Label
    Friend WithEvents CheckedAward As System.Windows.Forms.CheckedListBox
    Friend WithEvents CmbJolly As System.Windows.Forms.ComboBox
    Friend WithEvents MenuGridLog2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuModQso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuQthSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuDelSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmbProp As System.Windows.Forms.ComboBox
    Friend WithEvents LblCampiLog As System.Windows.Forms.Label
    Friend WithEvents CheckedLog As System.Windows.Forms.CheckedListBox
    Friend WithEvents LblLogs As System.Windows.Forms.Label
    Friend WithEvents CheckLog As System.Windows.Forms.CheckedListBox
    Friend WithEvents MenuStatusDXCC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptSimile As System.Windows.Forms.RadioButton
    Friend WithEvents OptUguale As System.Windows.Forms.RadioButton
    Friend WithEvents OptContiene As System.Windows.Forms.RadioButton
    Friend WithEvents GridFound As System.Windows.Forms.DataGridView
    Friend WithEvents CheckCol As System.Windows.Forms.CheckBox
    Friend WithEvents BtnAdif As System.Windows.Forms.Button
    Friend WithEvents SetQSLrNonRic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuInviaQslEmail As System.Windows.Forms.ToolStripMenuItem
End Class
