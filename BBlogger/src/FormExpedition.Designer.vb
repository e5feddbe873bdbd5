<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormExpedition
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormExpedition))
        Me.GroupGenericLog = New System.Windows.Forms.GroupBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TxtMyLocator = New System.Windows.Forms.TextBox()
        Me.ScoreBox = New System.Windows.Forms.GroupBox()
        Me.LblPoints = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LblCallWkd = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CheckPartial = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Textqrb = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextManager = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextLOC = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.TimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.BtnDate = New System.Windows.Forms.Button()
        Me.CmbQslS = New System.Windows.Forms.ComboBox()
        Me.CmbQslR = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextComment = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextQth = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LblNomeOM = New System.Windows.Forms.Label()
        Me.TextNameOM = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LblbearingShort = New System.Windows.Forms.Label()
        Me.PictFlag = New System.Windows.Forms.PictureBox()
        Me.LblCq = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LblItu = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LblPfx = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LblCountry = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LblCO = New System.Windows.Forms.Label()
        Me.CmbRsts = New System.Windows.Forms.ComboBox()
        Me.CmbRstr = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmbModo = New System.Windows.Forms.ComboBox()
        Me.CmbBanda = New System.Windows.Forms.ComboBox()
        Me.DatePicker = New System.Windows.Forms.DateTimePicker()
        Me.TextCall = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TimerUtc = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ChkInternet = New System.Windows.Forms.CheckBox()
        Me.GroupGenericLog.SuspendLayout()
        Me.ScoreBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupGenericLog
        '
        Me.GroupGenericLog.Controls.Add(Me.ChkInternet)
        Me.GroupGenericLog.Controls.Add(Me.Label39)
        Me.GroupGenericLog.Controls.Add(Me.TxtMyLocator)
        Me.GroupGenericLog.Controls.Add(Me.ScoreBox)
        Me.GroupGenericLog.Controls.Add(Me.CheckPartial)
        Me.GroupGenericLog.Controls.Add(Me.Label28)
        Me.GroupGenericLog.Controls.Add(Me.Textqrb)
        Me.GroupGenericLog.Controls.Add(Me.Label24)
        Me.GroupGenericLog.Controls.Add(Me.TextManager)
        Me.GroupGenericLog.Controls.Add(Me.Label19)
        Me.GroupGenericLog.Controls.Add(Me.TextLOC)
        Me.GroupGenericLog.Controls.Add(Me.Label21)
        Me.GroupGenericLog.Controls.Add(Me.TimePicker2)
        Me.GroupGenericLog.Controls.Add(Me.TimePicker)
        Me.GroupGenericLog.Controls.Add(Me.Label3)
        Me.GroupGenericLog.Controls.Add(Me.Label10)
        Me.GroupGenericLog.Controls.Add(Me.BtnSave)
        Me.GroupGenericLog.Controls.Add(Me.BtnDate)
        Me.GroupGenericLog.Controls.Add(Me.CmbQslS)
        Me.GroupGenericLog.Controls.Add(Me.CmbQslR)
        Me.GroupGenericLog.Controls.Add(Me.Label9)
        Me.GroupGenericLog.Controls.Add(Me.Label8)
        Me.GroupGenericLog.Controls.Add(Me.TextComment)
        Me.GroupGenericLog.Controls.Add(Me.Label18)
        Me.GroupGenericLog.Controls.Add(Me.TextQth)
        Me.GroupGenericLog.Controls.Add(Me.Label17)
        Me.GroupGenericLog.Controls.Add(Me.LblNomeOM)
        Me.GroupGenericLog.Controls.Add(Me.TextNameOM)
        Me.GroupGenericLog.Controls.Add(Me.GroupBox1)
        Me.GroupGenericLog.Controls.Add(Me.CmbRsts)
        Me.GroupGenericLog.Controls.Add(Me.CmbRstr)
        Me.GroupGenericLog.Controls.Add(Me.Label7)
        Me.GroupGenericLog.Controls.Add(Me.Label6)
        Me.GroupGenericLog.Controls.Add(Me.Label5)
        Me.GroupGenericLog.Controls.Add(Me.Label4)
        Me.GroupGenericLog.Controls.Add(Me.CmbModo)
        Me.GroupGenericLog.Controls.Add(Me.CmbBanda)
        Me.GroupGenericLog.Controls.Add(Me.DatePicker)
        Me.GroupGenericLog.Controls.Add(Me.TextCall)
        Me.GroupGenericLog.Controls.Add(Me.Label2)
        Me.GroupGenericLog.Controls.Add(Me.Label1)
        Me.GroupGenericLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupGenericLog.Location = New System.Drawing.Point(0, 0)
        Me.GroupGenericLog.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupGenericLog.Name = "GroupGenericLog"
        Me.GroupGenericLog.Padding = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupGenericLog.Size = New System.Drawing.Size(625, 356)
        Me.GroupGenericLog.TabIndex = 11
        Me.GroupGenericLog.TabStop = False
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Red
        Me.Label39.Location = New System.Drawing.Point(482, 172)
        Me.Label39.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(67, 13)
        Me.Label39.TabIndex = 133
        Me.Label39.Text = "MY WWL >"
        '
        'TxtMyLocator
        '
        Me.TxtMyLocator.BackColor = System.Drawing.Color.Yellow
        Me.TxtMyLocator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TxtMyLocator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMyLocator.ForeColor = System.Drawing.Color.Black
        Me.TxtMyLocator.Location = New System.Drawing.Point(554, 169)
        Me.TxtMyLocator.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TxtMyLocator.MaxLength = 6
        Me.TxtMyLocator.Name = "TxtMyLocator"
        Me.TxtMyLocator.Size = New System.Drawing.Size(65, 21)
        Me.TxtMyLocator.TabIndex = 132
        Me.TxtMyLocator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ScoreBox
        '
        Me.ScoreBox.BackColor = System.Drawing.Color.White
        Me.ScoreBox.Controls.Add(Me.LblPoints)
        Me.ScoreBox.Controls.Add(Me.Label22)
        Me.ScoreBox.Controls.Add(Me.LblCallWkd)
        Me.ScoreBox.Controls.Add(Me.Label16)
        Me.ScoreBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScoreBox.Location = New System.Drawing.Point(49, 306)
        Me.ScoreBox.Name = "ScoreBox"
        Me.ScoreBox.Size = New System.Drawing.Size(417, 43)
        Me.ScoreBox.TabIndex = 101
        Me.ScoreBox.TabStop = False
        Me.ScoreBox.Text = "Score"
        '
        'LblPoints
        '
        Me.LblPoints.AutoSize = True
        Me.LblPoints.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPoints.Location = New System.Drawing.Point(290, 15)
        Me.LblPoints.Name = "LblPoints"
        Me.LblPoints.Size = New System.Drawing.Size(15, 16)
        Me.LblPoints.TabIndex = 3
        Me.LblPoints.Text = "0"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Purple
        Me.Label22.Location = New System.Drawing.Point(217, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(59, 13)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "Points ->"
        '
        'LblCallWkd
        '
        Me.LblCallWkd.AutoSize = True
        Me.LblCallWkd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCallWkd.Location = New System.Drawing.Point(93, 14)
        Me.LblCallWkd.Name = "LblCallWkd"
        Me.LblCallWkd.Size = New System.Drawing.Size(15, 16)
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
        'CheckPartial
        '
        Me.CheckPartial.AutoSize = True
        Me.CheckPartial.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CheckPartial.Location = New System.Drawing.Point(177, 79)
        Me.CheckPartial.Name = "CheckPartial"
        Me.CheckPartial.Size = New System.Drawing.Size(108, 17)
        Me.CheckPartial.TabIndex = 98
        Me.CheckPartial.Text = "Check Partial Call"
        Me.ToolTip1.SetToolTip(Me.CheckPartial, "Check partial calls")
        Me.CheckPartial.UseVisualStyleBackColor = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(341, 172)
        Me.Label28.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(70, 13)
        Me.Label28.TabIndex = 97
        Me.Label28.Text = "QRB (Km)>"
        Me.ToolTip1.SetToolTip(Me.Label28, "Click here calculate new QRB")
        '
        'Textqrb
        '
        Me.Textqrb.BackColor = System.Drawing.Color.White
        Me.Textqrb.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Textqrb.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textqrb.Location = New System.Drawing.Point(413, 169)
        Me.Textqrb.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.Textqrb.MaxLength = 6
        Me.Textqrb.Name = "Textqrb"
        Me.Textqrb.Size = New System.Drawing.Size(65, 21)
        Me.Textqrb.TabIndex = 15
        Me.Textqrb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label24.Location = New System.Drawing.Point(422, 201)
        Me.Label24.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(89, 13)
        Me.Label24.TabIndex = 95
        Me.Label24.Text = "Qsl Manager >"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextManager
        '
        Me.TextManager.BackColor = System.Drawing.Color.White
        Me.TextManager.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextManager.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextManager.Location = New System.Drawing.Point(514, 198)
        Me.TextManager.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextManager.Name = "TextManager"
        Me.TextManager.Size = New System.Drawing.Size(105, 21)
        Me.TextManager.TabIndex = 15
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Navy
        Me.Label19.Location = New System.Drawing.Point(221, 172)
        Me.Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(47, 13)
        Me.Label19.TabIndex = 91
        Me.Label19.Text = "WWL >"
        '
        'TextLOC
        '
        Me.TextLOC.BackColor = System.Drawing.Color.White
        Me.TextLOC.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextLOC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextLOC.Location = New System.Drawing.Point(273, 169)
        Me.TextLOC.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextLOC.MaxLength = 6
        Me.TextLOC.Name = "TextLOC"
        Me.TextLOC.Size = New System.Drawing.Size(64, 21)
        Me.TextLOC.TabIndex = 8
        Me.TextLOC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(124, 55)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(33, 13)
        Me.Label21.TabIndex = 89
        Me.Label21.Text = "T Off"
        '
        'TimePicker2
        '
        Me.TimePicker2.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker2.CustomFormat = "HH.mm"
        Me.TimePicker2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimePicker2.Location = New System.Drawing.Point(163, 51)
        Me.TimePicker2.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TimePicker2.Name = "TimePicker2"
        Me.TimePicker2.ShowUpDown = True
        Me.TimePicker2.Size = New System.Drawing.Size(55, 21)
        Me.TimePicker2.TabIndex = 2
        '
        'TimePicker
        '
        Me.TimePicker.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker.CustomFormat = "HH.mm"
        Me.TimePicker.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.TimePicker.Location = New System.Drawing.Point(53, 51)
        Me.TimePicker.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TimePicker.Name = "TimePicker"
        Me.TimePicker.ShowUpDown = True
        Me.TimePicker.Size = New System.Drawing.Size(57, 21)
        Me.TimePicker.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(7, 55)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 13)
        Me.Label3.TabIndex = 88
        Me.Label3.Text = "T On"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(320, 137)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(156, 13)
        Me.Label10.TabIndex = 77
        Me.Label10.Text = "Ctrl+Canc (cancella ultimo qso)"
        '
        'BtnSave
        '
        Me.BtnSave.BackColor = System.Drawing.Color.Lime
        Me.BtnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnSave.Image = CType(resources.GetObject("BtnSave.Image"), System.Drawing.Image)
        Me.BtnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSave.Location = New System.Drawing.Point(486, 127)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(136, 37)
        Me.BtnSave.TabIndex = 9
        Me.BtnSave.Text = "Salva Qso (F12)"
        Me.BtnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSave.UseVisualStyleBackColor = False
        '
        'BtnDate
        '
        Me.BtnDate.BackColor = System.Drawing.Color.Lime
        Me.BtnDate.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDate.Location = New System.Drawing.Point(163, 24)
        Me.BtnDate.Name = "BtnDate"
        Me.BtnDate.Size = New System.Drawing.Size(25, 19)
        Me.BtnDate.TabIndex = 76
        Me.BtnDate.Text = "A"
        Me.BtnDate.UseVisualStyleBackColor = False
        '
        'CmbQslS
        '
        Me.CmbQslS.BackColor = System.Drawing.Color.White
        Me.CmbQslS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbQslS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbQslS.FormattingEnabled = True
        Me.CmbQslS.Items.AddRange(New Object() {"N", "Y", "D", "I", "O"})
        Me.CmbQslS.Location = New System.Drawing.Point(160, 166)
        Me.CmbQslS.Name = "CmbQslS"
        Me.CmbQslS.Size = New System.Drawing.Size(41, 21)
        Me.CmbQslS.TabIndex = 10
        '
        'CmbQslR
        '
        Me.CmbQslR.BackColor = System.Drawing.Color.White
        Me.CmbQslR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbQslR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbQslR.FormattingEnabled = True
        Me.CmbQslR.Items.AddRange(New Object() {"N", "Y", "D", "I"})
        Me.CmbQslR.Location = New System.Drawing.Point(160, 191)
        Me.CmbQslR.Name = "CmbQslR"
        Me.CmbQslR.Size = New System.Drawing.Size(41, 21)
        Me.CmbQslR.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(121, 169)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 13)
        Me.Label9.TabIndex = 73
        Me.Label9.Text = "QSLs"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(122, 194)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(33, 13)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "QSLr"
        '
        'TextComment
        '
        Me.TextComment.BackColor = System.Drawing.Color.White
        Me.TextComment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextComment.Location = New System.Drawing.Point(50, 270)
        Me.TextComment.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextComment.MaxLength = 255
        Me.TextComment.Name = "TextComment"
        Me.TextComment.Size = New System.Drawing.Size(569, 21)
        Me.TextComment.TabIndex = 14
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Location = New System.Drawing.Point(3, 273)
        Me.Label18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(33, 13)
        Me.Label18.TabIndex = 68
        Me.Label18.Text = "Note"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextQth
        '
        Me.TextQth.BackColor = System.Drawing.Color.White
        Me.TextQth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextQth.Location = New System.Drawing.Point(50, 245)
        Me.TextQth.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextQth.MaxLength = 255
        Me.TextQth.Name = "TextQth"
        Me.TextQth.Size = New System.Drawing.Size(569, 21)
        Me.TextQth.TabIndex = 13
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(3, 248)
        Me.Label17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(30, 13)
        Me.Label17.TabIndex = 67
        Me.Label17.Text = "QTH"
        '
        'LblNomeOM
        '
        Me.LblNomeOM.AutoSize = True
        Me.LblNomeOM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNomeOM.ForeColor = System.Drawing.Color.Black
        Me.LblNomeOM.Location = New System.Drawing.Point(3, 223)
        Me.LblNomeOM.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblNomeOM.Name = "LblNomeOM"
        Me.LblNomeOM.Size = New System.Drawing.Size(39, 13)
        Me.LblNomeOM.TabIndex = 66
        Me.LblNomeOM.Text = "Nome"
        Me.LblNomeOM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextNameOM
        '
        Me.TextNameOM.BackColor = System.Drawing.Color.White
        Me.TextNameOM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextNameOM.Location = New System.Drawing.Point(50, 220)
        Me.TextNameOM.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextNameOM.MaxLength = 255
        Me.TextNameOM.Name = "TextNameOM"
        Me.TextNameOM.Size = New System.Drawing.Size(569, 21)
        Me.TextNameOM.TabIndex = 12
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.LblbearingShort)
        Me.GroupBox1.Controls.Add(Me.PictFlag)
        Me.GroupBox1.Controls.Add(Me.LblCq)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.LblItu)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.LblPfx)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.LblCountry)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.LblCO)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(292, 13)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(330, 114)
        Me.GroupBox1.TabIndex = 48
        Me.GroupBox1.TabStop = False
        '
        'LblbearingShort
        '
        Me.LblbearingShort.BackColor = System.Drawing.Color.Navy
        Me.LblbearingShort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblbearingShort.ForeColor = System.Drawing.Color.Yellow
        Me.LblbearingShort.Location = New System.Drawing.Point(6, 85)
        Me.LblbearingShort.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblbearingShort.Name = "LblbearingShort"
        Me.LblbearingShort.Size = New System.Drawing.Size(320, 18)
        Me.LblbearingShort.TabIndex = 74
        Me.LblbearingShort.Text = "Shorth Path :"
        Me.LblbearingShort.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictFlag
        '
        Me.PictFlag.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictFlag.Location = New System.Drawing.Point(274, 48)
        Me.PictFlag.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.PictFlag.Name = "PictFlag"
        Me.PictFlag.Size = New System.Drawing.Size(52, 32)
        Me.PictFlag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictFlag.TabIndex = 73
        Me.PictFlag.TabStop = False
        '
        'LblCq
        '
        Me.LblCq.AutoSize = True
        Me.LblCq.BackColor = System.Drawing.Color.Navy
        Me.LblCq.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCq.ForeColor = System.Drawing.Color.White
        Me.LblCq.Location = New System.Drawing.Point(63, 62)
        Me.LblCq.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCq.Name = "LblCq"
        Me.LblCq.Size = New System.Drawing.Size(12, 13)
        Me.LblCq.TabIndex = 49
        Me.LblCq.Text = "-"
        Me.LblCq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(6, 62)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(33, 13)
        Me.Label15.TabIndex = 48
        Me.Label15.Text = "WAZ"
        '
        'LblItu
        '
        Me.LblItu.AutoSize = True
        Me.LblItu.BackColor = System.Drawing.Color.Navy
        Me.LblItu.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblItu.ForeColor = System.Drawing.Color.White
        Me.LblItu.Location = New System.Drawing.Point(162, 62)
        Me.LblItu.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblItu.Name = "LblItu"
        Me.LblItu.Size = New System.Drawing.Size(12, 13)
        Me.LblItu.TabIndex = 47
        Me.LblItu.Text = "-"
        Me.LblItu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(126, 62)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(27, 13)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "ITU"
        '
        'LblPfx
        '
        Me.LblPfx.AutoSize = True
        Me.LblPfx.BackColor = System.Drawing.Color.Navy
        Me.LblPfx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPfx.ForeColor = System.Drawing.Color.White
        Me.LblPfx.Location = New System.Drawing.Point(162, 35)
        Me.LblPfx.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPfx.Name = "LblPfx"
        Me.LblPfx.Size = New System.Drawing.Size(0, 13)
        Me.LblPfx.TabIndex = 45
        Me.LblPfx.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(121, 35)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 13)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "WPX"
        '
        'LblCountry
        '
        Me.LblCountry.AutoEllipsis = True
        Me.LblCountry.AutoSize = True
        Me.LblCountry.BackColor = System.Drawing.Color.Navy
        Me.LblCountry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCountry.ForeColor = System.Drawing.Color.White
        Me.LblCountry.Location = New System.Drawing.Point(63, 12)
        Me.LblCountry.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCountry.Name = "LblCountry"
        Me.LblCountry.Size = New System.Drawing.Size(0, 13)
        Me.LblCountry.TabIndex = 43
        Me.LblCountry.Tag = ""
        Me.LblCountry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblCountry.UseMnemonic = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(5, 12)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 13)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "Country"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(6, 35)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 35
        Me.Label12.Text = "WAC"
        '
        'LblCO
        '
        Me.LblCO.AutoSize = True
        Me.LblCO.BackColor = System.Drawing.Color.Navy
        Me.LblCO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCO.ForeColor = System.Drawing.Color.White
        Me.LblCO.Location = New System.Drawing.Point(63, 35)
        Me.LblCO.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblCO.Name = "LblCO"
        Me.LblCO.Size = New System.Drawing.Size(0, 13)
        Me.LblCO.TabIndex = 34
        Me.LblCO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmbRsts
        '
        Me.CmbRsts.BackColor = System.Drawing.Color.White
        Me.CmbRsts.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbRsts.FormattingEnabled = True
        Me.CmbRsts.Items.AddRange(New Object() {"59", "599", "595"})
        Me.CmbRsts.Location = New System.Drawing.Point(50, 166)
        Me.CmbRsts.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbRsts.Name = "CmbRsts"
        Me.CmbRsts.Size = New System.Drawing.Size(57, 21)
        Me.CmbRsts.TabIndex = 6
        '
        'CmbRstr
        '
        Me.CmbRstr.BackColor = System.Drawing.Color.White
        Me.CmbRstr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbRstr.FormattingEnabled = True
        Me.CmbRstr.Items.AddRange(New Object() {"59", "599", "595"})
        Me.CmbRstr.Location = New System.Drawing.Point(50, 190)
        Me.CmbRstr.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbRstr.Name = "CmbRstr"
        Me.CmbRstr.Size = New System.Drawing.Size(57, 21)
        Me.CmbRstr.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(4, 169)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 13)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "RSTs"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(4, 194)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "RSTr"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(6, 139)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Modo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(6, 114)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Banda"
        '
        'CmbModo
        '
        Me.CmbModo.BackColor = System.Drawing.Color.White
        Me.CmbModo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbModo.FormattingEnabled = True
        Me.CmbModo.Location = New System.Drawing.Point(55, 136)
        Me.CmbModo.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbModo.Name = "CmbModo"
        Me.CmbModo.Size = New System.Drawing.Size(102, 21)
        Me.CmbModo.Sorted = True
        Me.CmbModo.TabIndex = 5
        '
        'CmbBanda
        '
        Me.CmbBanda.BackColor = System.Drawing.Color.White
        Me.CmbBanda.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbBanda.FormattingEnabled = True
        Me.CmbBanda.Location = New System.Drawing.Point(55, 111)
        Me.CmbBanda.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.CmbBanda.Name = "CmbBanda"
        Me.CmbBanda.Size = New System.Drawing.Size(85, 21)
        Me.CmbBanda.TabIndex = 4
        '
        'DatePicker
        '
        Me.DatePicker.CalendarFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatePicker.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DatePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DatePicker.Location = New System.Drawing.Point(53, 22)
        Me.DatePicker.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.DatePicker.Name = "DatePicker"
        Me.DatePicker.Size = New System.Drawing.Size(105, 21)
        Me.DatePicker.TabIndex = 0
        '
        'TextCall
        '
        Me.TextCall.BackColor = System.Drawing.Color.White
        Me.TextCall.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextCall.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextCall.ForeColor = System.Drawing.Color.Black
        Me.TextCall.Location = New System.Drawing.Point(53, 77)
        Me.TextCall.Margin = New System.Windows.Forms.Padding(2, 4, 2, 4)
        Me.TextCall.Name = "TextCall"
        Me.TextCall.Size = New System.Drawing.Size(119, 26)
        Me.TextCall.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(6, 27)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 100
        Me.Label2.Text = "Data"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 80)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 90
        Me.Label1.Text = "CALL"
        '
        'TimerUtc
        '
        '
        'ChkInternet
        '
        Me.ChkInternet.AutoSize = True
        Me.ChkInternet.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ChkInternet.Location = New System.Drawing.Point(177, 115)
        Me.ChkInternet.Name = "ChkInternet"
        Me.ChkInternet.Size = New System.Drawing.Size(101, 17)
        Me.ChkInternet.TabIndex = 134
        Me.ChkInternet.Text = "Enable Internet"
        Me.ToolTip1.SetToolTip(Me.ChkInternet, "Check partial calls")
        Me.ChkInternet.UseVisualStyleBackColor = False
        '
        'FormExpedition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(625, 356)
        Me.Controls.Add(Me.GroupGenericLog)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormExpedition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Expedition"
        Me.TopMost = True
        Me.GroupGenericLog.ResumeLayout(False)
        Me.GroupGenericLog.PerformLayout()
        Me.ScoreBox.ResumeLayout(False)
        Me.ScoreBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictFlag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupGenericLog As System.Windows.Forms.GroupBox
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnDate As System.Windows.Forms.Button
    Friend WithEvents CmbQslS As System.Windows.Forms.ComboBox
    Friend WithEvents CmbQslR As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextComment As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextQth As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LblNomeOM As System.Windows.Forms.Label
    Friend WithEvents TextNameOM As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblbearingShort As System.Windows.Forms.Label
    Friend WithEvents PictFlag As System.Windows.Forms.PictureBox
    Friend WithEvents LblCq As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LblItu As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LblPfx As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LblCountry As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LblCO As System.Windows.Forms.Label
    Friend WithEvents CmbRsts As System.Windows.Forms.ComboBox
    Friend WithEvents CmbRstr As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmbModo As System.Windows.Forms.ComboBox
    Friend WithEvents CmbBanda As System.Windows.Forms.ComboBox
    Friend WithEvents DatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextCall As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TimerUtc As System.Windows.Forms.Timer
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextLOC As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextManager As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Textqrb As System.Windows.Forms.TextBox
    Friend WithEvents CheckPartial As System.Windows.Forms.CheckBox
    Friend WithEvents ScoreBox As System.Windows.Forms.GroupBox
    Friend WithEvents LblPoints As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents LblCallWkd As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TxtMyLocator As System.Windows.Forms.TextBox
    Friend WithEvents ChkInternet As System.Windows.Forms.CheckBox
End Class
