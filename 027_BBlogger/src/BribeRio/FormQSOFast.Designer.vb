Imports BBlogger
Namespace Global.BribeRio
Partial Class FormQSOFast
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnDate As System.Windows.Forms.Button
    Friend WithEvents DatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents TimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextCall As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TxtMyLocator As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextLOC As System.Windows.Forms.TextBox
    Friend WithEvents TextComment As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextQth As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LblNomeOM As System.Windows.Forms.Label
    Friend WithEvents TextNameOM As System.Windows.Forms.TextBox
    Friend WithEvents CmbRsts As System.Windows.Forms.ComboBox
    Friend WithEvents CmbRstr As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmbModo As System.Windows.Forms.ComboBox
    Friend WithEvents CmbBanda As System.Windows.Forms.ComboBox
    Friend WithEvents CheckSincroBKT As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCat As System.Windows.Forms.Button
    Friend WithEvents chkClipboard As System.Windows.Forms.CheckBox
    Friend WithEvents gpWsjtx As System.Windows.Forms.Panel
    Friend WithEvents chkWsjtx As System.Windows.Forms.CheckBox
    Friend WithEvents chkWsjtxAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInternet As System.Windows.Forms.CheckBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents lblDaVerificare As System.Windows.Forms.Label
    Friend WithEvents lblNonSalvato As System.Windows.Forms.Label
    Friend WithEvents grdView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TextFreq As System.Windows.Forms.TextBox
    Friend WithEvents LblFreq As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents TimerUtc As System.Windows.Forms.Timer
    Friend WithEvents btnUDP3 As System.Windows.Forms.Button
    Friend WithEvents btnUDP2 As System.Windows.Forms.Button
    Friend WithEvents btnUDP1 As System.Windows.Forms.Button
    Friend WithEvents lblUDPInvia As System.Windows.Forms.Label
    Friend WithEvents POWER As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents CmbSatmode As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents CmbSat As System.Windows.Forms.ComboBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents CmbProp As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
End Class
End Namespace
