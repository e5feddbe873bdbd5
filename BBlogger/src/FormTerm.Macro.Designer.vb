Partial Class FormTerm
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Friend WithEvents mnuPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSetNotch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelAllNotches As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTxCarrier As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuCall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuComment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuQth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator52 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerCq As System.Windows.Forms.Timer
    Friend WithEvents WatchAutoCq As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Menulocator As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents XMMVLvl As AxMMVARILib.AxXMMVLvl
    Friend WithEvents MMVARI As AxMMVARILib.AxMMVARI
    Friend WithEvents SplitBBT As System.Windows.Forms.SplitContainer
    Friend WithEvents TxWindow As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents Macro1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Macro18 As System.Windows.Forms.ToolStripButton
End Class
