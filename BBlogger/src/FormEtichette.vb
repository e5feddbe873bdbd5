' Declares the child controls and private working state of a Windows Forms window, together with
' its construction and disposal. The constructor hands all control creation to
' InitializeComponent, so the Friend WithEvents fields stay Nothing until that call returns, and
' any code that touches them must run afterwards. The private Dim fields carry selection, list,
' table and printer state between event handlers, and each starts at its type's default value.
' Dispose releases the designer's component container before letting the base Form free its own
' resources.
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormEtichette
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets other code in the same assembly reach each control. WithEvents lets methods in
    ''' this class subscribe to the control's events through Handles clauses, and assigning a
    ''' different object to the field moves those subscriptions to the new object.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Both timers are Windows Forms timers, so their Tick handlers run on the UI thread and can
    ''' touch controls directly without marshaling calls across threads.
    ''' </summary>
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
    Friend WithEvents BtnLoadBuffer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LblQsoSelected As System.Windows.Forms.ToolStripLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnSelAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LblLog As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CheckLog As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents OptASC As System.Windows.Forms.RadioButton
    Friend WithEvents OptDESC As System.Windows.Forms.RadioButton
    Friend WithEvents GroupSheet As System.Windows.Forms.GroupBox
    Friend WithEvents LblWsheet As System.Windows.Forms.Label
    Friend WithEvents LblHsheet As System.Windows.Forms.Label
    Friend WithEvents SheetWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents SheetHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents CheckGrid As System.Windows.Forms.CheckBox
    Friend WithEvents BtnQslRcv As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Dim at class level makes these fields Private. Reference fields such as this one start as
    ''' Nothing and must be assigned before any member is called on them.
    ''' </summary>
    Dim mDoc As ClassLabelcustom
    ''' <summary>
    ''' Holds a PrinterSettings from System.Drawing.Printing, the namespace the Imports line brings
    ''' in. It stays Nothing until some code assigns it.
    ''' </summary>
    Dim stampante As PrinterSettings

    Dim QsoSelected As Integer
    ''' <summary>
    ''' ArrayList stores its elements as Object, so every read needs a cast back to the stored type.
    ''' A wrong cast fails only at run time, not at compile time.
    ''' </summary>
    Dim qsoList As ArrayList
    ''' <summary>
    ''' Declared WithEvents so handlers in this class can attach to events raised by the
    ''' UClabelCustom instance through Handles clauses. Assigning a new instance to the field
    ''' rebinds those handlers to it.
    ''' </summary>
    Dim WithEvents labelTemplate As UClabelCustom

    ''' <summary>
    ''' Integer and Double fields start at zero until code sets them.
    ''' </summary>
    Dim etichettePerFoglio As Integer
    Dim LabelCreate As Integer
    Dim deltaY As Double
    Dim q As Short
    Dim listOfTag As ArrayList
    Dim allSelectd As Boolean
    ''' <summary>
    ''' BufferTable starts as Nothing. A DataTable has to be created and given columns before rows
    ''' can be added to it.
    ''' </summary>
    Dim BufferTable As DataTable

    ''' <summary>
    ''' Starts False, because Boolean fields default to False until they are set.
    ''' </summary>
    Dim FilterQslrRcv As Boolean
    'costruttore
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components throws, so the
        ' base Form still releases its window handle and other resources.
        Try
            ' disposing is False when the call comes from the finalizer, where other managed
            ' objects may already have been finalized, so the container is disposed only on an
            ' explicit Dispose. The Nothing check covers a form whose designer never created a
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Called last so the base Form tears itself down only after this class has released
            ' its own components.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
