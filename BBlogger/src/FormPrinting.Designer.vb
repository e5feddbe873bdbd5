<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPrinting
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
    'può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPrinting))
        Me.BtnPrintHtml = New System.Windows.Forms.Button()
        Me.BtnPrintToExcel = New System.Windows.Forms.Button()
        Me.MaxDate = New System.Windows.Forms.DateTimePicker()
        Me.LblMinDate = New System.Windows.Forms.Label()
        Me.LblMaxDate = New System.Windows.Forms.Label()
        Me.MinDate = New System.Windows.Forms.DateTimePicker()
        Me.CheckedLog = New System.Windows.Forms.CheckedListBox()
        Me.FiltroDate = New System.Windows.Forms.CheckBox()
        Me.CheckDateasc = New System.Windows.Forms.CheckBox()
        Me.BtnPrintText = New System.Windows.Forms.Button()
        Me.CheckedAward = New System.Windows.Forms.CheckedListBox()
        Me.LblCampiLog = New System.Windows.Forms.Label()
        Me.LblCampiAw = New System.Windows.Forms.Label()
        Me.Dglog = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumQso = New System.Windows.Forms.NumericUpDown()
        Me.GroupStationBook = New System.Windows.Forms.GroupBox()
        Me.LblWsheet = New System.Windows.Forms.Label()
        Me.LblHsheet = New System.Windows.Forms.Label()
        Me.SheetWidth = New System.Windows.Forms.NumericUpDown()
        Me.SheetHeight = New System.Windows.Forms.NumericUpDown()
        Me.CheckQslrBlank = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumPage = New System.Windows.Forms.NumericUpDown()
        Me.BtnBookStation = New System.Windows.Forms.Button()
        Me.LblLogNameImp = New System.Windows.Forms.Label()
        Me.CmbLogNameImp = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CheckQrb = New System.Windows.Forms.CheckBox()
        Me.TimeMax = New System.Windows.Forms.DateTimePicker()
        Me.TimeMin = New System.Windows.Forms.DateTimePicker()
        Me.btnLogInCsv = New System.Windows.Forms.Button()
        Me.txtSeparatoreCsv = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDecCSV = New System.Windows.Forms.TextBox()
        CType(Me.Dglog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumQso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupStationBook.SuspendLayout()
        CType(Me.SheetWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SheetHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnPrintHtml
        '
        Me.BtnPrintHtml.Location = New System.Drawing.Point(365, 143)
        Me.BtnPrintHtml.Name = "BtnPrintHtml"
        Me.BtnPrintHtml.Size = New System.Drawing.Size(129, 24)
        Me.BtnPrintHtml.TabIndex = 12
        Me.BtnPrintHtml.Text = "Log in Html"
        Me.BtnPrintHtml.UseVisualStyleBackColor = True
        '
        'BtnPrintToExcel
        '
        Me.BtnPrintToExcel.Location = New System.Drawing.Point(365, 113)
        Me.BtnPrintToExcel.Name = "BtnPrintToExcel"
        Me.BtnPrintToExcel.Size = New System.Drawing.Size(129, 24)
        Me.BtnPrintToExcel.TabIndex = 13
        Me.BtnPrintToExcel.Text = "Log in Excel"
        Me.BtnPrintToExcel.UseVisualStyleBackColor = True
        '
        'MaxDate
        '
        Me.MaxDate.CalendarFont = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MaxDate.Location = New System.Drawing.Point(194, 33)
        Me.MaxDate.Name = "MaxDate"
        Me.MaxDate.Size = New System.Drawing.Size(84, 21)
        Me.MaxDate.TabIndex = 31
        '
        'LblMinDate
        '
        Me.LblMinDate.AutoSize = True
        Me.LblMinDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinDate.Location = New System.Drawing.Point(133, 11)
        Me.LblMinDate.Name = "LblMinDate"
        Me.LblMinDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMinDate.TabIndex = 30
        Me.LblMinDate.Text = "Date >="
        '
        'LblMaxDate
        '
        Me.LblMaxDate.AutoSize = True
        Me.LblMaxDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxDate.Location = New System.Drawing.Point(133, 37)
        Me.LblMaxDate.Name = "LblMaxDate"
        Me.LblMaxDate.Size = New System.Drawing.Size(55, 13)
        Me.LblMaxDate.TabIndex = 29
        Me.LblMaxDate.Text = "Date <="
        '
        'MinDate
        '
        Me.MinDate.CalendarFont = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.MinDate.Location = New System.Drawing.Point(194, 7)
        Me.MinDate.Name = "MinDate"
        Me.MinDate.Size = New System.Drawing.Size(84, 21)
        Me.MinDate.TabIndex = 28
        '
        'CheckedLog
        '
        Me.CheckedLog.BackColor = System.Drawing.Color.White
        Me.CheckedLog.ForeColor = System.Drawing.Color.Black
        Me.CheckedLog.FormattingEnabled = True
        Me.CheckedLog.Location = New System.Drawing.Point(10, 120)
        Me.CheckedLog.Name = "CheckedLog"
        Me.CheckedLog.Size = New System.Drawing.Size(162, 260)
        Me.CheckedLog.Sorted = True
        Me.CheckedLog.TabIndex = 33
        '
        'FiltroDate
        '
        Me.FiltroDate.AutoSize = True
        Me.FiltroDate.Location = New System.Drawing.Point(356, 11)
        Me.FiltroDate.Name = "FiltroDate"
        Me.FiltroDate.Size = New System.Drawing.Size(76, 17)
        Me.FiltroDate.TabIndex = 35
        Me.FiltroDate.Text = "Filtro Date"
        Me.FiltroDate.UseVisualStyleBackColor = True
        '
        'CheckDateasc
        '
        Me.CheckDateasc.AutoSize = True
        Me.CheckDateasc.Location = New System.Drawing.Point(356, 34)
        Me.CheckDateasc.Name = "CheckDateasc"
        Me.CheckDateasc.Size = New System.Drawing.Size(101, 17)
        Me.CheckDateasc.TabIndex = 37
        Me.CheckDateasc.Text = "Date Ascending"
        Me.CheckDateasc.UseVisualStyleBackColor = True
        '
        'BtnPrintText
        '
        Me.BtnPrintText.Location = New System.Drawing.Point(365, 173)
        Me.BtnPrintText.Name = "BtnPrintText"
        Me.BtnPrintText.Size = New System.Drawing.Size(129, 24)
        Me.BtnPrintText.TabIndex = 38
        Me.BtnPrintText.Text = "Log in Txt"
        Me.BtnPrintText.UseVisualStyleBackColor = True
        '
        'CheckedAward
        '
        Me.CheckedAward.BackColor = System.Drawing.Color.White
        Me.CheckedAward.ForeColor = System.Drawing.Color.Black
        Me.CheckedAward.FormattingEnabled = True
        Me.CheckedAward.Location = New System.Drawing.Point(180, 120)
        Me.CheckedAward.Name = "CheckedAward"
        Me.CheckedAward.Size = New System.Drawing.Size(162, 260)
        Me.CheckedAward.Sorted = True
        Me.CheckedAward.TabIndex = 39
        '
        'LblCampiLog
        '
        Me.LblCampiLog.AutoSize = True
        Me.LblCampiLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCampiLog.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblCampiLog.Location = New System.Drawing.Point(12, 101)
        Me.LblCampiLog.Name = "LblCampiLog"
        Me.LblCampiLog.Size = New System.Drawing.Size(85, 13)
        Me.LblCampiLog.TabIndex = 40
        Me.LblCampiLog.Text = "Campi del Log"
        '
        'LblCampiAw
        '
        Me.LblCampiAw.AutoSize = True
        Me.LblCampiAw.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCampiAw.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblCampiAw.Location = New System.Drawing.Point(180, 101)
        Me.LblCampiAw.Name = "LblCampiAw"
        Me.LblCampiAw.Size = New System.Drawing.Size(87, 13)
        Me.LblCampiAw.TabIndex = 41
        Me.LblCampiAw.Text = "Campi Awards"
        '
        'Dglog
        '
        Me.Dglog.AllowUserToAddRows = False
        Me.Dglog.AllowUserToDeleteRows = False
        Me.Dglog.AllowUserToResizeColumns = False
        Me.Dglog.AllowUserToResizeRows = False
        Me.Dglog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dglog.Location = New System.Drawing.Point(23, 167)
        Me.Dglog.MultiSelect = False
        Me.Dglog.Name = "Dglog"
        Me.Dglog.ReadOnly = True
        Me.Dglog.RowHeadersVisible = False
        Me.Dglog.RowHeadersWidth = 51
        Me.Dglog.Size = New System.Drawing.Size(90, 32)
        Me.Dglog.TabIndex = 43
        Me.Dglog.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(44, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "QSO Nr.>"
        '
        'NumQso
        '
        Me.NumQso.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumQso.Location = New System.Drawing.Point(115, 50)
        Me.NumQso.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumQso.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumQso.Name = "NumQso"
        Me.NumQso.Size = New System.Drawing.Size(59, 21)
        Me.NumQso.TabIndex = 45
        Me.NumQso.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumQso.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupStationBook
        '
        Me.GroupStationBook.Controls.Add(Me.LblWsheet)
        Me.GroupStationBook.Controls.Add(Me.LblHsheet)
        Me.GroupStationBook.Controls.Add(Me.SheetWidth)
        Me.GroupStationBook.Controls.Add(Me.SheetHeight)
        Me.GroupStationBook.Controls.Add(Me.CheckQslrBlank)
        Me.GroupStationBook.Controls.Add(Me.Label2)
        Me.GroupStationBook.Controls.Add(Me.NumPage)
        Me.GroupStationBook.Controls.Add(Me.BtnBookStation)
        Me.GroupStationBook.Controls.Add(Me.Label1)
        Me.GroupStationBook.Controls.Add(Me.NumQso)
        Me.GroupStationBook.Location = New System.Drawing.Point(356, 238)
        Me.GroupStationBook.Name = "GroupStationBook"
        Me.GroupStationBook.Size = New System.Drawing.Size(273, 145)
        Me.GroupStationBook.TabIndex = 46
        Me.GroupStationBook.TabStop = False
        '
        'LblWsheet
        '
        Me.LblWsheet.AutoEllipsis = True
        Me.LblWsheet.AutoSize = True
        Me.LblWsheet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWsheet.Location = New System.Drawing.Point(171, 15)
        Me.LblWsheet.Name = "LblWsheet"
        Me.LblWsheet.Size = New System.Drawing.Size(14, 13)
        Me.LblWsheet.TabIndex = 61
        Me.LblWsheet.Text = "h"
        Me.LblWsheet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblHsheet
        '
        Me.LblHsheet.AutoEllipsis = True
        Me.LblHsheet.AutoSize = True
        Me.LblHsheet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHsheet.Location = New System.Drawing.Point(6, 15)
        Me.LblHsheet.Name = "LblHsheet"
        Me.LblHsheet.Size = New System.Drawing.Size(104, 13)
        Me.LblHsheet.TabIndex = 60
        Me.LblHsheet.Text = "Page size ->      w"
        Me.LblHsheet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SheetWidth
        '
        Me.SheetWidth.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.SheetWidth.Location = New System.Drawing.Point(193, 13)
        Me.SheetWidth.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.SheetWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SheetWidth.Name = "SheetWidth"
        Me.SheetWidth.Size = New System.Drawing.Size(50, 21)
        Me.SheetWidth.TabIndex = 59
        Me.SheetWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.SheetWidth.Value = New Decimal(New Integer() {210, 0, 0, 0})
        '
        'SheetHeight
        '
        Me.SheetHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.SheetHeight.Location = New System.Drawing.Point(115, 13)
        Me.SheetHeight.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.SheetHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SheetHeight.Name = "SheetHeight"
        Me.SheetHeight.Size = New System.Drawing.Size(50, 21)
        Me.SheetHeight.TabIndex = 58
        Me.SheetHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.SheetHeight.Value = New Decimal(New Integer() {297, 0, 0, 0})
        '
        'CheckQslrBlank
        '
        Me.CheckQslrBlank.AutoSize = True
        Me.CheckQslrBlank.Location = New System.Drawing.Point(185, 54)
        Me.CheckQslrBlank.Name = "CheckQslrBlank"
        Me.CheckQslrBlank.Size = New System.Drawing.Size(77, 17)
        Me.CheckQslrBlank.TabIndex = 48
        Me.CheckQslrBlank.Text = "QSLr blank"
        Me.CheckQslrBlank.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(44, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "Page Nr.>"
        '
        'NumPage
        '
        Me.NumPage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumPage.Location = New System.Drawing.Point(115, 78)
        Me.NumPage.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumPage.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumPage.Name = "NumPage"
        Me.NumPage.Size = New System.Drawing.Size(59, 21)
        Me.NumPage.TabIndex = 47
        Me.NumPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumPage.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BtnBookStation
        '
        Me.BtnBookStation.Location = New System.Drawing.Point(9, 115)
        Me.BtnBookStation.Name = "BtnBookStation"
        Me.BtnBookStation.Size = New System.Drawing.Size(129, 24)
        Me.BtnBookStation.TabIndex = 42
        Me.BtnBookStation.Text = "Station LogBook"
        Me.BtnBookStation.UseVisualStyleBackColor = True
        '
        'LblLogNameImp
        '
        Me.LblLogNameImp.AutoSize = True
        Me.LblLogNameImp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLogNameImp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblLogNameImp.Location = New System.Drawing.Point(157, 68)
        Me.LblLogNameImp.Name = "LblLogNameImp"
        Me.LblLogNameImp.Size = New System.Drawing.Size(90, 13)
        Me.LblLogNameImp.TabIndex = 48
        Me.LblLogNameImp.Text = "Origine del Log"
        Me.LblLogNameImp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbLogNameImp
        '
        Me.CmbLogNameImp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLogNameImp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbLogNameImp.FormattingEnabled = True
        Me.CmbLogNameImp.Location = New System.Drawing.Point(284, 68)
        Me.CmbLogNameImp.Name = "CmbLogNameImp"
        Me.CmbLogNameImp.Size = New System.Drawing.Size(334, 21)
        Me.CmbLogNameImp.Sorted = True
        Me.CmbLogNameImp.TabIndex = 47
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(15, 11)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(82, 70)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 49
        Me.PictureBox1.TabStop = False
        '
        'CheckQrb
        '
        Me.CheckQrb.AutoSize = True
        Me.CheckQrb.Location = New System.Drawing.Point(500, 120)
        Me.CheckQrb.Name = "CheckQrb"
        Me.CheckQrb.Size = New System.Drawing.Size(129, 17)
        Me.CheckQrb.TabIndex = 50
        Me.CheckQrb.Text = "SUM QRB (calc/excel)"
        Me.CheckQrb.UseVisualStyleBackColor = True
        '
        'TimeMax
        '
        Me.TimeMax.CustomFormat = "HH:mm"
        Me.TimeMax.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimeMax.Location = New System.Drawing.Point(284, 33)
        Me.TimeMax.Name = "TimeMax"
        Me.TimeMax.Size = New System.Drawing.Size(58, 21)
        Me.TimeMax.TabIndex = 52
        '
        'TimeMin
        '
        Me.TimeMin.CustomFormat = "HH:mm"
        Me.TimeMin.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimeMin.Location = New System.Drawing.Point(284, 7)
        Me.TimeMin.Name = "TimeMin"
        Me.TimeMin.Size = New System.Drawing.Size(58, 21)
        Me.TimeMin.TabIndex = 51
        '
        'btnLogInCsv
        '
        Me.btnLogInCsv.Location = New System.Drawing.Point(365, 203)
        Me.btnLogInCsv.Name = "btnLogInCsv"
        Me.btnLogInCsv.Size = New System.Drawing.Size(129, 24)
        Me.btnLogInCsv.TabIndex = 53
        Me.btnLogInCsv.Text = "Log in CSV"
        Me.btnLogInCsv.UseVisualStyleBackColor = True
        '
        'txtSeparatoreCsv
        '
        Me.txtSeparatoreCsv.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparatoreCsv.Location = New System.Drawing.Point(530, 206)
        Me.txtSeparatoreCsv.Name = "txtSeparatoreCsv"
        Me.txtSeparatoreCsv.Size = New System.Drawing.Size(25, 21)
        Me.txtSeparatoreCsv.TabIndex = 54
        Me.txtSeparatoreCsv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(497, 209)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "Sep."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(560, 209)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 64
        Me.Label4.Text = "Dec."
        '
        'txtDecCSV
        '
        Me.txtDecCSV.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDecCSV.Location = New System.Drawing.Point(593, 206)
        Me.txtDecCSV.Name = "txtDecCSV"
        Me.txtDecCSV.Size = New System.Drawing.Size(25, 21)
        Me.txtDecCSV.TabIndex = 63
        Me.txtDecCSV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FormPrinting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 410)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtDecCSV)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtSeparatoreCsv)
        Me.Controls.Add(Me.btnLogInCsv)
        Me.Controls.Add(Me.TimeMax)
        Me.Controls.Add(Me.TimeMin)
        Me.Controls.Add(Me.CheckQrb)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LblLogNameImp)
        Me.Controls.Add(Me.CmbLogNameImp)
        Me.Controls.Add(Me.GroupStationBook)
        Me.Controls.Add(Me.Dglog)
        Me.Controls.Add(Me.LblCampiAw)
        Me.Controls.Add(Me.LblCampiLog)
        Me.Controls.Add(Me.CheckedAward)
        Me.Controls.Add(Me.BtnPrintText)
        Me.Controls.Add(Me.CheckDateasc)
        Me.Controls.Add(Me.FiltroDate)
        Me.Controls.Add(Me.CheckedLog)
        Me.Controls.Add(Me.MaxDate)
        Me.Controls.Add(Me.LblMinDate)
        Me.Controls.Add(Me.LblMaxDate)
        Me.Controls.Add(Me.MinDate)
        Me.Controls.Add(Me.BtnPrintToExcel)
        Me.Controls.Add(Me.BtnPrintHtml)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPrinting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Stampa Log"
        CType(Me.Dglog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumQso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupStationBook.ResumeLayout(False)
        Me.GroupStationBook.PerformLayout()
        CType(Me.SheetWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SheetHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnPrintHtml As System.Windows.Forms.Button
    Friend WithEvents BtnPrintToExcel As System.Windows.Forms.Button
    Friend WithEvents MaxDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblMinDate As System.Windows.Forms.Label
    Friend WithEvents LblMaxDate As System.Windows.Forms.Label
    Friend WithEvents MinDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckedLog As System.Windows.Forms.CheckedListBox
    Friend WithEvents FiltroDate As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDateasc As System.Windows.Forms.CheckBox
    Friend WithEvents BtnPrintText As System.Windows.Forms.Button
    Friend WithEvents CheckedAward As System.Windows.Forms.CheckedListBox
    Friend WithEvents LblCampiLog As System.Windows.Forms.Label
    Friend WithEvents LblCampiAw As System.Windows.Forms.Label
    Friend WithEvents Dglog As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NumQso As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupStationBook As System.Windows.Forms.GroupBox
    Friend WithEvents LblLogNameImp As System.Windows.Forms.Label
    Friend WithEvents CmbLogNameImp As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckQrb As System.Windows.Forms.CheckBox
    Friend WithEvents TimeMax As System.Windows.Forms.DateTimePicker
    Friend WithEvents TimeMin As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckQslrBlank As CheckBox
    Friend WithEvents LblWsheet As Label
    Friend WithEvents LblHsheet As Label
    Friend WithEvents SheetWidth As NumericUpDown
    Friend WithEvents SheetHeight As NumericUpDown
    Friend WithEvents BtnBookStation As Button
    Friend WithEvents btnLogInCsv As Button
    Friend WithEvents txtSeparatoreCsv As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtDecCSV As TextBox
End Class
