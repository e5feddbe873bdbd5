Imports BBlogger
Namespace Global.BBlogger
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLogger
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent


    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnNewQso As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnSearchLog As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Qslsend As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SetYToQslS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetDToQslS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Qslrx As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SetYToQslR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator47 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetDToQslR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator46 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetIToQslR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnRac As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnManager As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnColonne As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents MenuRiordinoColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuAutosizeColonne As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAutoCol As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator50 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuManualCol As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator49 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuGridFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator51 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuGridLog2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuQthSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuDelSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuGridLog As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuModificaQSO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuEliminaQSO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLog As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetIToQslS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuModQso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnSpeddSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents LogDiplayedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExactToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PartialToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu100rec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu1000rec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu5000rec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu10000rec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Menu20000rec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStatusDXCC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStatusCall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridLog As System.Windows.Forms.DataGridView
    Friend WithEvents MenuCheckDXCC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuExportAdif As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TimerLog As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuHeaderStyle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetOToQslS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
