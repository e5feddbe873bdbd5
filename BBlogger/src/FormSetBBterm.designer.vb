<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetBBterm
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
        Me.BtnSet = New System.Windows.Forms.Button()
        Me.CmbSBin = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboPort = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BtnOut = New System.Windows.Forms.Button()
        Me.CmbSBout = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TrackVolume = New System.Windows.Forms.TrackBar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckPort = New System.Windows.Forms.CheckBox()
        Me.AutoCqDelay = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BtnFontRx = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OptRptNumberUtc = New System.Windows.Forms.RadioButton()
        Me.OptRptNumber = New System.Windows.Forms.RadioButton()
        Me.OptOnlyRpt = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.OptPTTdtr = New System.Windows.Forms.RadioButton()
        Me.OptPTTrts = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.TrackVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.AutoCqDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnSet
        '
        Me.BtnSet.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSet.Location = New System.Drawing.Point(448, 226)
        Me.BtnSet.Name = "BtnSet"
        Me.BtnSet.Size = New System.Drawing.Size(56, 23)
        Me.BtnSet.TabIndex = 0
        Me.BtnSet.Text = "Ok"
        Me.BtnSet.UseVisualStyleBackColor = True
        '
        'CmbSBin
        '
        Me.CmbSBin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSBin.FormattingEnabled = True
        Me.CmbSBin.Location = New System.Drawing.Point(82, 21)
        Me.CmbSBin.Name = "CmbSBin"
        Me.CmbSBin.Size = New System.Drawing.Size(191, 21)
        Me.CmbSBin.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Audio In >"
        '
        'ComboPort
        '
        Me.ComboPort.FormattingEnabled = True
        Me.ComboPort.Location = New System.Drawing.Point(110, 28)
        Me.ComboPort.Name = "ComboPort"
        Me.ComboPort.Size = New System.Drawing.Size(90, 21)
        Me.ComboPort.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.BtnOut)
        Me.GroupBox1.Controls.Add(Me.CmbSBout)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TrackVolume)
        Me.GroupBox1.Controls.Add(Me.CmbSBin)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(285, 213)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "SoundBlaster"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(62, 186)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Min"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(62, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Max"
        '
        'BtnOut
        '
        Me.BtnOut.Location = New System.Drawing.Point(184, 173)
        Me.BtnOut.Name = "BtnOut"
        Me.BtnOut.Size = New System.Drawing.Size(89, 26)
        Me.BtnOut.TabIndex = 20
        Me.BtnOut.Text = "Mixer Audio"
        Me.BtnOut.UseVisualStyleBackColor = True
        '
        'CmbSBout
        '
        Me.CmbSBout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSBout.FormattingEnabled = True
        Me.CmbSBout.Location = New System.Drawing.Point(82, 48)
        Me.CmbSBout.Name = "CmbSBout"
        Me.CmbSBout.Size = New System.Drawing.Size(191, 21)
        Me.CmbSBout.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Audio Out >"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(143, 110)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "<< Digital Output"
        '
        'TrackVolume
        '
        Me.TrackVolume.Location = New System.Drawing.Point(91, 80)
        Me.TrackVolume.Name = "TrackVolume"
        Me.TrackVolume.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackVolume.Size = New System.Drawing.Size(45, 127)
        Me.TrackVolume.TabIndex = 9
        Me.TrackVolume.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckPort)
        Me.GroupBox2.Controls.Add(Me.ComboPort)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(293, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(211, 64)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "PTT ComPorts"
        '
        'CheckPort
        '
        Me.CheckPort.AutoSize = True
        Me.CheckPort.Location = New System.Drawing.Point(6, 30)
        Me.CheckPort.Name = "CheckPort"
        Me.CheckPort.Size = New System.Drawing.Size(95, 17)
        Me.CheckPort.TabIndex = 5
        Me.CheckPort.Text = "Tx COM Port"
        Me.ToolTip1.SetToolTip(Me.CheckPort, "Serial Port Locked")
        Me.CheckPort.UseVisualStyleBackColor = True
        '
        'AutoCqDelay
        '
        Me.AutoCqDelay.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AutoCqDelay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoCqDelay.Location = New System.Drawing.Point(170, 226)
        Me.AutoCqDelay.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.AutoCqDelay.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.AutoCqDelay.Name = "AutoCqDelay"
        Me.AutoCqDelay.Size = New System.Drawing.Size(48, 21)
        Me.AutoCqDelay.TabIndex = 9
        Me.AutoCqDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AutoCqDelay.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 231)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(131, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "AutoCq Delay (Sec.) >"
        '
        'BtnFontRx
        '
        Me.BtnFontRx.Location = New System.Drawing.Point(293, 226)
        Me.BtnFontRx.Name = "BtnFontRx"
        Me.BtnFontRx.Size = New System.Drawing.Size(114, 23)
        Me.BtnFontRx.TabIndex = 11
        Me.BtnFontRx.Text = "Font RxWindow"
        Me.BtnFontRx.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.OptRptNumberUtc)
        Me.GroupBox3.Controls.Add(Me.OptRptNumber)
        Me.GroupBox3.Controls.Add(Me.OptOnlyRpt)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(293, 72)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(211, 87)
        Me.GroupBox3.TabIndex = 12
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "My RSQs"
        '
        'OptRptNumberUtc
        '
        Me.OptRptNumberUtc.AutoSize = True
        Me.OptRptNumberUtc.Location = New System.Drawing.Point(9, 63)
        Me.OptRptNumberUtc.Name = "OptRptNumberUtc"
        Me.OptRptNumberUtc.Size = New System.Drawing.Size(119, 17)
        Me.OptRptNumberUtc.TabIndex = 2
        Me.OptRptNumberUtc.Text = "599 + 001 + UTC"
        Me.OptRptNumberUtc.UseVisualStyleBackColor = True
        '
        'OptRptNumber
        '
        Me.OptRptNumber.AutoSize = True
        Me.OptRptNumber.Location = New System.Drawing.Point(9, 40)
        Me.OptRptNumber.Name = "OptRptNumber"
        Me.OptRptNumber.Size = New System.Drawing.Size(82, 17)
        Me.OptRptNumber.TabIndex = 1
        Me.OptRptNumber.Text = "599 + 001"
        Me.OptRptNumber.UseVisualStyleBackColor = True
        '
        'OptOnlyRpt
        '
        Me.OptOnlyRpt.AutoSize = True
        Me.OptOnlyRpt.Checked = True
        Me.OptOnlyRpt.Location = New System.Drawing.Point(9, 17)
        Me.OptOnlyRpt.Name = "OptOnlyRpt"
        Me.OptOnlyRpt.Size = New System.Drawing.Size(67, 17)
        Me.OptOnlyRpt.TabIndex = 0
        Me.OptOnlyRpt.TabStop = True
        Me.OptOnlyRpt.Text = "599 + ?"
        Me.OptOnlyRpt.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.OptPTTdtr)
        Me.GroupBox4.Controls.Add(Me.OptPTTrts)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(293, 165)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(211, 50)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = False
        '
        'OptPTTdtr
        '
        Me.OptPTTdtr.AutoSize = True
        Me.OptPTTdtr.Location = New System.Drawing.Point(110, 17)
        Me.OptPTTdtr.Name = "OptPTTdtr"
        Me.OptPTTdtr.Size = New System.Drawing.Size(90, 17)
        Me.OptPTTdtr.TabIndex = 1
        Me.OptPTTdtr.Text = "PTT On DTR"
        Me.OptPTTdtr.UseVisualStyleBackColor = True
        '
        'OptPTTrts
        '
        Me.OptPTTrts.AutoSize = True
        Me.OptPTTrts.Checked = True
        Me.OptPTTrts.Location = New System.Drawing.Point(9, 17)
        Me.OptPTTrts.Name = "OptPTTrts"
        Me.OptPTTrts.Size = New System.Drawing.Size(89, 17)
        Me.OptPTTrts.TabIndex = 0
        Me.OptPTTrts.TabStop = True
        Me.OptPTTrts.Text = "PTT On RTS"
        Me.OptPTTrts.UseVisualStyleBackColor = True
        '
        'FormSetBBterm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(512, 260)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.BtnFontRx)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.AutoCqDelay)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnSet)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FormSetBBterm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BBTerminal Setting"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.TrackVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.AutoCqDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSet As System.Windows.Forms.Button
    Friend WithEvents CmbSBin As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboPort As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TrackVolume As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AutoCqDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents BtnFontRx As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents OptRptNumberUtc As System.Windows.Forms.RadioButton
    Friend WithEvents OptRptNumber As System.Windows.Forms.RadioButton
    Friend WithEvents OptOnlyRpt As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents OptPTTdtr As System.Windows.Forms.RadioButton
    Friend WithEvents OptPTTrts As System.Windows.Forms.RadioButton
    Friend WithEvents CmbSBout As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnOut As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckPort As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
