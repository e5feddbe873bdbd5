Imports BBlogger
Namespace Global.BBlogger
Partial Class FormQSO
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents TabLog As TabControl
    Friend WithEvents TabCallInfo As TabPage
    Friend WithEvents GroupGenericLog As GroupBox
    Friend WithEvents TextManager As TextBox
    Friend WithEvents CmbRsts As ComboBox
    Friend WithEvents CmbRstr As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents CmbModo As ComboBox
    Friend WithEvents CmbBanda As ComboBox
    Friend WithEvents TimePicker As DateTimePicker
    Friend WithEvents DatePicker As DateTimePicker
    Friend WithEvents TextCall As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TextComment As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents TextQth As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents LblNomeOM As Label
    Friend WithEvents TextNameOM As TextBox
    Friend WithEvents TabIota As TabPage
    Friend WithEvents GroupBoxIota As GroupBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label20 As Label
    Friend WithEvents LblIslandIota As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents BtnInfoIota As Button
    Friend WithEvents BtnclearIota As Button
    Friend WithEvents TabAward As TabPage
    Friend WithEvents DataGridIota As DataGridView
    Friend WithEvents TxtIota As TextBox
    Friend WithEvents BtnForceDxcc As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents BtnStatusDxcc As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents TimerUtc As Timer
    Friend WithEvents BtnStoricoCall As ToolStripButton
    Friend WithEvents BtnDate As Button
    Friend WithEvents BtnManagerDB As Button
    Friend WithEvents BtnSave As Button
    Friend WithEvents Label16 As Label
    Friend WithEvents BtnSwl As Button
    Friend WithEvents TextLOC As TextBox
    Friend WithEvents TimePicker2 As DateTimePicker
    Friend WithEvents Label21 As Label
    Friend WithEvents BtnManagerNet As Button
    Friend WithEvents BtnLocator As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents SplitContainer2 As SplitContainer
End Class
End Namespace
