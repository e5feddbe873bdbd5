Imports BBlogger
Namespace Global.BBlogger
Partial Class FormFile
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnImportAdif As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents CheckDate As System.Windows.Forms.CheckBox
    Friend WithEvents MaxDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblMinDate As System.Windows.Forms.Label
    Friend WithEvents LblMaxDate As System.Windows.Forms.Label
    Friend WithEvents MinDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents BtnExportAdif As System.Windows.Forms.Button
    Friend WithEvents CheckAward As System.Windows.Forms.CheckBox
    Friend WithEvents CmbField As System.Windows.Forms.ComboBox
    Friend WithEvents OptAuto As System.Windows.Forms.RadioButton
    Friend WithEvents OptManual As System.Windows.Forms.RadioButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CmbFileImport As System.Windows.Forms.ComboBox
    Friend WithEvents CmbEsport As System.Windows.Forms.ComboBox
    Friend WithEvents LblFile1 As System.Windows.Forms.Label
    Friend WithEvents LblFile2 As System.Windows.Forms.Label
    Friend WithEvents TextPathImport As System.Windows.Forms.TextBox
    Friend WithEvents ListImport As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnPathFileImport As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnPathFileExport As System.Windows.Forms.Button
    Friend WithEvents TextPathExport As System.Windows.Forms.TextBox
    Friend WithEvents TextEqslComment As System.Windows.Forms.TextBox
    Friend WithEvents LblEqsl As System.Windows.Forms.Label
    Friend WithEvents TabDownload As System.Windows.Forms.TabPage
    Friend WithEvents BtndownloadEQSL As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TimerNet As System.Windows.Forms.Timer
    Friend WithEvents LblLogName As System.Windows.Forms.Label
    Friend WithEvents CmbLogName As System.Windows.Forms.ComboBox
    Friend WithEvents GroupEQSL As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents DgNotImported As System.Windows.Forms.DataGridView
    Friend WithEvents CheckQsls As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TextPwQrz As System.Windows.Forms.TextBox
    Friend WithEvents TextUsrQrz As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnSaveQrz As System.Windows.Forms.Button
    Friend WithEvents TimeMax As System.Windows.Forms.DateTimePicker
    Friend WithEvents TimeMin As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmbFilterExport As System.Windows.Forms.ComboBox
    Friend WithEvents CheckComment As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents GroupLotwDL As GroupBox
    Friend WithEvents PBarDownLotw As ProgressBar
    Friend WithEvents BtndownloadLotw As Button
    Friend WithEvents TextPwEqsl As TextBox
    Friend WithEvents TextUserEqsl As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents GroupLotwUL As GroupBox
End Class
End Namespace
