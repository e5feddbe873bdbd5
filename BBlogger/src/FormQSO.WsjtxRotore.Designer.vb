Imports BBlogger
Namespace Global.BBlogger
Partial Class FormQSO
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtItu As System.Windows.Forms.TextBox
    Friend WithEvents TxtCQ As System.Windows.Forms.TextBox
    Friend WithEvents PictFlag As System.Windows.Forms.PictureBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents LblPfx As System.Windows.Forms.Label
    Friend WithEvents LblCO As System.Windows.Forms.Label
    Friend WithEvents LblCountry As System.Windows.Forms.Label
    Friend WithEvents BtnSaveCredit As System.Windows.Forms.Button
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents CmbCreditDxcc As System.Windows.Forms.ComboBox
    Friend WithEvents LblTimeDx As System.Windows.Forms.Label
    Friend WithEvents LblbearingShort As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents CmbIslands As System.Windows.Forms.ComboBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents LblEqsl As System.Windows.Forms.Label
    Friend WithEvents LinkOnLine As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents BtnQrz As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnHamQth As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckSincroBKT As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents BtnPreferred As System.Windows.Forms.Button
    Friend WithEvents TabMyAward As System.Windows.Forms.TabPage
    Friend WithEvents CnfClubLog As System.Windows.Forms.CheckBox
    Friend WithEvents gpWsjtx As System.Windows.Forms.Panel
    Friend WithEvents chkWsjtx As System.Windows.Forms.CheckBox
    Friend WithEvents chkWsjtxAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetWsjt_i As System.Windows.Forms.Button
    Friend WithEvents chkClipboard As System.Windows.Forms.CheckBox
    Friend WithEvents chkApriQrz As System.Windows.Forms.CheckBox
    Friend WithEvents gpRotore As System.Windows.Forms.Panel
    Friend WithEvents lblRotore As System.Windows.Forms.Label
    Friend WithEvents btnElevation As System.Windows.Forms.Button
    Friend WithEvents btnLP As System.Windows.Forms.Button
    Friend WithEvents btnSP As System.Windows.Forms.Button
    Friend WithEvents txtRtrUDP As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txtRtrIP As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents rtrTxtLP As System.Windows.Forms.TextBox
    Friend WithEvents rtrTxtSP As System.Windows.Forms.TextBox
    Friend WithEvents rtrTxtElevation As System.Windows.Forms.TextBox
    Friend WithEvents btnVediQsl As System.Windows.Forms.Button
    Friend WithEvents btnSendQSLPerEmail As System.Windows.Forms.Button
    Friend WithEvents btnUDP3 As System.Windows.Forms.Button
    Friend WithEvents btnUDP2 As System.Windows.Forms.Button
    Friend WithEvents btnUDP1 As System.Windows.Forms.Button
    Friend WithEvents lblUDPInvia As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TxtMyLocator As System.Windows.Forms.TextBox
    Friend WithEvents lblOperatore As System.Windows.Forms.Label
    Friend WithEvents TxtOperatore As System.Windows.Forms.TextBox

End Class
End Namespace
