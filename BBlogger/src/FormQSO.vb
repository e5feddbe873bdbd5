' Declares the controls and the private state of a Windows Forms window for entering or editing
' one contact record, with tabs for call details, IOTA, awards and personal awards, plus a WSJT-X
' panel and a rotator panel. The Imports make MimeKit, MailKit SMTP, OleDb and socket types
' available to every part of the partial class. The controls are fields so that handlers anywhere
' in the class can reach them. The Boolean flags, the record ID and the helper references below
' them are shared state for those handlers. Each flag starts False and each reference starts as
' Nothing until assigned.
Imports MimeKit
Imports MailKit

Imports MailKit.Net.Smtp
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports BBMaps1.FormBBmaps
Imports System.Security
Imports System.Text.Encoding
Imports System.Net.Sockets
Imports vb = Microsoft.VisualBasic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormQSO
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets other code in the same assembly reach each control. WithEvents lets handlers
    ''' bind with Handles clauses, and assigning a new control to the field moves those bindings to
    ''' it.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TabLog As System.Windows.Forms.TabControl
    Friend WithEvents TabCallInfo As System.Windows.Forms.TabPage
    Friend WithEvents GroupGenericLog As System.Windows.Forms.GroupBox
    Friend WithEvents TextManager As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Both report combos are ComboBox controls, so their Text can hold typed values that are not
    ''' in their item lists, and any reader must cope with that.
    ''' </summary>
    Friend WithEvents CmbRsts As System.Windows.Forms.ComboBox
    Friend WithEvents CmbRstr As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmbModo As System.Windows.Forms.ComboBox
    Friend WithEvents CmbBanda As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Date and time are picked in separate DateTimePicker controls; each still holds a full
    ''' DateTime, so code combining them must take the date part from one and the time part from the
    ''' other.
    ''' </summary>
    Friend WithEvents TimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents DatePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents TextCall As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TextComment As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextQth As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LblNomeOM As System.Windows.Forms.Label
    Friend WithEvents TextNameOM As System.Windows.Forms.TextBox
    Friend WithEvents TabIota As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxIota As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LblIslandIota As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BtnInfoIota As System.Windows.Forms.Button
    Friend WithEvents BtnclearIota As System.Windows.Forms.Button
    Friend WithEvents TabAward As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Grid for IOTA rows; it shows no data until a DataSource or rows are supplied.
    ''' </summary>
    Friend WithEvents DataGridIota As System.Windows.Forms.DataGridView
    Friend WithEvents TxtIota As System.Windows.Forms.TextBox
    Friend WithEvents BtnForceDxcc As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnStatusDxcc As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler may update labels and
    ''' pickers directly without Invoke.
    ''' </summary>
    Friend WithEvents TimerUtc As System.Windows.Forms.Timer
    Friend WithEvents BtnStoricoCall As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnDate As System.Windows.Forms.Button
    Friend WithEvents BtnManagerDB As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents BtnSwl As System.Windows.Forms.Button
    Friend WithEvents TextLOC As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A second time picker, separate from TimePicker, so two times can be held independently.
    ''' </summary>
    Friend WithEvents TimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents BtnManagerNet As System.Windows.Forms.Button
    Friend WithEvents BtnLocator As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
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
    ''' <summary>
    ''' Drop-down button on the tool strip whose items hold the QRZ and HamQTH lookup buttons
    ''' declared next.
    ''' </summary>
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
    ''' <summary>
    ''' Address and port are kept as plain text, so any numeric or network use needs parsing first,
    ''' and blank or non-numeric input has to be handled there.
    ''' </summary>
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

    ''' <summary>
    ''' User control instances for the two award tabs; they stay Nothing until created, so earlier
    ''' access would throw a NullReferenceException.
    ''' </summary>
    Private varAwards As UCvariAwards
    Private varMyAwards As UCvariMyAwards
    Private nDxcc As ClassDXCC.DXCC
    ''' <summary>
    ''' Declared WithEvents so the events of the ClassBBlogger object can be handled with Handles
    ''' clauses; assigning a new instance detaches handlers from the old one and attaches them to
    ''' the new one.
    ''' </summary>
    Dim WithEvents adifmessage As ClassBBlogger
    Dim editQso As ClassBBlogger.QSOLOG
    ''' <summary>
    ''' Public so code outside the form can set or read which record the window works on; being an
    ''' Integer it defaults to 0 when never set.
    ''' </summary>
    Public IDqso As Integer
    ''' <summary>
    ''' Class-level Dim fields are Private and start False.
    ''' </summary>
    Dim spotRCV As Boolean
    Dim catRCV As Boolean
    ''' <summary>
    ''' Child form references start as Nothing, so any use needs an assignment first, and a closed
    ''' form left in the field stays disposed.
    ''' </summary>
    Dim FStatusCALL As FormStoricoQso
    Dim FStatusDXCC As FormStatusDxcc
    Dim aw As ClassAward
    ''' <summary>
    ''' Const members are implicitly Shared and fixed at compile time, so the three message values
    ''' take no per-form storage and cannot change at run time.
    ''' </summary>
    Private Const WM_USER As Integer = 1924
    Private Const WM_GETFREQUENCY As Integer = 0
    Private Const WM_GETMODE As Integer = 2


    ''' <summary>
    ''' Listeners attach with AddHandler or Handles; the delegate type fixes the handler signature,
    ''' and RaiseEvent with no listener attached does nothing.
    ''' </summary>
    Public Event UpdateGridLog As UpdateGridLogEventHandler
    ''' <summary>
    ''' One Boolean per online log target, named by its suffix; each starts False.
    ''' </summary>
    Dim usaMsgHrdLog As Boolean
    Dim usaMsgAlravioLog As Boolean
    Dim usaMsgEnzoLog As Boolean
    Dim usaMsgClubLog As Boolean
    ' The ID of the QSO being sent to HRDLog, QRZLog or ClubLog, marked in the log by the result handler when taken.
    Dim idQsoInviato As Integer
    ''' <summary>
    ''' Start-time flags shared by the time handlers; both begin False until a handler sets them.
    ''' </summary>
    Dim timeOnBloccato As Boolean
    Dim timeManuale As Boolean
    ''' <summary>
    ''' Private flags for the WSJT-X path; they start False, so handlers reading them before any set
    ''' see the off state.
    ''' </summary>
    Private timeOnWsjt As Boolean
    Private freqOk As Boolean
    Private timerWsjtx As Boolean

End Class
