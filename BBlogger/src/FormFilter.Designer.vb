<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFilter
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
    'Può essere modificata in Progettazione Windows Form. Lo  
    'stile di codice normalmente in uso nella Progettazione non può essere invece modificato.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFilter))
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.LblField = New System.Windows.Forms.Label()
        Me.CmbField = New System.Windows.Forms.ComboBox()
        Me.CmbFilter = New System.Windows.Forms.ComboBox()
        Me.LblFiltro = New System.Windows.Forms.Label()
        Me.MinDate = New System.Windows.Forms.DateTimePicker()
        Me.TextValue = New System.Windows.Forms.TextBox()
        Me.LblDato = New System.Windows.Forms.Label()
        Me.LblMaxDate = New System.Windows.Forms.Label()
        Me.LblMinDate = New System.Windows.Forms.Label()
        Me.MaxDate = New System.Windows.Forms.DateTimePicker()
        Me.CheckDate = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabFilter = New System.Windows.Forms.TabPage()
        Me.CmbMode = New System.Windows.Forms.ComboBox()
        Me.CmbBand = New System.Windows.Forms.ComboBox()
        Me.TimeMax = New System.Windows.Forms.DateTimePicker()
        Me.TimeMin = New System.Windows.Forms.DateTimePicker()
        Me.CmbDxcc = New System.Windows.Forms.ComboBox()
        Me.TabLogLog = New System.Windows.Forms.TabPage()
        Me.CheckComment = New System.Windows.Forms.CheckBox()
        Me.CheckDelOldLog = New System.Windows.Forms.CheckBox()
        Me.BtnLogLog = New System.Windows.Forms.Button()
        Me.LblDestLog = New System.Windows.Forms.Label()
        Me.CmbLogDest = New System.Windows.Forms.ComboBox()
        Me.LblSourceLog = New System.Windows.Forms.Label()
        Me.CmbLogSource = New System.Windows.Forms.ComboBox()
        Me.TabBufferFilter = New System.Windows.Forms.TabPage()
        Me.TextBuffer = New System.Windows.Forms.TextBox()
        Me.LblBuffer = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbBuro = New System.Windows.Forms.ComboBox()
        Me.GroupDate = New System.Windows.Forms.GroupBox()
        Me.MaxDate2 = New System.Windows.Forms.DateTimePicker()
        Me.LblMinDate2 = New System.Windows.Forms.Label()
        Me.LblMaxDate2 = New System.Windows.Forms.Label()
        Me.MinDate2 = New System.Windows.Forms.DateTimePicker()
        Me.CmbDxcc2 = New System.Windows.Forms.ComboBox()
        Me.BtnBufferOk = New System.Windows.Forms.Button()
        Me.LblField2 = New System.Windows.Forms.Label()
        Me.CmbBufferField = New System.Windows.Forms.ComboBox()
        Me.TimerStart = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabFilter.SuspendLayout()
        Me.TabLogLog.SuspendLayout()
        Me.TabBufferFilter.SuspendLayout()
        Me.GroupDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOk
        '
        Me.BtnOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOk.Location = New System.Drawing.Point(359, 113)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(73, 31)
        Me.BtnOk.TabIndex = 4
        Me.BtnOk.Text = "Ok"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'LblField
        '
        Me.LblField.AutoSize = True
        Me.LblField.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblField.Location = New System.Drawing.Point(16, 20)
        Me.LblField.Name = "LblField"
        Me.LblField.Size = New System.Drawing.Size(83, 13)
        Me.LblField.TabIndex = 7
        Me.LblField.Text = "Scelta campo"
        '
        'CmbField
        '
        Me.CmbField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbField.FormattingEnabled = True
        Me.CmbField.Location = New System.Drawing.Point(19, 38)
        Me.CmbField.Name = "CmbField"
        Me.CmbField.Size = New System.Drawing.Size(111, 21)
        Me.CmbField.TabIndex = 8
        '
        'CmbFilter
        '
        Me.CmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFilter.FormattingEnabled = True
        Me.CmbFilter.Location = New System.Drawing.Point(153, 38)
        Me.CmbFilter.Name = "CmbFilter"
        Me.CmbFilter.Size = New System.Drawing.Size(55, 21)
        Me.CmbFilter.TabIndex = 10
        '
        'LblFiltro
        '
        Me.LblFiltro.AutoSize = True
        Me.LblFiltro.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFiltro.Location = New System.Drawing.Point(150, 20)
        Me.LblFiltro.Name = "LblFiltro"
        Me.LblFiltro.Size = New System.Drawing.Size(36, 13)
        Me.LblFiltro.TabIndex = 9
        Me.LblFiltro.Text = "Filtro"
        '
        'MinDate
        '
        Me.MinDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MinDate.Location = New System.Drawing.Point(77, 95)
        Me.MinDate.Name = "MinDate"
        Me.MinDate.Size = New System.Drawing.Size(84, 21)
        Me.MinDate.TabIndex = 11
        '
        'TextValue
        '
        Me.TextValue.Location = New System.Drawing.Point(243, 38)
        Me.TextValue.Name = "TextValue"
        Me.TextValue.Size = New System.Drawing.Size(171, 21)
        Me.TextValue.TabIndex = 12
        '
        'LblDato
        '
        Me.LblDato.AutoSize = True
        Me.LblDato.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDato.Location = New System.Drawing.Point(240, 20)
        Me.LblDato.Name = "LblDato"
        Me.LblDato.Size = New System.Drawing.Size(78, 13)
        Me.LblDato.TabIndex = 13
        Me.LblDato.Text = "Valore Testo"
        '
        'LblMaxDate
        '
        Me.LblMaxDate.AutoSize = True
        Me.LblMaxDate.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxDate.Location = New System.Drawing.Point(16, 126)
        Me.LblMaxDate.Name = "LblMaxDate"
        Me.LblMaxDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMaxDate.TabIndex = 15
        Me.LblMaxDate.Text = "Data <="
        '
        'LblMinDate
        '
        Me.LblMinDate.AutoSize = True
        Me.LblMinDate.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinDate.Location = New System.Drawing.Point(16, 99)
        Me.LblMinDate.Name = "LblMinDate"
        Me.LblMinDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMinDate.TabIndex = 16
        Me.LblMinDate.Text = "Data >="
        '
        'MaxDate
        '
        Me.MaxDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MaxDate.Location = New System.Drawing.Point(77, 122)
        Me.MaxDate.Name = "MaxDate"
        Me.MaxDate.Size = New System.Drawing.Size(84, 21)
        Me.MaxDate.TabIndex = 17
        '
        'CheckDate
        '
        Me.CheckDate.AutoSize = True
        Me.CheckDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckDate.Location = New System.Drawing.Point(19, 72)
        Me.CheckDate.Name = "CheckDate"
        Me.CheckDate.Size = New System.Drawing.Size(128, 17)
        Me.CheckDate.TabIndex = 19
        Me.CheckDate.Text = "Range Date Qso >"
        Me.CheckDate.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabFilter)
        Me.TabControl1.Controls.Add(Me.TabLogLog)
        Me.TabControl1.Controls.Add(Me.TabBufferFilter)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(450, 187)
        Me.TabControl1.TabIndex = 20
        '
        'TabFilter
        '
        Me.TabFilter.Controls.Add(Me.CmbMode)
        Me.TabFilter.Controls.Add(Me.CmbBand)
        Me.TabFilter.Controls.Add(Me.TimeMax)
        Me.TabFilter.Controls.Add(Me.TimeMin)
        Me.TabFilter.Controls.Add(Me.CmbDxcc)
        Me.TabFilter.Controls.Add(Me.BtnOk)
        Me.TabFilter.Controls.Add(Me.CheckDate)
        Me.TabFilter.Controls.Add(Me.LblField)
        Me.TabFilter.Controls.Add(Me.MaxDate)
        Me.TabFilter.Controls.Add(Me.CmbField)
        Me.TabFilter.Controls.Add(Me.LblMinDate)
        Me.TabFilter.Controls.Add(Me.LblFiltro)
        Me.TabFilter.Controls.Add(Me.LblMaxDate)
        Me.TabFilter.Controls.Add(Me.CmbFilter)
        Me.TabFilter.Controls.Add(Me.LblDato)
        Me.TabFilter.Controls.Add(Me.MinDate)
        Me.TabFilter.Controls.Add(Me.TextValue)
        Me.TabFilter.Location = New System.Drawing.Point(4, 22)
        Me.TabFilter.Name = "TabFilter"
        Me.TabFilter.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFilter.Size = New System.Drawing.Size(442, 161)
        Me.TabFilter.TabIndex = 0
        Me.TabFilter.Text = "Log Filter"
        Me.TabFilter.UseVisualStyleBackColor = True
        '
        'CmbMode
        '
        Me.CmbMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMode.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbMode.FormattingEnabled = True
        Me.CmbMode.Location = New System.Drawing.Point(244, 40)
        Me.CmbMode.Name = "CmbMode"
        Me.CmbMode.Size = New System.Drawing.Size(91, 19)
        Me.CmbMode.TabIndex = 56
        '
        'CmbBand
        '
        Me.CmbBand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBand.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBand.FormattingEnabled = True
        Me.CmbBand.Location = New System.Drawing.Point(243, 40)
        Me.CmbBand.Name = "CmbBand"
        Me.CmbBand.Size = New System.Drawing.Size(67, 19)
        Me.CmbBand.TabIndex = 55
        '
        'TimeMax
        '
        Me.TimeMax.CustomFormat = "HH:mm"
        Me.TimeMax.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimeMax.Location = New System.Drawing.Point(167, 121)
        Me.TimeMax.Name = "TimeMax"
        Me.TimeMax.Size = New System.Drawing.Size(58, 21)
        Me.TimeMax.TabIndex = 54
        '
        'TimeMin
        '
        Me.TimeMin.CustomFormat = "HH:mm"
        Me.TimeMin.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimeMin.Location = New System.Drawing.Point(167, 95)
        Me.TimeMin.Name = "TimeMin"
        Me.TimeMin.Size = New System.Drawing.Size(58, 21)
        Me.TimeMin.TabIndex = 53
        '
        'CmbDxcc
        '
        Me.CmbDxcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDxcc.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbDxcc.FormattingEnabled = True
        Me.CmbDxcc.Location = New System.Drawing.Point(243, 40)
        Me.CmbDxcc.Name = "CmbDxcc"
        Me.CmbDxcc.Size = New System.Drawing.Size(189, 19)
        Me.CmbDxcc.Sorted = True
        Me.CmbDxcc.TabIndex = 44
        '
        'TabLogLog
        '
        Me.TabLogLog.Controls.Add(Me.CheckComment)
        Me.TabLogLog.Controls.Add(Me.CheckDelOldLog)
        Me.TabLogLog.Controls.Add(Me.BtnLogLog)
        Me.TabLogLog.Controls.Add(Me.LblDestLog)
        Me.TabLogLog.Controls.Add(Me.CmbLogDest)
        Me.TabLogLog.Controls.Add(Me.LblSourceLog)
        Me.TabLogLog.Controls.Add(Me.CmbLogSource)
        Me.TabLogLog.Location = New System.Drawing.Point(4, 22)
        Me.TabLogLog.Name = "TabLogLog"
        Me.TabLogLog.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLogLog.Size = New System.Drawing.Size(442, 161)
        Me.TabLogLog.TabIndex = 1
        Me.TabLogLog.Text = "Log/Log"
        Me.TabLogLog.UseVisualStyleBackColor = True
        '
        'CheckComment
        '
        Me.CheckComment.AutoSize = True
        Me.CheckComment.Checked = True
        Me.CheckComment.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckComment.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckComment.Location = New System.Drawing.Point(11, 120)
        Me.CheckComment.Name = "CheckComment"
        Me.CheckComment.Size = New System.Drawing.Size(232, 17)
        Me.CheckComment.TabIndex = 41
        Me.CheckComment.Text = "Sovrascrive campo Comment (se duplicato)"
        Me.CheckComment.UseVisualStyleBackColor = True
        '
        'CheckDelOldLog
        '
        Me.CheckDelOldLog.AutoSize = True
        Me.CheckDelOldLog.Location = New System.Drawing.Point(266, 34)
        Me.CheckDelOldLog.Name = "CheckDelOldLog"
        Me.CheckDelOldLog.Size = New System.Drawing.Size(113, 17)
        Me.CheckDelOldLog.TabIndex = 14
        Me.CheckDelOldLog.Text = "Elimina Log origine"
        Me.CheckDelOldLog.UseVisualStyleBackColor = True
        '
        'BtnLogLog
        '
        Me.BtnLogLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnLogLog.Location = New System.Drawing.Point(347, 120)
        Me.BtnLogLog.Name = "BtnLogLog"
        Me.BtnLogLog.Size = New System.Drawing.Size(73, 22)
        Me.BtnLogLog.TabIndex = 13
        Me.BtnLogLog.Text = "Ok"
        Me.BtnLogLog.UseVisualStyleBackColor = True
        '
        'LblDestLog
        '
        Me.LblDestLog.AutoSize = True
        Me.LblDestLog.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDestLog.Location = New System.Drawing.Point(6, 70)
        Me.LblDestLog.Name = "LblDestLog"
        Me.LblDestLog.Size = New System.Drawing.Size(102, 13)
        Me.LblDestLog.TabIndex = 11
        Me.LblDestLog.Text = "Log destinazione"
        '
        'CmbLogDest
        '
        Me.CmbLogDest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLogDest.FormattingEnabled = True
        Me.CmbLogDest.Location = New System.Drawing.Point(9, 89)
        Me.CmbLogDest.Name = "CmbLogDest"
        Me.CmbLogDest.Size = New System.Drawing.Size(242, 21)
        Me.CmbLogDest.Sorted = True
        Me.CmbLogDest.TabIndex = 12
        '
        'LblSourceLog
        '
        Me.LblSourceLog.AutoSize = True
        Me.LblSourceLog.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSourceLog.Location = New System.Drawing.Point(8, 13)
        Me.LblSourceLog.Name = "LblSourceLog"
        Me.LblSourceLog.Size = New System.Drawing.Size(69, 13)
        Me.LblSourceLog.TabIndex = 9
        Me.LblSourceLog.Text = "Log origine"
        '
        'CmbLogSource
        '
        Me.CmbLogSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLogSource.FormattingEnabled = True
        Me.CmbLogSource.Location = New System.Drawing.Point(9, 32)
        Me.CmbLogSource.Name = "CmbLogSource"
        Me.CmbLogSource.Size = New System.Drawing.Size(242, 21)
        Me.CmbLogSource.Sorted = True
        Me.CmbLogSource.TabIndex = 10
        '
        'TabBufferFilter
        '
        Me.TabBufferFilter.Controls.Add(Me.TextBuffer)
        Me.TabBufferFilter.Controls.Add(Me.LblBuffer)
        Me.TabBufferFilter.Controls.Add(Me.Label1)
        Me.TabBufferFilter.Controls.Add(Me.CmbBuro)
        Me.TabBufferFilter.Controls.Add(Me.GroupDate)
        Me.TabBufferFilter.Controls.Add(Me.CmbDxcc2)
        Me.TabBufferFilter.Controls.Add(Me.BtnBufferOk)
        Me.TabBufferFilter.Controls.Add(Me.LblField2)
        Me.TabBufferFilter.Controls.Add(Me.CmbBufferField)
        Me.TabBufferFilter.Location = New System.Drawing.Point(4, 22)
        Me.TabBufferFilter.Name = "TabBufferFilter"
        Me.TabBufferFilter.Size = New System.Drawing.Size(442, 161)
        Me.TabBufferFilter.TabIndex = 2
        Me.TabBufferFilter.Text = "Buffer Filter"
        Me.TabBufferFilter.UseVisualStyleBackColor = True
        '
        'TextBuffer
        '
        Me.TextBuffer.Location = New System.Drawing.Point(240, 36)
        Me.TextBuffer.Name = "TextBuffer"
        Me.TextBuffer.Size = New System.Drawing.Size(171, 21)
        Me.TextBuffer.TabIndex = 72
        '
        'LblBuffer
        '
        Me.LblBuffer.AutoSize = True
        Me.LblBuffer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBuffer.Location = New System.Drawing.Point(177, 39)
        Me.LblBuffer.Name = "LblBuffer"
        Me.LblBuffer.Size = New System.Drawing.Size(53, 13)
        Me.LblBuffer.TabIndex = 71
        Me.LblBuffer.Text = "= ----->"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(245, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "Max 25000 QSOs"
        '
        'CmbBuro
        '
        Me.CmbBuro.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBuro.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBuro.FormattingEnabled = True
        Me.CmbBuro.Location = New System.Drawing.Point(240, 38)
        Me.CmbBuro.Name = "CmbBuro"
        Me.CmbBuro.Size = New System.Drawing.Size(83, 19)
        Me.CmbBuro.Sorted = True
        Me.CmbBuro.TabIndex = 69
        '
        'GroupDate
        '
        Me.GroupDate.Controls.Add(Me.MaxDate2)
        Me.GroupDate.Controls.Add(Me.LblMinDate2)
        Me.GroupDate.Controls.Add(Me.LblMaxDate2)
        Me.GroupDate.Controls.Add(Me.MinDate2)
        Me.GroupDate.Location = New System.Drawing.Point(16, 66)
        Me.GroupDate.Name = "GroupDate"
        Me.GroupDate.Size = New System.Drawing.Size(418, 39)
        Me.GroupDate.TabIndex = 68
        Me.GroupDate.TabStop = False
        '
        'MaxDate2
        '
        Me.MaxDate2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MaxDate2.Location = New System.Drawing.Point(279, 12)
        Me.MaxDate2.Name = "MaxDate2"
        Me.MaxDate2.Size = New System.Drawing.Size(84, 21)
        Me.MaxDate2.TabIndex = 69
        '
        'LblMinDate2
        '
        Me.LblMinDate2.AutoSize = True
        Me.LblMinDate2.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinDate2.Location = New System.Drawing.Point(25, 17)
        Me.LblMinDate2.Name = "LblMinDate2"
        Me.LblMinDate2.Size = New System.Drawing.Size(55, 13)
        Me.LblMinDate2.TabIndex = 68
        Me.LblMinDate2.Text = "Data >="
        '
        'LblMaxDate2
        '
        Me.LblMaxDate2.AutoSize = True
        Me.LblMaxDate2.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxDate2.Location = New System.Drawing.Point(218, 17)
        Me.LblMaxDate2.Name = "LblMaxDate2"
        Me.LblMaxDate2.Size = New System.Drawing.Size(55, 13)
        Me.LblMaxDate2.TabIndex = 67
        Me.LblMaxDate2.Text = "Data <="
        '
        'MinDate2
        '
        Me.MinDate2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MinDate2.Location = New System.Drawing.Point(101, 12)
        Me.MinDate2.Name = "MinDate2"
        Me.MinDate2.Size = New System.Drawing.Size(84, 21)
        Me.MinDate2.TabIndex = 66
        '
        'CmbDxcc2
        '
        Me.CmbDxcc2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDxcc2.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbDxcc2.FormattingEnabled = True
        Me.CmbDxcc2.Location = New System.Drawing.Point(240, 38)
        Me.CmbDxcc2.Name = "CmbDxcc2"
        Me.CmbDxcc2.Size = New System.Drawing.Size(189, 19)
        Me.CmbDxcc2.Sorted = True
        Me.CmbDxcc2.TabIndex = 67
        '
        'BtnBufferOk
        '
        Me.BtnBufferOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBufferOk.Location = New System.Drawing.Point(361, 113)
        Me.BtnBufferOk.Name = "BtnBufferOk"
        Me.BtnBufferOk.Size = New System.Drawing.Size(73, 31)
        Me.BtnBufferOk.TabIndex = 57
        Me.BtnBufferOk.Text = "Ok"
        Me.BtnBufferOk.UseVisualStyleBackColor = True
        '
        'LblField2
        '
        Me.LblField2.AutoSize = True
        Me.LblField2.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblField2.Location = New System.Drawing.Point(13, 18)
        Me.LblField2.Name = "LblField2"
        Me.LblField2.Size = New System.Drawing.Size(83, 13)
        Me.LblField2.TabIndex = 58
        Me.LblField2.Text = "Scelta campo"
        '
        'CmbBufferField
        '
        Me.CmbBufferField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBufferField.FormattingEnabled = True
        Me.CmbBufferField.Location = New System.Drawing.Point(16, 36)
        Me.CmbBufferField.Name = "CmbBufferField"
        Me.CmbBufferField.Size = New System.Drawing.Size(144, 21)
        Me.CmbBufferField.TabIndex = 59
        '
        'TimerStart
        '
        '
        'FormFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 187)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormFilter"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MyLogs"
        Me.TabControl1.ResumeLayout(False)
        Me.TabFilter.ResumeLayout(False)
        Me.TabFilter.PerformLayout()
        Me.TabLogLog.ResumeLayout(False)
        Me.TabLogLog.PerformLayout()
        Me.TabBufferFilter.ResumeLayout(False)
        Me.TabBufferFilter.PerformLayout()
        Me.GroupDate.ResumeLayout(False)
        Me.GroupDate.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents LblField As System.Windows.Forms.Label
    Friend WithEvents CmbField As System.Windows.Forms.ComboBox
    Friend WithEvents CmbFilter As System.Windows.Forms.ComboBox
    Friend WithEvents LblFiltro As System.Windows.Forms.Label
    Friend WithEvents MinDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextValue As System.Windows.Forms.TextBox
    Friend WithEvents LblDato As System.Windows.Forms.Label
    Friend WithEvents LblMaxDate As System.Windows.Forms.Label
    Friend WithEvents LblMinDate As System.Windows.Forms.Label
    Friend WithEvents MaxDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckDate As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabFilter As System.Windows.Forms.TabPage
    Friend WithEvents TabLogLog As System.Windows.Forms.TabPage
    Friend WithEvents LblDestLog As System.Windows.Forms.Label
    Friend WithEvents CmbLogDest As System.Windows.Forms.ComboBox
    Friend WithEvents LblSourceLog As System.Windows.Forms.Label
    Friend WithEvents CmbLogSource As System.Windows.Forms.ComboBox
    Friend WithEvents BtnLogLog As System.Windows.Forms.Button
    Friend WithEvents CheckDelOldLog As System.Windows.Forms.CheckBox
    Friend WithEvents CmbDxcc As System.Windows.Forms.ComboBox
    Friend WithEvents CheckComment As System.Windows.Forms.CheckBox
    Friend WithEvents CmbBand As System.Windows.Forms.ComboBox
    Friend WithEvents CmbMode As System.Windows.Forms.ComboBox
    Friend WithEvents TabBufferFilter As System.Windows.Forms.TabPage
    Friend WithEvents TimeMax As System.Windows.Forms.DateTimePicker
    Friend WithEvents TimeMin As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupDate As System.Windows.Forms.GroupBox
    Friend WithEvents MaxDate2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblMinDate2 As System.Windows.Forms.Label
    Friend WithEvents LblMaxDate2 As System.Windows.Forms.Label
    Friend WithEvents MinDate2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CmbDxcc2 As System.Windows.Forms.ComboBox
    Friend WithEvents BtnBufferOk As System.Windows.Forms.Button
    Friend WithEvents LblField2 As System.Windows.Forms.Label
    Friend WithEvents CmbBufferField As System.Windows.Forms.ComboBox
    Friend WithEvents CmbBuro As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblBuffer As System.Windows.Forms.Label
    Friend WithEvents TimerStart As System.Windows.Forms.Timer
    Friend WithEvents TextBuffer As System.Windows.Forms.TextBox
End Class
