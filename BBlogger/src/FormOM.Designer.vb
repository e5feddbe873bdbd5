<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOM))
        Me.LblCALL = New System.Windows.Forms.Label()
        Me.LblName = New System.Windows.Forms.Label()
        Me.LblSurname = New System.Windows.Forms.Label()
        Me.LblCity = New System.Windows.Forms.Label()
        Me.LblAddress = New System.Windows.Forms.Label()
        Me.LblCountry = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnTestEmail = New System.Windows.Forms.Button()
        Me.btnGmailTips = New System.Windows.Forms.Button()
        Me.txtEmailUserName = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbSSL = New System.Windows.Forms.ComboBox()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.txtEmailPassword = New System.Windows.Forms.TextBox()
        Me.TextEmailSmtp = New System.Windows.Forms.TextBox()
        Me.TextEmailAddres = New System.Windows.Forms.TextBox()
        Me.LblEmailPw = New System.Windows.Forms.Label()
        Me.LblEmailSmpt = New System.Windows.Forms.Label()
        Me.LblEmailAddress = New System.Windows.Forms.Label()
        Me.Btnsave = New System.Windows.Forms.Button()
        Me.LblLocator = New System.Windows.Forms.Label()
        Me.CmbTipoOM = New System.Windows.Forms.ComboBox()
        Me.TextMycall = New System.Windows.Forms.TextBox()
        Me.TextName = New System.Windows.Forms.TextBox()
        Me.TextSurname = New System.Windows.Forms.TextBox()
        Me.TextCity = New System.Windows.Forms.TextBox()
        Me.TextAddress = New System.Windows.Forms.TextBox()
        Me.TextLocator = New System.Windows.Forms.TextBox()
        Me.TextZIP = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextEqslNickName = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.TextEqslPsw = New System.Windows.Forms.TextBox()
        Me.TextEqslUser = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CmbDxcc = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CmbLanguage = New System.Windows.Forms.ComboBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.TextAntenna = New System.Windows.Forms.TextBox()
        Me.TextRig = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TextTqslStation = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextPwTQSL = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TextLoTwPsw = New System.Windows.Forms.TextBox()
        Me.TextLoTwUser = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TextPwHamQth = New System.Windows.Forms.TextBox()
        Me.TextUserHamQth = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TextPswClubLog = New System.Windows.Forms.TextBox()
        Me.TextMailClubLog = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LblAbbonamentoQRZ = New System.Windows.Forms.Label()
        Me.TextPwAlravioLog = New System.Windows.Forms.TextBox()
        Me.TextUserAlravioLog = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.GroupHrdNet = New System.Windows.Forms.GroupBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.TextCodeHrdnet = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupHrdNet.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblCALL
        '
        Me.LblCALL.AutoSize = True
        Me.LblCALL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCALL.Location = New System.Drawing.Point(10, 20)
        Me.LblCALL.Name = "LblCALL"
        Me.LblCALL.Size = New System.Drawing.Size(61, 13)
        Me.LblCALL.TabIndex = 0
        Me.LblCALL.Text = "CALLSIGN"
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.Location = New System.Drawing.Point(10, 59)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(34, 13)
        Me.LblName.TabIndex = 1
        Me.LblName.Text = "Nome"
        '
        'LblSurname
        '
        Me.LblSurname.AutoSize = True
        Me.LblSurname.Location = New System.Drawing.Point(10, 86)
        Me.LblSurname.Name = "LblSurname"
        Me.LblSurname.Size = New System.Drawing.Size(52, 13)
        Me.LblSurname.TabIndex = 2
        Me.LblSurname.Text = "Cognome"
        '
        'LblCity
        '
        Me.LblCity.AutoSize = True
        Me.LblCity.Location = New System.Drawing.Point(10, 113)
        Me.LblCity.Name = "LblCity"
        Me.LblCity.Size = New System.Drawing.Size(30, 13)
        Me.LblCity.TabIndex = 3
        Me.LblCity.Text = "Città"
        '
        'LblAddress
        '
        Me.LblAddress.AutoSize = True
        Me.LblAddress.Location = New System.Drawing.Point(10, 140)
        Me.LblAddress.Name = "LblAddress"
        Me.LblAddress.Size = New System.Drawing.Size(47, 13)
        Me.LblAddress.TabIndex = 4
        Me.LblAddress.Text = "Indirizzo"
        '
        'LblCountry
        '
        Me.LblCountry.AutoSize = True
        Me.LblCountry.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCountry.Location = New System.Drawing.Point(10, 202)
        Me.LblCountry.Name = "LblCountry"
        Me.LblCountry.Size = New System.Drawing.Size(36, 13)
        Me.LblCountry.TabIndex = 5
        Me.LblCountry.Text = "DXCC"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnTestEmail)
        Me.GroupBox1.Controls.Add(Me.btnGmailTips)
        Me.GroupBox1.Controls.Add(Me.txtEmailUserName)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.cmbSSL)
        Me.GroupBox1.Controls.Add(Me.txtPort)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.txtEmailPassword)
        Me.GroupBox1.Controls.Add(Me.TextEmailSmtp)
        Me.GroupBox1.Controls.Add(Me.TextEmailAddres)
        Me.GroupBox1.Controls.Add(Me.LblEmailPw)
        Me.GroupBox1.Controls.Add(Me.LblEmailSmpt)
        Me.GroupBox1.Controls.Add(Me.LblEmailAddress)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(3, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(415, 178)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Email"
        '
        'btnTestEmail
        '
        Me.btnTestEmail.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTestEmail.Location = New System.Drawing.Point(217, 142)
        Me.btnTestEmail.Name = "btnTestEmail"
        Me.btnTestEmail.Size = New System.Drawing.Size(192, 29)
        Me.btnTestEmail.TabIndex = 13
        Me.btnTestEmail.Text = "Test e-mail"
        Me.btnTestEmail.UseVisualStyleBackColor = False
        '
        'btnGmailTips
        '
        Me.btnGmailTips.BackColor = System.Drawing.Color.Red
        Me.btnGmailTips.Location = New System.Drawing.Point(217, 94)
        Me.btnGmailTips.Name = "btnGmailTips"
        Me.btnGmailTips.Size = New System.Drawing.Size(73, 33)
        Me.btnGmailTips.TabIndex = 8
        Me.btnGmailTips.Text = "GMail tips"
        Me.btnGmailTips.UseVisualStyleBackColor = False
        '
        'txtEmailUserName
        '
        Me.txtEmailUserName.Location = New System.Drawing.Point(83, 66)
        Me.txtEmailUserName.Name = "txtEmailUserName"
        Me.txtEmailUserName.Size = New System.Drawing.Size(207, 21)
        Me.txtEmailUserName.TabIndex = 5
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(7, 69)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(68, 13)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "User Name"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 154)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(27, 13)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "SSL"
        '
        'cmbSSL
        '
        Me.cmbSSL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSSL.FormattingEnabled = True
        Me.cmbSSL.Items.AddRange(New Object() {"SSL", "TLS", "NO"})
        Me.cmbSSL.Location = New System.Drawing.Point(83, 151)
        Me.cmbSSL.Name = "cmbSSL"
        Me.cmbSSL.Size = New System.Drawing.Size(121, 21)
        Me.cmbSSL.TabIndex = 12
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(83, 123)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(121, 21)
        Me.txtPort.TabIndex = 10
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(9, 126)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(31, 13)
        Me.Label19.TabIndex = 9
        Me.Label19.Text = "Port"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(298, 42)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(111, 85)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 28
        Me.PictureBox1.TabStop = False
        '
        'txtEmailPassword
        '
        Me.txtEmailPassword.Location = New System.Drawing.Point(83, 96)
        Me.txtEmailPassword.Name = "txtEmailPassword"
        Me.txtEmailPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtEmailPassword.Size = New System.Drawing.Size(128, 21)
        Me.txtEmailPassword.TabIndex = 7
        Me.txtEmailPassword.UseSystemPasswordChar = True
        '
        'TextEmailSmtp
        '
        Me.TextEmailSmtp.Location = New System.Drawing.Point(83, 39)
        Me.TextEmailSmtp.Name = "TextEmailSmtp"
        Me.TextEmailSmtp.Size = New System.Drawing.Size(207, 21)
        Me.TextEmailSmtp.TabIndex = 3
        '
        'TextEmailAddres
        '
        Me.TextEmailAddres.Location = New System.Drawing.Point(83, 15)
        Me.TextEmailAddres.Name = "TextEmailAddres"
        Me.TextEmailAddres.Size = New System.Drawing.Size(326, 21)
        Me.TextEmailAddres.TabIndex = 1
        '
        'LblEmailPw
        '
        Me.LblEmailPw.AutoSize = True
        Me.LblEmailPw.Location = New System.Drawing.Point(7, 99)
        Me.LblEmailPw.Name = "LblEmailPw"
        Me.LblEmailPw.Size = New System.Drawing.Size(61, 13)
        Me.LblEmailPw.TabIndex = 6
        Me.LblEmailPw.Text = "Password"
        '
        'LblEmailSmpt
        '
        Me.LblEmailSmpt.AutoSize = True
        Me.LblEmailSmpt.Location = New System.Drawing.Point(7, 42)
        Me.LblEmailSmpt.Name = "LblEmailSmpt"
        Me.LblEmailSmpt.Size = New System.Drawing.Size(38, 13)
        Me.LblEmailSmpt.TabIndex = 2
        Me.LblEmailSmpt.Text = "SMTP"
        '
        'LblEmailAddress
        '
        Me.LblEmailAddress.AutoSize = True
        Me.LblEmailAddress.Location = New System.Drawing.Point(7, 18)
        Me.LblEmailAddress.Name = "LblEmailAddress"
        Me.LblEmailAddress.Size = New System.Drawing.Size(53, 13)
        Me.LblEmailAddress.TabIndex = 0
        Me.LblEmailAddress.Text = "Address"
        '
        'Btnsave
        '
        Me.Btnsave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btnsave.ForeColor = System.Drawing.Color.Black
        Me.Btnsave.Location = New System.Drawing.Point(158, 405)
        Me.Btnsave.Name = "Btnsave"
        Me.Btnsave.Size = New System.Drawing.Size(73, 28)
        Me.Btnsave.TabIndex = 12
        Me.Btnsave.Text = "Ok"
        Me.Btnsave.UseVisualStyleBackColor = True
        '
        'LblLocator
        '
        Me.LblLocator.AutoSize = True
        Me.LblLocator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLocator.Location = New System.Drawing.Point(206, 172)
        Me.LblLocator.Name = "LblLocator"
        Me.LblLocator.Size = New System.Drawing.Size(35, 13)
        Me.LblLocator.TabIndex = 8
        Me.LblLocator.Text = "WWL"
        '
        'CmbTipoOM
        '
        Me.CmbTipoOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTipoOM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbTipoOM.FormattingEnabled = True
        Me.CmbTipoOM.Location = New System.Drawing.Point(272, 17)
        Me.CmbTipoOM.Name = "CmbTipoOM"
        Me.CmbTipoOM.Size = New System.Drawing.Size(144, 21)
        Me.CmbTipoOM.TabIndex = 1
        '
        'TextMycall
        '
        Me.TextMycall.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextMycall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextMycall.Location = New System.Drawing.Point(79, 17)
        Me.TextMycall.Name = "TextMycall"
        Me.TextMycall.Size = New System.Drawing.Size(162, 21)
        Me.TextMycall.TabIndex = 0
        '
        'TextName
        '
        Me.TextName.Location = New System.Drawing.Point(79, 56)
        Me.TextName.Name = "TextName"
        Me.TextName.Size = New System.Drawing.Size(245, 21)
        Me.TextName.TabIndex = 2
        '
        'TextSurname
        '
        Me.TextSurname.Location = New System.Drawing.Point(79, 83)
        Me.TextSurname.Name = "TextSurname"
        Me.TextSurname.Size = New System.Drawing.Size(245, 21)
        Me.TextSurname.TabIndex = 3
        '
        'TextCity
        '
        Me.TextCity.Location = New System.Drawing.Point(79, 110)
        Me.TextCity.Name = "TextCity"
        Me.TextCity.Size = New System.Drawing.Size(245, 21)
        Me.TextCity.TabIndex = 4
        '
        'TextAddress
        '
        Me.TextAddress.Location = New System.Drawing.Point(79, 137)
        Me.TextAddress.Name = "TextAddress"
        Me.TextAddress.Size = New System.Drawing.Size(245, 21)
        Me.TextAddress.TabIndex = 5
        '
        'TextLocator
        '
        Me.TextLocator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextLocator.Location = New System.Drawing.Point(247, 169)
        Me.TextLocator.Name = "TextLocator"
        Me.TextLocator.Size = New System.Drawing.Size(77, 21)
        Me.TextLocator.TabIndex = 7
        '
        'TextZIP
        '
        Me.TextZIP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextZIP.Location = New System.Drawing.Point(79, 169)
        Me.TextZIP.Name = "TextZIP"
        Me.TextZIP.Size = New System.Drawing.Size(78, 21)
        Me.TextZIP.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 172)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "ZIP CODE"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextEqslNickName)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.PictureBox3)
        Me.GroupBox2.Controls.Add(Me.TextEqslPsw)
        Me.GroupBox2.Controls.Add(Me.TextEqslUser)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox2.Location = New System.Drawing.Point(0, 190)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(415, 98)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "eQSL Service"
        '
        'TextEqslNickName
        '
        Me.TextEqslNickName.Location = New System.Drawing.Point(83, 71)
        Me.TextEqslNickName.Name = "TextEqslNickName"
        Me.TextEqslNickName.Size = New System.Drawing.Size(198, 21)
        Me.TextEqslNickName.TabIndex = 5
        Me.TextEqslNickName.Text = "Home QTH"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(7, 74)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(62, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "NickName"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(298, 21)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(111, 66)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 28
        Me.PictureBox3.TabStop = False
        '
        'TextEqslPsw
        '
        Me.TextEqslPsw.Location = New System.Drawing.Point(83, 42)
        Me.TextEqslPsw.Name = "TextEqslPsw"
        Me.TextEqslPsw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextEqslPsw.Size = New System.Drawing.Size(198, 21)
        Me.TextEqslPsw.TabIndex = 3
        Me.TextEqslPsw.UseSystemPasswordChar = True
        '
        'TextEqslUser
        '
        Me.TextEqslUser.Location = New System.Drawing.Point(83, 15)
        Me.TextEqslUser.Name = "TextEqslUser"
        Me.TextEqslUser.Size = New System.Drawing.Size(199, 21)
        Me.TextEqslUser.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Password"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "UserName"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(434, 527)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CmbDxcc)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.CmbLanguage)
        Me.TabPage1.Controls.Add(Me.PictureBox4)
        Me.TabPage1.Controls.Add(Me.TextAntenna)
        Me.TabPage1.Controls.Add(Me.TextRig)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.TextLocator)
        Me.TabPage1.Controls.Add(Me.Btnsave)
        Me.TabPage1.Controls.Add(Me.LblCALL)
        Me.TabPage1.Controls.Add(Me.LblName)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.LblSurname)
        Me.TabPage1.Controls.Add(Me.TextZIP)
        Me.TabPage1.Controls.Add(Me.LblCity)
        Me.TabPage1.Controls.Add(Me.LblAddress)
        Me.TabPage1.Controls.Add(Me.LblCountry)
        Me.TabPage1.Controls.Add(Me.TextAddress)
        Me.TabPage1.Controls.Add(Me.LblLocator)
        Me.TabPage1.Controls.Add(Me.TextCity)
        Me.TabPage1.Controls.Add(Me.CmbTipoOM)
        Me.TabPage1.Controls.Add(Me.TextSurname)
        Me.TabPage1.Controls.Add(Me.TextMycall)
        Me.TabPage1.Controls.Add(Me.TextName)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(426, 501)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "OM Data"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CmbDxcc
        '
        Me.CmbDxcc.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmbDxcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDxcc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbDxcc.ForeColor = System.Drawing.Color.Black
        Me.CmbDxcc.FormattingEnabled = True
        Me.CmbDxcc.Location = New System.Drawing.Point(78, 199)
        Me.CmbDxcc.Name = "CmbDxcc"
        Me.CmbDxcc.Size = New System.Drawing.Size(245, 21)
        Me.CmbDxcc.Sorted = True
        Me.CmbDxcc.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(10, 289)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Language >"
        '
        'CmbLanguage
        '
        Me.CmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLanguage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmbLanguage.FormattingEnabled = True
        Me.CmbLanguage.Location = New System.Drawing.Point(79, 286)
        Me.CmbLanguage.Name = "CmbLanguage"
        Me.CmbLanguage.Size = New System.Drawing.Size(116, 21)
        Me.CmbLanguage.TabIndex = 11
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(343, 59)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(73, 55)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 29
        Me.PictureBox4.TabStop = False
        '
        'TextAntenna
        '
        Me.TextAntenna.Location = New System.Drawing.Point(79, 255)
        Me.TextAntenna.Name = "TextAntenna"
        Me.TextAntenna.Size = New System.Drawing.Size(245, 21)
        Me.TextAntenna.TabIndex = 10
        '
        'TextRig
        '
        Me.TextRig.Location = New System.Drawing.Point(79, 228)
        Me.TextRig.Name = "TextRig"
        Me.TextRig.Size = New System.Drawing.Size(245, 21)
        Me.TextRig.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 258)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "ANTENNA"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 231)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "RIG"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(426, 501)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "QSL Service"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(157, 465)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(73, 28)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextTqslStation)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.TextPwTQSL)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.TextLoTwPsw)
        Me.GroupBox3.Controls.Add(Me.TextLoTwUser)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox3.Location = New System.Drawing.Point(0, 294)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(415, 133)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "LoTW Service"
        '
        'TextTqslStation
        '
        Me.TextTqslStation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextTqslStation.Location = New System.Drawing.Point(83, 102)
        Me.TextTqslStation.Name = "TextTqslStation"
        Me.TextTqslStation.Size = New System.Drawing.Size(278, 21)
        Me.TextTqslStation.TabIndex = 7
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(7, 105)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(69, 13)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "TQSL Station"
        '
        'TextPwTQSL
        '
        Me.TextPwTQSL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextPwTQSL.Location = New System.Drawing.Point(83, 75)
        Me.TextPwTQSL.Name = "TextPwTQSL"
        Me.TextPwTQSL.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPwTQSL.Size = New System.Drawing.Size(198, 21)
        Me.TextPwTQSL.TabIndex = 5
        Me.TextPwTQSL.UseSystemPasswordChar = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(7, 78)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 13)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "TQSL Pw"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(298, 20)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(111, 71)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 27
        Me.PictureBox2.TabStop = False
        '
        'TextLoTwPsw
        '
        Me.TextLoTwPsw.Location = New System.Drawing.Point(83, 45)
        Me.TextLoTwPsw.Name = "TextLoTwPsw"
        Me.TextLoTwPsw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextLoTwPsw.Size = New System.Drawing.Size(198, 21)
        Me.TextLoTwPsw.TabIndex = 3
        Me.TextLoTwPsw.UseSystemPasswordChar = True
        '
        'TextLoTwUser
        '
        Me.TextLoTwUser.Location = New System.Drawing.Point(83, 20)
        Me.TextLoTwUser.Name = "TextLoTwUser"
        Me.TextLoTwUser.Size = New System.Drawing.Size(199, 21)
        Me.TextLoTwUser.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Password"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "UserName"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Button2)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Controls.Add(Me.GroupHrdNet)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(426, 501)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Log Service"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(151, 405)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(73, 28)
        Me.Button2.TabIndex = 21
        Me.Button2.Text = "Ok"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TextPwHamQth)
        Me.GroupBox6.Controls.Add(Me.TextUserHamQth)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.PictureBox8)
        Me.GroupBox6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox6.Location = New System.Drawing.Point(3, 269)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(420, 80)
        Me.GroupBox6.TabIndex = 20
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "HAMQTH"
        '
        'TextPwHamQth
        '
        Me.TextPwHamQth.Location = New System.Drawing.Point(86, 50)
        Me.TextPwHamQth.Name = "TextPwHamQth"
        Me.TextPwHamQth.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPwHamQth.Size = New System.Drawing.Size(198, 21)
        Me.TextPwHamQth.TabIndex = 32
        Me.TextPwHamQth.UseSystemPasswordChar = True
        '
        'TextUserHamQth
        '
        Me.TextUserHamQth.Location = New System.Drawing.Point(86, 20)
        Me.TextUserHamQth.Name = "TextUserHamQth"
        Me.TextUserHamQth.Size = New System.Drawing.Size(199, 21)
        Me.TextUserHamQth.TabIndex = 31
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(9, 53)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(61, 13)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "Password"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(9, 23)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(65, 13)
        Me.Label17.TabIndex = 29
        Me.Label17.Text = "UserName"
        '
        'PictureBox8
        '
        Me.PictureBox8.BackColor = System.Drawing.Color.White
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(327, 20)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(87, 51)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox8.TabIndex = 28
        Me.PictureBox8.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TextPswClubLog)
        Me.GroupBox5.Controls.Add(Me.TextMailClubLog)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.PictureBox7)
        Me.GroupBox5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox5.Location = New System.Drawing.Point(3, 172)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(423, 80)
        Me.GroupBox5.TabIndex = 19
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "CLUB LOG"
        '
        'TextPswClubLog
        '
        Me.TextPswClubLog.Location = New System.Drawing.Point(86, 50)
        Me.TextPswClubLog.Name = "TextPswClubLog"
        Me.TextPswClubLog.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPswClubLog.Size = New System.Drawing.Size(198, 21)
        Me.TextPswClubLog.TabIndex = 32
        Me.TextPswClubLog.UseSystemPasswordChar = True
        '
        'TextMailClubLog
        '
        Me.TextMailClubLog.Location = New System.Drawing.Point(86, 20)
        Me.TextMailClubLog.Name = "TextMailClubLog"
        Me.TextMailClubLog.Size = New System.Drawing.Size(199, 21)
        Me.TextMailClubLog.TabIndex = 31
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(9, 53)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(61, 13)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "Password"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 23)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(63, 13)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "UserEmail"
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(327, 12)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(87, 54)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox7.TabIndex = 28
        Me.PictureBox7.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LblAbbonamentoQRZ)
        Me.GroupBox4.Controls.Add(Me.TextPwAlravioLog)
        Me.GroupBox4.Controls.Add(Me.TextUserAlravioLog)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.PictureBox6)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox4.Location = New System.Drawing.Point(3, 84)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(420, 82)
        Me.GroupBox4.TabIndex = 18
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "QRZ LOG"
        '
        'LblAbbonamentoQRZ
        '
        Me.LblAbbonamentoQRZ.AutoSize = True
        Me.LblAbbonamentoQRZ.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAbbonamentoQRZ.ForeColor = System.Drawing.Color.Red
        Me.LblAbbonamentoQRZ.Location = New System.Drawing.Point(6, 50)
        Me.LblAbbonamentoQRZ.Name = "LblAbbonamentoQRZ"
        Me.LblAbbonamentoQRZ.Size = New System.Drawing.Size(246, 17)
        Me.LblAbbonamentoQRZ.TabIndex = 33
        Me.LblAbbonamentoQRZ.Text = "Requires subscription to QRZ.COM"
        '
        'TextPwAlravioLog
        '
        Me.TextPwAlravioLog.Location = New System.Drawing.Point(86, 50)
        Me.TextPwAlravioLog.Name = "TextPwAlravioLog"
        Me.TextPwAlravioLog.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPwAlravioLog.Size = New System.Drawing.Size(198, 21)
        Me.TextPwAlravioLog.TabIndex = 32
        Me.TextPwAlravioLog.UseSystemPasswordChar = True
        Me.TextPwAlravioLog.Visible = False
        '
        'TextUserAlravioLog
        '
        Me.TextUserAlravioLog.Location = New System.Drawing.Point(85, 23)
        Me.TextUserAlravioLog.Name = "TextUserAlravioLog"
        Me.TextUserAlravioLog.Size = New System.Drawing.Size(199, 21)
        Me.TextUserAlravioLog.TabIndex = 31
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 53)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Password"
        Me.Label10.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 13)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "API Key:"
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(324, 23)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(90, 56)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox6.TabIndex = 28
        Me.PictureBox6.TabStop = False
        '
        'GroupHrdNet
        '
        Me.GroupHrdNet.Controls.Add(Me.PictureBox5)
        Me.GroupHrdNet.Controls.Add(Me.TextCodeHrdnet)
        Me.GroupHrdNet.Controls.Add(Me.Label9)
        Me.GroupHrdNet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupHrdNet.ForeColor = System.Drawing.Color.Navy
        Me.GroupHrdNet.Location = New System.Drawing.Point(3, 12)
        Me.GroupHrdNet.Name = "GroupHrdNet"
        Me.GroupHrdNet.Size = New System.Drawing.Size(420, 66)
        Me.GroupHrdNet.TabIndex = 17
        Me.GroupHrdNet.TabStop = False
        Me.GroupHrdNet.Text = "HRDLOG.net"
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(324, 15)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(90, 45)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 28
        Me.PictureBox5.TabStop = False
        '
        'TextCodeHrdnet
        '
        Me.TextCodeHrdnet.Location = New System.Drawing.Point(85, 26)
        Me.TextCodeHrdnet.Name = "TextCodeHrdnet"
        Me.TextCodeHrdnet.Size = New System.Drawing.Size(195, 21)
        Me.TextCodeHrdnet.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(35, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Code"
        '
        'FormOM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 527)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOM"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "User BBLogger"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupHrdNet.ResumeLayout(False)
        Me.GroupHrdNet.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblCALL As System.Windows.Forms.Label
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents LblSurname As System.Windows.Forms.Label
    Friend WithEvents LblCity As System.Windows.Forms.Label
    Friend WithEvents LblAddress As System.Windows.Forms.Label
    Friend WithEvents LblCountry As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblEmailPw As System.Windows.Forms.Label
    Friend WithEvents LblEmailSmpt As System.Windows.Forms.Label
    Friend WithEvents LblEmailAddress As System.Windows.Forms.Label
    Friend WithEvents LblLocator As System.Windows.Forms.Label
    Friend WithEvents CmbTipoOM As System.Windows.Forms.ComboBox
    Friend WithEvents TextMycall As System.Windows.Forms.TextBox
    Friend WithEvents TextName As System.Windows.Forms.TextBox
    Friend WithEvents TextSurname As System.Windows.Forms.TextBox
    Friend WithEvents TextCity As System.Windows.Forms.TextBox
    Friend WithEvents TextAddress As System.Windows.Forms.TextBox
    Friend WithEvents TextLocator As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailPassword As System.Windows.Forms.TextBox
    Friend WithEvents TextEmailSmtp As System.Windows.Forms.TextBox
    Friend WithEvents TextEmailAddres As System.Windows.Forms.TextBox
    Friend WithEvents Btnsave As System.Windows.Forms.Button
    Friend WithEvents TextZIP As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextEqslPsw As System.Windows.Forms.TextBox
    Friend WithEvents TextEqslUser As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextLoTwPsw As System.Windows.Forms.TextBox
    Friend WithEvents TextLoTwUser As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents TextAntenna As System.Windows.Forms.TextBox
    Friend WithEvents TextRig As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CmbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextPwAlravioLog As System.Windows.Forms.TextBox
    Friend WithEvents TextUserAlravioLog As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupHrdNet As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents TextCodeHrdnet As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TextPswClubLog As System.Windows.Forms.TextBox
    Friend WithEvents TextMailClubLog As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents TextTqslStation As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextPwTQSL As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CmbDxcc As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TextPwHamQth As System.Windows.Forms.TextBox
    Friend WithEvents TextUserHamQth As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents TextEqslNickName As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LblAbbonamentoQRZ As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmbSSL As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtEmailUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnGmailTips As System.Windows.Forms.Button
    Friend WithEvents btnTestEmail As System.Windows.Forms.Button
End Class
