' Designer-side part of a Windows Forms form. On disposal it releases the designer's component
' container, then the base form. It declares the event-wired controls (radio buttons, check boxes,
' a checked list box, a toolbar button and a label) and the private state fields, and its
' constructor runs InitializeComponent.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base Dispose still runs if disposing the components throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach handlers to these controls, and Friend exposes them
    ''' within the assembly.
    ''' </summary>
    Friend WithEvents LblMaxDate As System.Windows.Forms.Label
    Friend WithEvents BtnSetAllCredits As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckPropExclude As CheckBox
    Friend WithEvents OptOnlyLotw As System.Windows.Forms.RadioButton
    Friend WithEvents OptLotwAndQsl As System.Windows.Forms.RadioButton
    Friend WithEvents OptOnlyQsl As System.Windows.Forms.RadioButton
    Friend WithEvents CheckFlags As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDeleted As System.Windows.Forms.CheckBox
    Friend WithEvents OptOnlyeQsl As System.Windows.Forms.RadioButton
    Friend WithEvents OpteQslAndQsl As System.Windows.Forms.RadioButton
    Friend WithEvents Opt_Low_Qsl_EQsl As System.Windows.Forms.RadioButton
    Friend WithEvents CheckProp As CheckedListBox
    Friend WithEvents CheckAllBands As CheckBox
    Friend WithEvents CheckAllModes As CheckBox
    Friend WithEvents CheckAllDigi As CheckBox

    ''' <summary>
    ''' These fields start as Nothing, False or zero until other code assigns them.
    ''' </summary>
    Private MyAward As ClassAward.tipoAward
    Private gAW As UCgriglia
    Private Mappa As Object
    Private fieldCfm As ArrayList, fieldNcfm As ArrayList, squaresCfm As ArrayList, squaresNcfm As ArrayList
    ''' <summary>
    ''' Public Byte, so any value assigned must fall in 0–255.
    ''' </summary>
    Public SHOWAWARD As Byte
    Private UCstatus As UCapplied
    Private selBande As Boolean
    Private selModeClass As Boolean
    Private selModeDigi As Boolean
    Private selProp As Boolean
    Private AW As ClassAward
    ''' <summary>
    ''' Dates default to Date.MinValue until assigned.
    ''' </summary>
    Private minDateQso As Date
    Private maxDateQso As Date

    ''' <summary>
    ''' Other constructor setup belongs after InitializeComponent, so the control fields are already
    ''' populated.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
