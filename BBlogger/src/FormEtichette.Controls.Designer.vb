Imports BBlogger
Namespace Global.BBlogger
Partial Class FormEtichette
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TimerBuffer As System.Windows.Forms.Timer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Ndx As System.Windows.Forms.NumericUpDown
    Friend WithEvents Ninf As System.Windows.Forms.NumericUpDown
    Friend WithEvents Nsup As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblBordoDx As System.Windows.Forms.Label
    Friend WithEvents LblBordoSx As System.Windows.Forms.Label
    Friend WithEvents LblBordoInf As System.Windows.Forms.Label
    Friend WithEvents LblBordoSup As System.Windows.Forms.Label
    Friend WithEvents LblSpaceV As System.Windows.Forms.Label
    Friend WithEvents LblSpaceH As System.Windows.Forms.Label
    Friend WithEvents LblRighe As System.Windows.Forms.Label
    Friend WithEvents LblColonne As System.Windows.Forms.Label
    Friend WithEvents Nsx As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents NEtwidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents NEtHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblEtwidth As System.Windows.Forms.Label
    Friend WithEvents LblEtHeight As System.Windows.Forms.Label
    Friend WithEvents Btnprint As System.Windows.Forms.Button
    Friend WithEvents CheckBordo As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EscludiInvioQsl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckMulticall As System.Windows.Forms.CheckBox
    Friend WithEvents BtnOpenTemplate As System.Windows.Forms.Button
    Friend WithEvents BtnSaveTemplate As System.Windows.Forms.Button
    Friend WithEvents CheckComment As System.Windows.Forms.CheckBox
    Friend WithEvents BtnPrinter As System.Windows.Forms.Button
    Friend WithEvents TimerCounter As System.Windows.Forms.Timer
    Friend WithEvents CheckEconomy As System.Windows.Forms.CheckBox
    Friend WithEvents NumRows As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumCols As System.Windows.Forms.NumericUpDown
    Friend WithEvents NspaceV As System.Windows.Forms.NumericUpDown
    Friend WithEvents NspaceH As System.Windows.Forms.NumericUpDown
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents PanelLabel As System.Windows.Forms.Panel
    Friend WithEvents Btnreset As System.Windows.Forms.Button
    Friend WithEvents LblY As System.Windows.Forms.Label
    Friend WithEvents LblX As System.Windows.Forms.Label
    Friend WithEvents Xvalue As System.Windows.Forms.NumericUpDown
    Friend WithEvents Yvalue As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblObject As System.Windows.Forms.Label
    Friend WithEvents CheckParentesi As System.Windows.Forms.CheckBox
    Friend WithEvents BtnFontUp As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnFontDown As System.Windows.Forms.Button
    Friend WithEvents BtnLessInterLine As System.Windows.Forms.Button
    Friend WithEvents BtnMoreInterLine As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnBackGround As System.Windows.Forms.Button
    Friend WithEvents GridQsl As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CmbFilterDxcc As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator

End Class
End Namespace
