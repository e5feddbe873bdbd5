<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormQsoChange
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.DatePicker = New System.Windows.Forms.DateTimePicker()
        Me.CmbBanda = New System.Windows.Forms.ComboBox()
        Me.TextComment = New System.Windows.Forms.TextBox()
        Me.CmbMode = New System.Windows.Forms.ComboBox()
        Me.CmbQslS = New System.Windows.Forms.ComboBox()
        Me.CmbQslR = New System.Windows.Forms.ComboBox()
        Me.TextRsts = New System.Windows.Forms.TextBox()
        Me.TextRstr = New System.Windows.Forms.TextBox()
        Me.CmbProp = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OptModo = New System.Windows.Forms.RadioButton()
        Me.OptBand = New System.Windows.Forms.RadioButton()
        Me.OptQslS = New System.Windows.Forms.RadioButton()
        Me.OptQslR = New System.Windows.Forms.RadioButton()
        Me.OptRstS = New System.Windows.Forms.RadioButton()
        Me.OptComment = New System.Windows.Forms.RadioButton()
        Me.OptRstR = New System.Windows.Forms.RadioButton()
        Me.OptProp = New System.Windows.Forms.RadioButton()
        Me.OptMan = New System.Windows.Forms.RadioButton()
        Me.OptData = New System.Windows.Forms.RadioButton()
        Me.TextMan = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataQsls = New System.Windows.Forms.DateTimePicker()
        Me.OptDatQsls = New System.Windows.Forms.RadioButton()
        Me.DataQslr = New System.Windows.Forms.DateTimePicker()
        Me.OptDatQslr = New System.Windows.Forms.RadioButton()
        Me.CmbEqslS = New System.Windows.Forms.ComboBox()
        Me.OptEqslS = New System.Windows.Forms.RadioButton()
        Me.CmbLotwS = New System.Windows.Forms.ComboBox()
        Me.OptLotwS = New System.Windows.Forms.RadioButton()
        Me.TextFreq = New System.Windows.Forms.TextBox()
        Me.OptFreq = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OptPwr = New System.Windows.Forms.RadioButton()
        Me.PwrValue = New System.Windows.Forms.NumericUpDown()
        Me.TxtMyWWL = New System.Windows.Forms.TextBox()
        Me.OptMyWWL = New System.Windows.Forms.RadioButton()
        Me.TxtOperator = New System.Windows.Forms.TextBox()
        Me.OptOperator = New System.Windows.Forms.RadioButton()
        CType(Me.PwrValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnOk
        '
        Me.BtnOk.BackColor = System.Drawing.Color.SteelBlue
        Me.BtnOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOk.ForeColor = System.Drawing.Color.White
        Me.BtnOk.Location = New System.Drawing.Point(524, 178)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(59, 38)
        Me.BtnOk.TabIndex = 20
        Me.BtnOk.Text = "Ok"
        Me.BtnOk.UseVisualStyleBackColor = False
        '
        'DatePicker
        '
        Me.DatePicker.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatePicker.CustomFormat = ""
        Me.DatePicker.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DatePicker.Location = New System.Drawing.Point(87, 10)
        Me.DatePicker.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DatePicker.Name = "DatePicker"
        Me.DatePicker.Size = New System.Drawing.Size(100, 21)
        Me.DatePicker.TabIndex = 3
        '
        'CmbBanda
        '
        Me.CmbBanda.BackColor = System.Drawing.Color.White
        Me.CmbBanda.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBanda.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBanda.FormattingEnabled = True
        Me.CmbBanda.Location = New System.Drawing.Point(87, 65)
        Me.CmbBanda.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbBanda.Name = "CmbBanda"
        Me.CmbBanda.Size = New System.Drawing.Size(82, 19)
        Me.CmbBanda.TabIndex = 5
        '
        'TextComment
        '
        Me.TextComment.BackColor = System.Drawing.Color.White
        Me.TextComment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextComment.Location = New System.Drawing.Point(393, 37)
        Me.TextComment.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextComment.MaxLength = 255
        Me.TextComment.Name = "TextComment"
        Me.TextComment.Size = New System.Drawing.Size(190, 21)
        Me.TextComment.TabIndex = 19
        '
        'CmbMode
        '
        Me.CmbMode.BackColor = System.Drawing.Color.White
        Me.CmbMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMode.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbMode.FormattingEnabled = True
        Me.CmbMode.Location = New System.Drawing.Point(87, 38)
        Me.CmbMode.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbMode.Name = "CmbMode"
        Me.CmbMode.Size = New System.Drawing.Size(82, 19)
        Me.CmbMode.TabIndex = 1
        '
        'CmbQslS
        '
        Me.CmbQslS.BackColor = System.Drawing.Color.White
        Me.CmbQslS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbQslS.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbQslS.FormattingEnabled = True
        Me.CmbQslS.Items.AddRange(New Object() {"N", "Y", "D", "I", "O"})
        Me.CmbQslS.Location = New System.Drawing.Point(87, 91)
        Me.CmbQslS.Name = "CmbQslS"
        Me.CmbQslS.Size = New System.Drawing.Size(36, 19)
        Me.CmbQslS.TabIndex = 7
        '
        'CmbQslR
        '
        Me.CmbQslR.BackColor = System.Drawing.Color.White
        Me.CmbQslR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbQslR.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbQslR.FormattingEnabled = True
        Me.CmbQslR.Items.AddRange(New Object() {"N", "Y", "D", "I"})
        Me.CmbQslR.Location = New System.Drawing.Point(87, 116)
        Me.CmbQslR.Name = "CmbQslR"
        Me.CmbQslR.Size = New System.Drawing.Size(38, 19)
        Me.CmbQslR.TabIndex = 9
        '
        'TextRsts
        '
        Me.TextRsts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextRsts.Location = New System.Drawing.Point(87, 141)
        Me.TextRsts.Name = "TextRsts"
        Me.TextRsts.Size = New System.Drawing.Size(56, 21)
        Me.TextRsts.TabIndex = 11
        Me.TextRsts.Text = "59"
        Me.TextRsts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextRstr
        '
        Me.TextRstr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextRstr.Location = New System.Drawing.Point(87, 168)
        Me.TextRstr.Name = "TextRstr"
        Me.TextRstr.Size = New System.Drawing.Size(56, 21)
        Me.TextRstr.TabIndex = 13
        Me.TextRstr.Text = "59"
        Me.TextRstr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CmbProp
        '
        Me.CmbProp.BackColor = System.Drawing.Color.White
        Me.CmbProp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbProp.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbProp.FormattingEnabled = True
        Me.CmbProp.Location = New System.Drawing.Point(393, 64)
        Me.CmbProp.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbProp.Name = "CmbProp"
        Me.CmbProp.Size = New System.Drawing.Size(82, 19)
        Me.CmbProp.TabIndex = 15
        '
        'OptModo
        '
        Me.OptModo.AutoSize = True
        Me.OptModo.Location = New System.Drawing.Point(6, 37)
        Me.OptModo.Name = "OptModo"
        Me.OptModo.Size = New System.Drawing.Size(51, 17)
        Me.OptModo.TabIndex = 0
        Me.OptModo.Text = "Mode"
        Me.OptModo.UseVisualStyleBackColor = True
        '
        'OptBand
        '
        Me.OptBand.AutoSize = True
        Me.OptBand.Location = New System.Drawing.Point(6, 64)
        Me.OptBand.Name = "OptBand"
        Me.OptBand.Size = New System.Drawing.Size(49, 17)
        Me.OptBand.TabIndex = 4
        Me.OptBand.Text = "Band"
        Me.OptBand.UseVisualStyleBackColor = True
        '
        'OptQslS
        '
        Me.OptQslS.AutoSize = True
        Me.OptQslS.Location = New System.Drawing.Point(6, 90)
        Me.OptQslS.Name = "OptQslS"
        Me.OptQslS.Size = New System.Drawing.Size(49, 17)
        Me.OptQslS.TabIndex = 6
        Me.OptQslS.Text = "QSLs"
        Me.OptQslS.UseVisualStyleBackColor = True
        '
        'OptQslR
        '
        Me.OptQslR.AutoSize = True
        Me.OptQslR.Location = New System.Drawing.Point(6, 115)
        Me.OptQslR.Name = "OptQslR"
        Me.OptQslR.Size = New System.Drawing.Size(48, 17)
        Me.OptQslR.TabIndex = 8
        Me.OptQslR.Text = "QSLr"
        Me.OptQslR.UseVisualStyleBackColor = True
        '
        'OptRstS
        '
        Me.OptRstS.AutoSize = True
        Me.OptRstS.Location = New System.Drawing.Point(6, 142)
        Me.OptRstS.Name = "OptRstS"
        Me.OptRstS.Size = New System.Drawing.Size(49, 17)
        Me.OptRstS.TabIndex = 10
        Me.OptRstS.Text = "RSTs"
        Me.OptRstS.UseVisualStyleBackColor = True
        '
        'OptComment
        '
        Me.OptComment.AutoSize = True
        Me.OptComment.Checked = True
        Me.OptComment.Location = New System.Drawing.Point(312, 37)
        Me.OptComment.Name = "OptComment"
        Me.OptComment.Size = New System.Drawing.Size(70, 17)
        Me.OptComment.TabIndex = 18
        Me.OptComment.TabStop = True
        Me.OptComment.Text = "Comment"
        Me.OptComment.UseVisualStyleBackColor = True
        '
        'OptRstR
        '
        Me.OptRstR.AutoSize = True
        Me.OptRstR.Location = New System.Drawing.Point(6, 169)
        Me.OptRstR.Name = "OptRstR"
        Me.OptRstR.Size = New System.Drawing.Size(48, 17)
        Me.OptRstR.TabIndex = 12
        Me.OptRstR.Text = "RSTr"
        Me.OptRstR.UseVisualStyleBackColor = True
        '
        'OptProp
        '
        Me.OptProp.AutoSize = True
        Me.OptProp.Location = New System.Drawing.Point(312, 64)
        Me.OptProp.Name = "OptProp"
        Me.OptProp.Size = New System.Drawing.Size(52, 17)
        Me.OptProp.TabIndex = 14
        Me.OptProp.Text = "PROP"
        Me.OptProp.UseVisualStyleBackColor = True
        '
        'OptMan
        '
        Me.OptMan.AutoSize = True
        Me.OptMan.Location = New System.Drawing.Point(312, 12)
        Me.OptMan.Name = "OptMan"
        Me.OptMan.Size = New System.Drawing.Size(67, 17)
        Me.OptMan.TabIndex = 16
        Me.OptMan.Text = "Manager"
        Me.OptMan.UseVisualStyleBackColor = True
        '
        'OptData
        '
        Me.OptData.AutoSize = True
        Me.OptData.Location = New System.Drawing.Point(6, 12)
        Me.OptData.Name = "OptData"
        Me.OptData.Size = New System.Drawing.Size(48, 17)
        Me.OptData.TabIndex = 2
        Me.OptData.Text = "Date"
        Me.OptData.UseVisualStyleBackColor = True
        '
        'TextMan
        '
        Me.TextMan.BackColor = System.Drawing.Color.White
        Me.TextMan.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextMan.Location = New System.Drawing.Point(393, 9)
        Me.TextMan.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextMan.MaxLength = 255
        Me.TextMan.Name = "TextMan"
        Me.TextMan.Size = New System.Drawing.Size(190, 21)
        Me.TextMan.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(193, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Time=QSO Time"
        '
        'DataQsls
        '
        Me.DataQsls.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataQsls.CustomFormat = ""
        Me.DataQsls.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataQsls.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataQsls.Location = New System.Drawing.Point(393, 90)
        Me.DataQsls.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DataQsls.Name = "DataQsls"
        Me.DataQsls.Size = New System.Drawing.Size(100, 21)
        Me.DataQsls.TabIndex = 23
        '
        'OptDatQsls
        '
        Me.OptDatQsls.AutoSize = True
        Me.OptDatQsls.Location = New System.Drawing.Point(312, 90)
        Me.OptDatQsls.Name = "OptDatQsls"
        Me.OptDatQsls.Size = New System.Drawing.Size(75, 17)
        Me.OptDatQsls.TabIndex = 22
        Me.OptDatQsls.Text = "Date QSLs"
        Me.OptDatQsls.UseVisualStyleBackColor = True
        '
        'DataQslr
        '
        Me.DataQslr.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataQslr.CustomFormat = ""
        Me.DataQslr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataQslr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataQslr.Location = New System.Drawing.Point(393, 115)
        Me.DataQslr.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DataQslr.Name = "DataQslr"
        Me.DataQslr.Size = New System.Drawing.Size(100, 21)
        Me.DataQslr.TabIndex = 25
        '
        'OptDatQslr
        '
        Me.OptDatQslr.AutoSize = True
        Me.OptDatQslr.Location = New System.Drawing.Point(312, 115)
        Me.OptDatQslr.Name = "OptDatQslr"
        Me.OptDatQslr.Size = New System.Drawing.Size(74, 17)
        Me.OptDatQslr.TabIndex = 24
        Me.OptDatQslr.Text = "Date QSLr"
        Me.OptDatQslr.UseVisualStyleBackColor = True
        '
        'CmbEqslS
        '
        Me.CmbEqslS.BackColor = System.Drawing.Color.White
        Me.CmbEqslS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEqslS.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbEqslS.FormattingEnabled = True
        Me.CmbEqslS.Items.AddRange(New Object() {"N", "Y"})
        Me.CmbEqslS.Location = New System.Drawing.Point(393, 143)
        Me.CmbEqslS.Name = "CmbEqslS"
        Me.CmbEqslS.Size = New System.Drawing.Size(36, 19)
        Me.CmbEqslS.TabIndex = 27
        '
        'OptEqslS
        '
        Me.OptEqslS.AutoSize = True
        Me.OptEqslS.Location = New System.Drawing.Point(311, 142)
        Me.OptEqslS.Name = "OptEqslS"
        Me.OptEqslS.Size = New System.Drawing.Size(55, 17)
        Me.OptEqslS.TabIndex = 26
        Me.OptEqslS.Text = "eQSLs"
        Me.OptEqslS.UseVisualStyleBackColor = True
        '
        'CmbLotwS
        '
        Me.CmbLotwS.BackColor = System.Drawing.Color.White
        Me.CmbLotwS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLotwS.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbLotwS.FormattingEnabled = True
        Me.CmbLotwS.Items.AddRange(New Object() {"N", "Y"})
        Me.CmbLotwS.Location = New System.Drawing.Point(393, 170)
        Me.CmbLotwS.Name = "CmbLotwS"
        Me.CmbLotwS.Size = New System.Drawing.Size(36, 19)
        Me.CmbLotwS.TabIndex = 29
        '
        'OptLotwS
        '
        Me.OptLotwS.AutoSize = True
        Me.OptLotwS.Location = New System.Drawing.Point(311, 169)
        Me.OptLotwS.Name = "OptLotwS"
        Me.OptLotwS.Size = New System.Drawing.Size(55, 17)
        Me.OptLotwS.TabIndex = 28
        Me.OptLotwS.Text = "LotWs"
        Me.OptLotwS.UseVisualStyleBackColor = True
        '
        'TextFreq
        '
        Me.TextFreq.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextFreq.Location = New System.Drawing.Point(87, 197)
        Me.TextFreq.Name = "TextFreq"
        Me.TextFreq.Size = New System.Drawing.Size(100, 21)
        Me.TextFreq.TabIndex = 31
        Me.TextFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OptFreq
        '
        Me.OptFreq.AutoSize = True
        Me.OptFreq.Location = New System.Drawing.Point(6, 197)
        Me.OptFreq.Name = "OptFreq"
        Me.OptFreq.Size = New System.Drawing.Size(76, 17)
        Me.OptFreq.TabIndex = 30
        Me.OptFreq.Text = "Frequency"
        Me.OptFreq.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(197, 202)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Mhz"
        '
        'OptPwr
        '
        Me.OptPwr.AutoSize = True
        Me.OptPwr.Location = New System.Drawing.Point(311, 197)
        Me.OptPwr.Name = "OptPwr"
        Me.OptPwr.Size = New System.Drawing.Size(70, 17)
        Me.OptPwr.TabIndex = 33
        Me.OptPwr.Text = "Tx Power"
        Me.OptPwr.UseVisualStyleBackColor = True
        '
        'PwrValue
        '
        Me.PwrValue.BackColor = System.Drawing.Color.White
        Me.PwrValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PwrValue.Location = New System.Drawing.Point(393, 197)
        Me.PwrValue.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.PwrValue.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PwrValue.Name = "PwrValue"
        Me.PwrValue.Size = New System.Drawing.Size(67, 21)
        Me.PwrValue.TabIndex = 34
        Me.PwrValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PwrValue.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TxtMyWWL
        '
        Me.TxtMyWWL.BackColor = System.Drawing.Color.White
        Me.TxtMyWWL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMyWWL.Location = New System.Drawing.Point(87, 225)
        Me.TxtMyWWL.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TxtMyWWL.MaxLength = 255
        Me.TxtMyWWL.Name = "TxtMyWWL"
        Me.TxtMyWWL.Size = New System.Drawing.Size(100, 21)
        Me.TxtMyWWL.TabIndex = 36
        '
        'OptMyWWL
        '
        Me.OptMyWWL.AutoSize = True
        Me.OptMyWWL.Location = New System.Drawing.Point(6, 228)
        Me.OptMyWWL.Name = "OptMyWWL"
        Me.OptMyWWL.Size = New System.Drawing.Size(67, 17)
        Me.OptMyWWL.TabIndex = 35
        Me.OptMyWWL.Text = "My WWL"
        Me.OptMyWWL.UseVisualStyleBackColor = True
        '
        'TxtOperator
        '
        Me.TxtOperator.BackColor = System.Drawing.Color.White
        Me.TxtOperator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtOperator.Location = New System.Drawing.Point(393, 224)
        Me.TxtOperator.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TxtOperator.MaxLength = 255
        Me.TxtOperator.Name = "TxtOperator"
        Me.TxtOperator.Size = New System.Drawing.Size(100, 21)
        Me.TxtOperator.TabIndex = 38
        '
        'OptOperator
        '
        Me.OptOperator.AutoSize = True
        Me.OptOperator.Location = New System.Drawing.Point(311, 227)
        Me.OptOperator.Name = "OptOperator"
        Me.OptOperator.Size = New System.Drawing.Size(69, 17)
        Me.OptOperator.TabIndex = 37
        Me.OptOperator.Text = "Operator"
        Me.OptOperator.UseVisualStyleBackColor = True
        '
        'FormQsoChange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(595, 252)
        Me.Controls.Add(Me.TxtOperator)
        Me.Controls.Add(Me.OptOperator)
        Me.Controls.Add(Me.TxtMyWWL)
        Me.Controls.Add(Me.OptMyWWL)
        Me.Controls.Add(Me.PwrValue)
        Me.Controls.Add(Me.OptPwr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextFreq)
        Me.Controls.Add(Me.OptFreq)
        Me.Controls.Add(Me.CmbLotwS)
        Me.Controls.Add(Me.OptLotwS)
        Me.Controls.Add(Me.CmbEqslS)
        Me.Controls.Add(Me.OptEqslS)
        Me.Controls.Add(Me.DataQslr)
        Me.Controls.Add(Me.OptDatQslr)
        Me.Controls.Add(Me.DataQsls)
        Me.Controls.Add(Me.OptDatQsls)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextMan)
        Me.Controls.Add(Me.TextRstr)
        Me.Controls.Add(Me.TextRsts)
        Me.Controls.Add(Me.CmbProp)
        Me.Controls.Add(Me.DatePicker)
        Me.Controls.Add(Me.TextComment)
        Me.Controls.Add(Me.CmbQslR)
        Me.Controls.Add(Me.CmbQslS)
        Me.Controls.Add(Me.CmbMode)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.CmbBanda)
        Me.Controls.Add(Me.OptData)
        Me.Controls.Add(Me.OptMan)
        Me.Controls.Add(Me.OptProp)
        Me.Controls.Add(Me.OptRstR)
        Me.Controls.Add(Me.OptComment)
        Me.Controls.Add(Me.OptRstS)
        Me.Controls.Add(Me.OptQslR)
        Me.Controls.Add(Me.OptQslS)
        Me.Controls.Add(Me.OptBand)
        Me.Controls.Add(Me.OptModo)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FormQsoChange"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mod. QSOs"
        Me.TopMost = True
        CType(Me.PwrValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents CmbBanda As System.Windows.Forms.ComboBox
    Friend WithEvents TextComment As System.Windows.Forms.TextBox
    Friend WithEvents CmbMode As System.Windows.Forms.ComboBox
    Public WithEvents CmbQslS As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CmbQslR As System.Windows.Forms.ComboBox
    Friend WithEvents TextRsts As System.Windows.Forms.TextBox
    Friend WithEvents TextRstr As System.Windows.Forms.TextBox
    Friend WithEvents CmbProp As System.Windows.Forms.ComboBox
    Friend WithEvents OptModo As System.Windows.Forms.RadioButton
    Friend WithEvents OptBand As System.Windows.Forms.RadioButton
    Friend WithEvents OptQslS As System.Windows.Forms.RadioButton
    Friend WithEvents OptQslR As System.Windows.Forms.RadioButton
    Friend WithEvents OptRstS As System.Windows.Forms.RadioButton
    Friend WithEvents OptComment As System.Windows.Forms.RadioButton
    Friend WithEvents OptRstR As System.Windows.Forms.RadioButton
    Friend WithEvents OptProp As System.Windows.Forms.RadioButton
    Friend WithEvents OptMan As System.Windows.Forms.RadioButton
    Friend WithEvents OptData As System.Windows.Forms.RadioButton
    Friend WithEvents TextMan As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataQsls As System.Windows.Forms.DateTimePicker
    Friend WithEvents OptDatQsls As System.Windows.Forms.RadioButton
    Friend WithEvents DataQslr As System.Windows.Forms.DateTimePicker
    Friend WithEvents OptDatQslr As System.Windows.Forms.RadioButton
    Public WithEvents CmbEqslS As System.Windows.Forms.ComboBox
    Friend WithEvents OptEqslS As System.Windows.Forms.RadioButton
    Public WithEvents CmbLotwS As System.Windows.Forms.ComboBox
    Friend WithEvents OptLotwS As System.Windows.Forms.RadioButton
    Friend WithEvents TextFreq As System.Windows.Forms.TextBox
    Friend WithEvents OptFreq As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OptPwr As System.Windows.Forms.RadioButton
    Friend WithEvents PwrValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents TxtMyWWL As TextBox
    Friend WithEvents OptMyWWL As RadioButton
    Friend WithEvents TxtOperator As TextBox
    Friend WithEvents OptOperator As RadioButton
End Class
