' Declares the controls and working state of a Windows Forms window for managing a custom award: a
' toolbar with an award selector and action buttons, a progress bar, and a tabbed area with a
' details list and filter lists for bands, classic and digital modes, continents and propagation,
' plus QSL-confirmation choices and a date range. The designer-managed part of the partial class
' holds the control fields, while the private fields keep the filter and award state between the
' form's actions. The constructor builds the controls, and Dispose releases them when the form
' closes.
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormGestioneMyAward
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events with Handles clauses, and Friend
    ''' makes them reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CmbAward As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnCalcola As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PBarAwd As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LblLotwEqsl As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents FlowAward As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Lblaward As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabSetting As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckeBand As System.Windows.Forms.CheckedListBox
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckedClassicMode As System.Windows.Forms.CheckedListBox
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckedDigiMode As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckedCont As System.Windows.Forms.CheckedListBox
    Friend WithEvents TabLista As System.Windows.Forms.TabPage
    Friend WithEvents TabDetails As System.Windows.Forms.TabPage
    Friend WithEvents ListDetails As System.Windows.Forms.ListView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents LblInformation As System.Windows.Forms.ToolStripLabel
    Friend WithEvents GroupProp As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportInAdif1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnResetCredit As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnSetAllCredits As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckPropExclude As System.Windows.Forms.CheckBox
    Friend WithEvents CheckProp As System.Windows.Forms.CheckedListBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DocExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents BtnDeletAwd As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents GroupQslOpt As GroupBox
    Friend WithEvents OptOnlyeQsl As RadioButton
    Friend WithEvents OpteQslAndQsl As RadioButton
    Friend WithEvents OptOnlyQsl As RadioButton
    Friend WithEvents GroupCalendar As GroupBox
    Friend WithEvents TimeMax As DateTimePicker
    Friend WithEvents TimeMin As DateTimePicker
    Friend WithEvents CheckDate As CheckBox
    Friend WithEvents LblMinDate As Label
    Friend WithEvents MaxDate As DateTimePicker
    Friend WithEvents MinDate As DateTimePicker
    Friend WithEvents LblMaxDate As Label
    Friend WithEvents Opt_Low_Qsl_EQsl As RadioButton
    Friend WithEvents OptOnlyLotw As RadioButton
    Friend WithEvents OptLotwAndQsl As RadioButton

    Dim gAW As UCgriglia

    ''' <summary>
    ''' Both lists are untyped ArrayLists, so their elements come back as Object and need casting
    ''' when read; they stay Nothing until assigned.
    ''' </summary>
    Dim fieldCfm As ArrayList
    Dim fieldNcfm As ArrayList
    ''' <summary>
    ''' These Boolean flags start as False until the form's code sets them.
    ''' </summary>
    Dim selBande As Boolean
    Dim selModeClass As Boolean
    Dim selModeDigi As Boolean

    Dim selProp As Boolean

    ''' <summary>
    ''' Both values hold the default Date until assigned, so any check on them must handle the unset
    ''' case.
    ''' </summary>
    Dim minDateQso, maxDateQso As Date
    ''' <summary>
    ''' Nothing until created, so reading it before it is filled raises a NullReferenceException.
    ''' </summary>
    Dim listOfDxccCode As ArrayList

    Dim myAward As ClassBBlogger.MY_AWARD

    ''' <summary>
    ''' InitializeComponent must run first, because any code touching the control fields before it
    ''' would find them still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base-class cleanup run even if disposing the components
        ' throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components are
            ' left alone; the Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing the same disposing flag lets the base Form release its own window handle and
            ' resources in the matching way.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
