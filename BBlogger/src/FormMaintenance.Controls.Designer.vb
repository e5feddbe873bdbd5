Imports BBlogger
Namespace Global.BBlogger
Partial Class FormMaintenance
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextRac As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents OptNoCallbook As System.Windows.Forms.RadioButton
    Friend WithEvents TextLogvrr As System.Windows.Forms.TextBox
    Friend WithEvents BtnPathRac As System.Windows.Forms.Button
    Friend WithEvents BtnPathLogvrr As System.Windows.Forms.Button
    Friend WithEvents BtnPathRadamato As System.Windows.Forms.Button
    Friend WithEvents TextRadamato As System.Windows.Forms.TextBox
    Friend WithEvents CheckRADAMATO As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDBF As System.Windows.Forms.CheckBox
    Friend WithEvents CheckRAC As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ListResult As System.Windows.Forms.ListBox
    Friend WithEvents LblAw As System.Windows.Forms.Label
    Friend WithEvents ComboAw As System.Windows.Forms.ComboBox
    Friend WithEvents BtnCheckAw As System.Windows.Forms.Button
    Friend WithEvents BtnCheckLog As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents LblWait As System.Windows.Forms.Label
    Friend WithEvents CheckDatedxcc As System.Windows.Forms.CheckBox
    Friend WithEvents Maxdatedxcc As System.Windows.Forms.DateTimePicker
    Friend WithEvents Lblmindatedxcc As System.Windows.Forms.Label
    Friend WithEvents Lblmaxdatedxcc As System.Windows.Forms.Label
    Friend WithEvents Mindatedxcc As System.Windows.Forms.DateTimePicker
    Friend WithEvents BtnCheckQrb As System.Windows.Forms.Button
    Friend WithEvents BtnCheckFreq As System.Windows.Forms.Button
    Friend WithEvents PwrDigi As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnPower As System.Windows.Forms.Button
    Friend WithEvents PwrPhone As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents PwrCw As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PwrRtty As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtnManagers As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CmbDefQslS As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckNoqslCBM As System.Windows.Forms.CheckBox
    Friend WithEvents Btnfont As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents OptOpenOffice As System.Windows.Forms.RadioButton
    Friend WithEvents OptOffice As System.Windows.Forms.RadioButton
    Friend WithEvents Pblog As System.Windows.Forms.ProgressBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CmbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents OptEditQsoDblClic As System.Windows.Forms.RadioButton
    Friend WithEvents OptEditQsoF4 As System.Windows.Forms.RadioButton
    Friend WithEvents BtnCheckSwl As System.Windows.Forms.Button
    Friend WithEvents GroupDate As GroupBox
End Class
End Namespace
