<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLog))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabDati = New System.Windows.Forms.TabPage()
        Me.CmbAttivazione = New System.Windows.Forms.ComboBox()
        Me.box_attiva = New System.Windows.Forms.GroupBox()
        Me.CheckScore = New System.Windows.Forms.CheckBox()
        Me.opt_resident = New System.Windows.Forms.RadioButton()
        Me.opt_portable = New System.Windows.Forms.RadioButton()
        Me.CmbAwdType = New System.Windows.Forms.ComboBox()
        Me.LblAward = New System.Windows.Forms.Label()
        Me.CheckEqsl = New System.Windows.Forms.CheckBox()
        Me.CheckClubLog = New System.Windows.Forms.CheckBox()
        Me.ChecKEnzoLog = New System.Windows.Forms.CheckBox()
        Me.CheckHrdlog = New System.Windows.Forms.CheckBox()
        Me.TextCommentExp = New System.Windows.Forms.TextBox()
        Me.LblCommentExp = New System.Windows.Forms.Label()
        Me.LblAttivazione = New System.Windows.Forms.Label()
        Me.CmbTipoLog = New System.Windows.Forms.ComboBox()
        Me.LblTipoLog = New System.Windows.Forms.Label()
        Me.CmbMycall = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextLog = New System.Windows.Forms.TextBox()
        Me.LblNomeLog = New System.Windows.Forms.Label()
        Me.TabModeBands = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.BtnAddMode = New System.Windows.Forms.Button()
        Me.CheckedModeCustom = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckedMode = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckedBands = New System.Windows.Forms.CheckedListBox()
        Me.TabAwd = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.BtnInfo = New System.Windows.Forms.Button()
        Me.CheckWWFF = New System.Windows.Forms.CheckBox()
        Me.LblFileAward = New System.Windows.Forms.Label()
        Me.BtnLoadFile = New System.Windows.Forms.Button()
        Me.CheckSelect = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckDxcc = New System.Windows.Forms.CheckedListBox()
        Me.BtnSaveMyaward = New System.Windows.Forms.Button()
        Me.TextMyAWDdescr = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextMyAWDname = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MenuModeCustom = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuDelSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabDati.SuspendLayout()
        Me.box_attiva.SuspendLayout()
        Me.TabModeBands.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabAwd.SuspendLayout()
        Me.MenuModeCustom.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabDati)
        Me.TabControl1.Controls.Add(Me.TabModeBands)
        Me.TabControl1.Controls.Add(Me.TabAwd)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(471, 424)
        Me.TabControl1.TabIndex = 11
        '
        'TabDati
        '
        Me.TabDati.Controls.Add(Me.Button2)
        Me.TabDati.Controls.Add(Me.CmbAttivazione)
        Me.TabDati.Controls.Add(Me.box_attiva)
        Me.TabDati.Controls.Add(Me.CmbAwdType)
        Me.TabDati.Controls.Add(Me.LblAward)
        Me.TabDati.Controls.Add(Me.CheckEqsl)
        Me.TabDati.Controls.Add(Me.CheckClubLog)
        Me.TabDati.Controls.Add(Me.ChecKEnzoLog)
        Me.TabDati.Controls.Add(Me.CheckHrdlog)
        Me.TabDati.Controls.Add(Me.TextCommentExp)
        Me.TabDati.Controls.Add(Me.LblCommentExp)
        Me.TabDati.Controls.Add(Me.LblAttivazione)
        Me.TabDati.Controls.Add(Me.CmbTipoLog)
        Me.TabDati.Controls.Add(Me.LblTipoLog)
        Me.TabDati.Controls.Add(Me.CmbMycall)
        Me.TabDati.Controls.Add(Me.Label1)
        Me.TabDati.Controls.Add(Me.TextLog)
        Me.TabDati.Controls.Add(Me.LblNomeLog)
        Me.TabDati.Location = New System.Drawing.Point(4, 22)
        Me.TabDati.Name = "TabDati"
        Me.TabDati.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDati.Size = New System.Drawing.Size(463, 398)
        Me.TabDati.TabIndex = 0
        Me.TabDati.Text = "Data LOG"
        Me.TabDati.UseVisualStyleBackColor = True
        '
        'CmbAttivazione
        '
        Me.CmbAttivazione.FormattingEnabled = True
        Me.CmbAttivazione.Location = New System.Drawing.Point(119, 97)
        Me.CmbAttivazione.Name = "CmbAttivazione"
        Me.CmbAttivazione.Size = New System.Drawing.Size(116, 21)
        Me.CmbAttivazione.Sorted = True
        Me.CmbAttivazione.TabIndex = 79
        '
        'box_attiva
        '
        Me.box_attiva.BackColor = System.Drawing.Color.White
        Me.box_attiva.Controls.Add(Me.CheckScore)
        Me.box_attiva.Controls.Add(Me.opt_resident)
        Me.box_attiva.Controls.Add(Me.opt_portable)
        Me.box_attiva.Location = New System.Drawing.Point(119, 156)
        Me.box_attiva.Name = "box_attiva"
        Me.box_attiva.Size = New System.Drawing.Size(325, 35)
        Me.box_attiva.TabIndex = 78
        Me.box_attiva.TabStop = False
        '
        'CheckScore
        '
        Me.CheckScore.AutoSize = True
        Me.CheckScore.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckScore.Location = New System.Drawing.Point(224, 11)
        Me.CheckScore.Name = "CheckScore"
        Me.CheckScore.Size = New System.Drawing.Size(101, 17)
        Me.CheckScore.TabIndex = 2
        Me.CheckScore.Text = "Score Keeper"
        Me.CheckScore.UseVisualStyleBackColor = True
        '
        'opt_resident
        '
        Me.opt_resident.AutoSize = True
        Me.opt_resident.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt_resident.Location = New System.Drawing.Point(109, 11)
        Me.opt_resident.Name = "opt_resident"
        Me.opt_resident.Size = New System.Drawing.Size(67, 17)
        Me.opt_resident.TabIndex = 1
        Me.opt_resident.Text = "Resident"
        Me.opt_resident.UseVisualStyleBackColor = True
        '
        'opt_portable
        '
        Me.opt_portable.AutoSize = True
        Me.opt_portable.Checked = True
        Me.opt_portable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt_portable.Location = New System.Drawing.Point(6, 11)
        Me.opt_portable.Name = "opt_portable"
        Me.opt_portable.Size = New System.Drawing.Size(65, 17)
        Me.opt_portable.TabIndex = 0
        Me.opt_portable.TabStop = True
        Me.opt_portable.Text = "Portable"
        Me.opt_portable.UseVisualStyleBackColor = True
        '
        'CmbAwdType
        '
        Me.CmbAwdType.FormattingEnabled = True
        Me.CmbAwdType.Location = New System.Drawing.Point(313, 98)
        Me.CmbAwdType.Name = "CmbAwdType"
        Me.CmbAwdType.Size = New System.Drawing.Size(131, 21)
        Me.CmbAwdType.Sorted = True
        Me.CmbAwdType.TabIndex = 77
        '
        'LblAward
        '
        Me.LblAward.AutoSize = True
        Me.LblAward.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAward.Location = New System.Drawing.Point(252, 100)
        Me.LblAward.Name = "LblAward"
        Me.LblAward.Size = New System.Drawing.Size(55, 13)
        Me.LblAward.TabIndex = 76
        Me.LblAward.Text = "Award >"
        '
        'CheckEqsl
        '
        Me.CheckEqsl.AutoSize = True
        Me.CheckEqsl.Location = New System.Drawing.Point(9, 296)
        Me.CheckEqsl.Name = "CheckEqsl"
        Me.CheckEqsl.Size = New System.Drawing.Size(99, 17)
        Me.CheckEqsl.TabIndex = 9
        Me.CheckEqsl.Text = "eQSL Service"
        Me.CheckEqsl.UseVisualStyleBackColor = True
        '
        'CheckClubLog
        '
        Me.CheckClubLog.AutoSize = True
        Me.CheckClubLog.Location = New System.Drawing.Point(9, 273)
        Me.CheckClubLog.Name = "CheckClubLog"
        Me.CheckClubLog.Size = New System.Drawing.Size(115, 17)
        Me.CheckClubLog.TabIndex = 8
        Me.CheckClubLog.Text = "ClubLog Service"
        Me.CheckClubLog.UseVisualStyleBackColor = True
        '
        'ChecKEnzoLog
        '
        Me.ChecKEnzoLog.AutoSize = True
        Me.ChecKEnzoLog.Location = New System.Drawing.Point(9, 250)
        Me.ChecKEnzoLog.Name = "ChecKEnzoLog"
        Me.ChecKEnzoLog.Size = New System.Drawing.Size(114, 17)
        Me.ChecKEnzoLog.TabIndex = 7
        Me.ChecKEnzoLog.Text = "QRZLog Service"
        Me.ChecKEnzoLog.UseVisualStyleBackColor = True
        '
        'CheckHrdlog
        '
        Me.CheckHrdlog.AutoSize = True
        Me.CheckHrdlog.Location = New System.Drawing.Point(9, 227)
        Me.CheckHrdlog.Name = "CheckHrdlog"
        Me.CheckHrdlog.Size = New System.Drawing.Size(112, 17)
        Me.CheckHrdlog.TabIndex = 6
        Me.CheckHrdlog.Text = "HRDlog Service"
        Me.CheckHrdlog.UseVisualStyleBackColor = True
        '
        'TextCommentExp
        '
        Me.TextCommentExp.Location = New System.Drawing.Point(119, 129)
        Me.TextCommentExp.Name = "TextCommentExp"
        Me.TextCommentExp.Size = New System.Drawing.Size(325, 21)
        Me.TextCommentExp.TabIndex = 5
        '
        'LblCommentExp
        '
        Me.LblCommentExp.AutoSize = True
        Me.LblCommentExp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCommentExp.Location = New System.Drawing.Point(8, 132)
        Me.LblCommentExp.Name = "LblCommentExp"
        Me.LblCommentExp.Size = New System.Drawing.Size(65, 13)
        Me.LblCommentExp.TabIndex = 74
        Me.LblCommentExp.Text = "Commenti"
        '
        'LblAttivazione
        '
        Me.LblAttivazione.AutoSize = True
        Me.LblAttivazione.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAttivazione.Location = New System.Drawing.Point(8, 100)
        Me.LblAttivazione.Name = "LblAttivazione"
        Me.LblAttivazione.Size = New System.Drawing.Size(72, 13)
        Me.LblAttivazione.TabIndex = 73
        Me.LblAttivazione.Text = "Attivazione"
        '
        'CmbTipoLog
        '
        Me.CmbTipoLog.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTipoLog.FormattingEnabled = True
        Me.CmbTipoLog.Location = New System.Drawing.Point(119, 70)
        Me.CmbTipoLog.Name = "CmbTipoLog"
        Me.CmbTipoLog.Size = New System.Drawing.Size(199, 21)
        Me.CmbTipoLog.TabIndex = 2
        '
        'LblTipoLog
        '
        Me.LblTipoLog.AutoSize = True
        Me.LblTipoLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTipoLog.Location = New System.Drawing.Point(8, 73)
        Me.LblTipoLog.Name = "LblTipoLog"
        Me.LblTipoLog.Size = New System.Drawing.Size(56, 13)
        Me.LblTipoLog.TabIndex = 72
        Me.LblTipoLog.Text = "Tipo LOG"
        '
        'CmbMycall
        '
        Me.CmbMycall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMycall.FormattingEnabled = True
        Me.CmbMycall.Location = New System.Drawing.Point(119, 42)
        Me.CmbMycall.Name = "CmbMycall"
        Me.CmbMycall.Size = New System.Drawing.Size(142, 21)
        Me.CmbMycall.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "MyCALL"
        '
        'TextLog
        '
        Me.TextLog.Location = New System.Drawing.Point(119, 15)
        Me.TextLog.Name = "TextLog"
        Me.TextLog.Size = New System.Drawing.Size(301, 21)
        Me.TextLog.TabIndex = 0
        '
        'LblNomeLog
        '
        Me.LblNomeLog.AutoSize = True
        Me.LblNomeLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNomeLog.Location = New System.Drawing.Point(8, 18)
        Me.LblNomeLog.Name = "LblNomeLog"
        Me.LblNomeLog.Size = New System.Drawing.Size(84, 13)
        Me.LblNomeLog.TabIndex = 70
        Me.LblNomeLog.Text = "Nome del LOG"
        '
        'TabModeBands
        '
        Me.TabModeBands.Controls.Add(Me.SplitContainer1)
        Me.TabModeBands.Location = New System.Drawing.Point(4, 22)
        Me.TabModeBands.Name = "TabModeBands"
        Me.TabModeBands.Size = New System.Drawing.Size(463, 398)
        Me.TabModeBands.TabIndex = 1
        Me.TabModeBands.Text = "MyFavoriteModeBands"
        Me.TabModeBands.UseVisualStyleBackColor = True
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Size = New System.Drawing.Size(463, 398)
        Me.SplitContainer1.SplitterDistance = 222
        Me.SplitContainer1.TabIndex = 25
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BtnAddMode)
        Me.GroupBox2.Controls.Add(Me.CheckedModeCustom)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 243)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(222, 155)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Custom Digi Modes"
        '
        'BtnSave
        '
        Me.BtnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSave.Location = New System.Drawing.Point(146, 358)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(73, 23)
        Me.BtnSave.TabIndex = 26
        Me.BtnSave.Text = "Ok"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'BtnAddMode
        '
        Me.BtnAddMode.BackColor = System.Drawing.Color.Yellow
        Me.BtnAddMode.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAddMode.Location = New System.Drawing.Point(159, 0)
        Me.BtnAddMode.Name = "BtnAddMode"
        Me.BtnAddMode.Size = New System.Drawing.Size(57, 18)
        Me.BtnAddMode.TabIndex = 27
        Me.BtnAddMode.Text = "+ Mode"
        Me.BtnAddMode.UseVisualStyleBackColor = False
        '
        'CheckedModeCustom
        '
        Me.CheckedModeCustom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedModeCustom.FormattingEnabled = True
        Me.CheckedModeCustom.Location = New System.Drawing.Point(3, 17)
        Me.CheckedModeCustom.Name = "CheckedModeCustom"
        Me.CheckedModeCustom.Size = New System.Drawing.Size(216, 135)
        Me.CheckedModeCustom.Sorted = True
        Me.CheckedModeCustom.TabIndex = 25
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckedMode)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(222, 243)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "BBlogger Modes"
        '
        'CheckedMode
        '
        Me.CheckedMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedMode.FormattingEnabled = True
        Me.CheckedMode.Location = New System.Drawing.Point(3, 17)
        Me.CheckedMode.Name = "CheckedMode"
        Me.CheckedMode.Size = New System.Drawing.Size(216, 223)
        Me.CheckedMode.TabIndex = 25
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BtnSave)
        Me.GroupBox3.Controls.Add(Me.CheckedBands)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(237, 398)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "BBLogger Bands"
        '
        'CheckedBands
        '
        Me.CheckedBands.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedBands.FormattingEnabled = True
        Me.CheckedBands.Location = New System.Drawing.Point(3, 17)
        Me.CheckedBands.Name = "CheckedBands"
        Me.CheckedBands.Size = New System.Drawing.Size(231, 378)
        Me.CheckedBands.TabIndex = 25
        '
        'TabAwd
        '
        Me.TabAwd.Controls.Add(Me.Button1)
        Me.TabAwd.Controls.Add(Me.BtnInfo)
        Me.TabAwd.Controls.Add(Me.CheckWWFF)
        Me.TabAwd.Controls.Add(Me.LblFileAward)
        Me.TabAwd.Controls.Add(Me.BtnLoadFile)
        Me.TabAwd.Controls.Add(Me.CheckSelect)
        Me.TabAwd.Controls.Add(Me.Label2)
        Me.TabAwd.Controls.Add(Me.CheckDxcc)
        Me.TabAwd.Controls.Add(Me.BtnSaveMyaward)
        Me.TabAwd.Controls.Add(Me.TextMyAWDdescr)
        Me.TabAwd.Controls.Add(Me.Label3)
        Me.TabAwd.Controls.Add(Me.TextMyAWDname)
        Me.TabAwd.Controls.Add(Me.Label4)
        Me.TabAwd.Location = New System.Drawing.Point(4, 22)
        Me.TabAwd.Name = "TabAwd"
        Me.TabAwd.Size = New System.Drawing.Size(463, 398)
        Me.TabAwd.TabIndex = 2
        Me.TabAwd.Text = "New Award"
        Me.TabAwd.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(371, 358)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(73, 23)
        Me.Button1.TabIndex = 95
        Me.Button1.Text = "Ok"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'BtnInfo
        '
        Me.BtnInfo.Image = CType(resources.GetObject("BtnInfo.Image"), System.Drawing.Image)
        Me.BtnInfo.Location = New System.Drawing.Point(8, 289)
        Me.BtnInfo.Name = "BtnInfo"
        Me.BtnInfo.Size = New System.Drawing.Size(26, 31)
        Me.BtnInfo.TabIndex = 94
        Me.BtnInfo.UseVisualStyleBackColor = True
        '
        'CheckWWFF
        '
        Me.CheckWWFF.AutoSize = True
        Me.CheckWWFF.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckWWFF.ForeColor = System.Drawing.Color.Green
        Me.CheckWWFF.Location = New System.Drawing.Point(11, 158)
        Me.CheckWWFF.Name = "CheckWWFF"
        Me.CheckWWFF.Size = New System.Drawing.Size(112, 17)
        Me.CheckWWFF.TabIndex = 93
        Me.CheckWWFF.Text = "Regional WWFF"
        Me.CheckWWFF.UseVisualStyleBackColor = True
        '
        'LblFileAward
        '
        Me.LblFileAward.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFileAward.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblFileAward.Location = New System.Drawing.Point(126, 296)
        Me.LblFileAward.Name = "LblFileAward"
        Me.LblFileAward.Size = New System.Drawing.Size(329, 36)
        Me.LblFileAward.TabIndex = 92
        Me.LblFileAward.Text = "no award file"
        '
        'BtnLoadFile
        '
        Me.BtnLoadFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnLoadFile.Location = New System.Drawing.Point(8, 232)
        Me.BtnLoadFile.Name = "BtnLoadFile"
        Me.BtnLoadFile.Size = New System.Drawing.Size(93, 51)
        Me.BtnLoadFile.TabIndex = 91
        Me.BtnLoadFile.Text = "Load REF. File (Excel/TxT)"
        Me.BtnLoadFile.UseVisualStyleBackColor = True
        '
        'CheckSelect
        '
        Me.CheckSelect.AutoSize = True
        Me.CheckSelect.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckSelect.Location = New System.Drawing.Point(11, 135)
        Me.CheckSelect.Name = "CheckSelect"
        Me.CheckSelect.Size = New System.Drawing.Size(68, 17)
        Me.CheckSelect.TabIndex = 81
        Me.CheckSelect.Text = "Select all"
        Me.CheckSelect.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 45)
        Me.Label2.TabIndex = 80
        Me.Label2.Text = "DXCC Countries valid for this award"
        '
        'CheckDxcc
        '
        Me.CheckDxcc.BackColor = System.Drawing.Color.White
        Me.CheckDxcc.ForeColor = System.Drawing.Color.Navy
        Me.CheckDxcc.FormattingEnabled = True
        Me.CheckDxcc.Location = New System.Drawing.Point(129, 87)
        Me.CheckDxcc.Name = "CheckDxcc"
        Me.CheckDxcc.Size = New System.Drawing.Size(315, 180)
        Me.CheckDxcc.TabIndex = 2
        '
        'BtnSaveMyaward
        '
        Me.BtnSaveMyaward.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSaveMyaward.Location = New System.Drawing.Point(8, 201)
        Me.BtnSaveMyaward.Name = "BtnSaveMyaward"
        Me.BtnSaveMyaward.Size = New System.Drawing.Size(93, 25)
        Me.BtnSaveMyaward.TabIndex = 3
        Me.BtnSaveMyaward.Text = "Ok"
        Me.BtnSaveMyaward.UseVisualStyleBackColor = True
        '
        'TextMyAWDdescr
        '
        Me.TextMyAWDdescr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextMyAWDdescr.Location = New System.Drawing.Point(129, 51)
        Me.TextMyAWDdescr.MaxLength = 100
        Me.TextMyAWDdescr.Name = "TextMyAWDdescr"
        Me.TextMyAWDdescr.Size = New System.Drawing.Size(315, 21)
        Me.TextMyAWDdescr.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "DESCRIPTION"
        '
        'TextMyAWDname
        '
        Me.TextMyAWDname.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextMyAWDname.Location = New System.Drawing.Point(129, 21)
        Me.TextMyAWDname.MaxLength = 25
        Me.TextMyAWDname.Name = "TextMyAWDname"
        Me.TextMyAWDname.Size = New System.Drawing.Size(197, 21)
        Me.TextMyAWDname.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 76
        Me.Label4.Text = "AWARD NAME"
        '
        'MenuModeCustom
        '
        Me.MenuModeCustom.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuModeCustom.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuDelSelection})
        Me.MenuModeCustom.Name = "MenuGridLog"
        Me.MenuModeCustom.Size = New System.Drawing.Size(222, 30)
        '
        'MenuDelSelection
        '
        Me.MenuDelSelection.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuDelSelection.Image = CType(resources.GetObject("MenuDelSelection.Image"), System.Drawing.Image)
        Me.MenuDelSelection.Name = "MenuDelSelection"
        Me.MenuDelSelection.Size = New System.Drawing.Size(221, 26)
        Me.MenuDelSelection.Text = "Elimina Modo Selezionato"
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(371, 358)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(73, 23)
        Me.Button2.TabIndex = 80
        Me.Button2.Text = "Ok"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'FormLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 424)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FormLog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TabControl1.ResumeLayout(False)
        Me.TabDati.ResumeLayout(False)
        Me.TabDati.PerformLayout()
        Me.box_attiva.ResumeLayout(False)
        Me.box_attiva.PerformLayout()
        Me.TabModeBands.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabAwd.ResumeLayout(False)
        Me.TabAwd.PerformLayout()
        Me.MenuModeCustom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabDati As TabPage
    Friend WithEvents LblTipoLog As Label
    Friend WithEvents CmbMycall As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TextLog As TextBox
    Friend WithEvents LblNomeLog As Label
    Friend WithEvents CmbTipoLog As ComboBox
    Friend WithEvents LblAttivazione As Label
    Friend WithEvents TextCommentExp As TextBox
    Friend WithEvents LblCommentExp As Label
    Friend WithEvents TabModeBands As TabPage
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents CheckedBands As CheckedListBox
    Friend WithEvents CheckHrdlog As CheckBox
    Friend WithEvents ChecKEnzoLog As CheckBox
    Friend WithEvents CheckClubLog As CheckBox
    Friend WithEvents CheckEqsl As CheckBox
    Friend WithEvents LblAward As Label
    Friend WithEvents CmbAwdType As ComboBox
    Friend WithEvents box_attiva As GroupBox
    Friend WithEvents opt_resident As RadioButton
    Friend WithEvents opt_portable As RadioButton
    Friend WithEvents CheckScore As CheckBox
    Friend WithEvents CmbAttivazione As ComboBox
    Friend WithEvents TabAwd As TabPage
    Friend WithEvents TextMyAWDdescr As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TextMyAWDname As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents BtnSaveMyaward As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents CheckDxcc As CheckedListBox
    Friend WithEvents CheckSelect As CheckBox
    Friend WithEvents BtnLoadFile As Button
    Friend WithEvents LblFileAward As Label
    Friend WithEvents CheckWWFF As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CheckedModeCustom As CheckedListBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CheckedMode As CheckedListBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents BtnAddMode As Button
    Friend WithEvents MenuModeCustom As ContextMenuStrip
    Friend WithEvents MenuDelSelection As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents BtnInfo As Button
    Friend WithEvents BtnSave As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
End Class
