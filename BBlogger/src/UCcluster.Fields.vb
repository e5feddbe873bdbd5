' Declares every field of UCcluster, a WinForms user control that holds a link to a remote node,
' either as a raw Socket or as a SerialPort, and shows what arrives in rich text panes, data grids
' and list views spread across nested tabs. Each control is declared WithEvents, so any UCcluster
' method can bind to it with a Handles clause. The Forms timers tick on the UI thread, but RS232
' events and TimerAnnunci callbacks can arrive on other threads, so code reached from them has to
' marshal back before touching controls. The private fields after the controls carry connection,
' view, printing and logging state from one handler call to the next for the life of the control
' instance.
Imports BBlogger
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Timers
Imports BBlogger.ClassBBlogger
Imports System.Drawing.Printing
Imports MimeKit

Namespace Global.BBlogger
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UCcluster
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, a Handles clause follows the variable, not the object, so if code assigns a
    ''' new instance to one of these fields, its handlers detach from the old object and attach to
    ''' the new one.
    ''' </summary>
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnDisconnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnSendSpot As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Lblimg As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TextNewOne As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents MenuReadMsg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ContextMenuStrip appears only when it is assigned to a control's ContextMenuStrip property
    ''' or shown explicitly by code.
    ''' </summary>
    Friend WithEvents MenuMessage As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuDeleteMsg As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These are System.Windows.Forms timers, as is TimerEndSpots below. Tick runs through the
    ''' message loop on the UI thread, so handlers may touch controls directly, but a slow handler
    ''' freezes the whole control. No Tick fires until Enabled is True or Start is called.
    ''' </summary>
    Friend WithEvents TimerPreamble As System.Windows.Forms.Timer
    Friend WithEvents TimerWatch As System.Windows.Forms.Timer
    Friend WithEvents TimerTalk As System.Windows.Forms.Timer
    Friend WithEvents TimerClock As System.Windows.Forms.Timer
    Friend WithEvents TimerRadio As System.Windows.Forms.Timer
    ''' <summary>
    ''' A single ToolTip component can serve any number of controls, each registered through
    ''' SetToolTip with its own text.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' A NotifyIcon shows in the system tray only while Visible is True. It should be hidden or
    ''' disposed when the control goes away, or the icon can stay in the tray until the mouse passes
    ''' over it.
    ''' </summary>
    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents TimerEndSpots As System.Windows.Forms.Timer
    ''' <summary>
    ''' A SplitContainer throws if SplitterDistance is set outside the range its panel minimum sizes
    ''' allow, so code that restores splitter positions has to keep them within that range.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabCluster As System.Windows.Forms.TabControl
    Friend WithEvents TabMONITOR As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Text appended to a RichTextBox stays in memory until code clears or trims it, so on a
    ''' long-running connection these panes keep growing.
    ''' </summary>
    Friend WithEvents TextClusterRX As System.Windows.Forms.RichTextBox
    Friend WithEvents FlowCmd As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TextClusterTX As System.Windows.Forms.RichTextBox
    Friend WithEvents TabSpotdx As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Gridspot declares eleven text columns, and GridBands below declares the same eleven in the
    ''' same order with a "2" suffix. If rows for both grids are built the same way, a column change
    ''' to one grid needs the same change in the other.
    ''' </summary>
    Friend WithEvents Gridspot As System.Windows.Forms.DataGridView
    Friend WithEvents ColFrq As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCall As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColUTC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDxde As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColCountry As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBshort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColBlong As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColnewOne As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Collotw As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colband As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabBands As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents FlowBands As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents GridBands As System.Windows.Forms.DataGridView
    Friend WithEvents colfrq2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colcall2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colnote2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colutc2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coldxde2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colcountry2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colbshort2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colblong2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colnewone2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents collotw2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colband2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabShSpot As System.Windows.Forms.TabPage
    ''' <summary>
    ''' TextShSpot with FlowCmd2 repeats the pairing of TextClusterRX with FlowCmd: a RichTextBox
    ''' next to a FlowLayoutPanel.
    ''' </summary>
    Friend WithEvents TextShSpot As System.Windows.Forms.RichTextBox
    Friend WithEvents FlowCmd2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TabWWV As System.Windows.Forms.TabPage
    Friend WithEvents SplitWWV As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolWWV As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolGREYLINE As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolProp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolLAST10WWV As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolLAST100WWV As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolLAST10WCY As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolLAST100WCY As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolSat As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ToolStripComboBox wraps a ComboBox. Its entries are reached through Items and
    ''' SelectedItem, or through its ComboBox property.
    ''' </summary>
    Friend WithEvents CmbSat As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents TabMAIL As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolDIR As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolDIR100 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolDIR500 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolDIRBULL As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolDIRNEW As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolDIROWN As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolPrintVmsg As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControLDIR As System.Windows.Forms.TabControl
    Friend WithEvents TabDirList As System.Windows.Forms.TabPage
    ''' <summary>
    ''' ListDIR rows are ListViewItem objects. Each subitem maps to a column by position, and
    ''' subitems beyond the last column are not displayed.
    ''' </summary>
    Friend WithEvents ListDIR As System.Windows.Forms.ListView
    Friend WithEvents TabREADMSG As System.Windows.Forms.TabPage
    Friend WithEvents TextREADMSG As System.Windows.Forms.RichTextBox
    Friend WithEvents TabSenMsg As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnSendmsg As System.Windows.Forms.Button
    Friend WithEvents CheckMsgPrivate As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A RichTextBox Text value separates lines with a bare line feed rather than CR LF, so text
    ''' taken from TextMsgSend keeps that form unless code converts it.
    ''' </summary>
    Friend WithEvents TextMsgSend As System.Windows.Forms.RichTextBox
    Friend WithEvents TextSubJectMsg As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextMsgFrom As System.Windows.Forms.TextBox
    Friend WithEvents TextmsgTo As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TabTALK As System.Windows.Forms.TabPage
    Friend WithEvents TabTalks As System.Windows.Forms.TabControl
    Friend WithEvents TabChat As System.Windows.Forms.TabPage
    Friend WithEvents SplitConTALK As System.Windows.Forms.SplitContainer
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextPLC As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextCallTalk As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextTalkmsg As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A ListBox stores Object items and displays each one through its ToString result.
    ''' </summary>
    Friend WithEvents ListTalkRcv As System.Windows.Forms.ListBox
    Friend WithEvents TabCallinfo As System.Windows.Forms.TabPage
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextInfoCallSeek As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextCallSeek As System.Windows.Forms.TextBox
    Friend WithEvents TabANN As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolANN As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolANN10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolANN100 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolANN500 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolANN1000 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabAnnounce As System.Windows.Forms.TabControl
    Friend WithEvents TabListAnn As System.Windows.Forms.TabPage
    Friend WithEvents TexANN As System.Windows.Forms.RichTextBox
    Friend WithEvents TabNewAnn As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents OptAnnToLocal As System.Windows.Forms.RadioButton
    Friend WithEvents OptAnnToAll As System.Windows.Forms.RadioButton
    Friend WithEvents BtnSendAnn As System.Windows.Forms.Button
    Friend WithEvents TextNewAnn As System.Windows.Forms.TextBox
    Friend WithEvents TabFilter As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabSalvaConfig As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer8 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' DgCmd declares five text columns. Values read from its cells come back as Object and can be
    ''' Nothing for an empty cell, so they need a check before conversion.
    ''' </summary>
    Friend WithEvents DgCmd As System.Windows.Forms.DataGridView
    Friend WithEvents Colid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Coldxnet As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColArcluster As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDxspider As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BtnUpdateCmd As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' WinForms makes radio buttons mutually exclusive only among siblings in the same container.
    ''' OptRadio and OptTelnet stay exclusive only while they share a parent, and the same holds for
    ''' OptAnnToLocal and OptAnnToAll.
    ''' </summary>
    Friend WithEvents OptRadio As System.Windows.Forms.RadioButton
    Friend WithEvents OptTelnet As System.Windows.Forms.RadioButton
    Friend WithEvents BtnForeColor As System.Windows.Forms.Button
    Friend WithEvents BtnBackColor As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnEditNodeTelnet As System.Windows.Forms.Button
    ''' <summary>
    ''' A LinkLabel opens nothing by itself; it only raises LinkClicked for a handler to act on.
    ''' </summary>
    Friend WithEvents LinkTelnet As System.Windows.Forms.LinkLabel
    Friend WithEvents BtnDeleteNodeTelnet As System.Windows.Forms.Button
    Friend WithEvents BtnAddNodeTelnet As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CmbListNodiTelnet As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CmbHandshake As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TxtMonitor As System.Windows.Forms.RichTextBox
    Friend WithEvents BtnSetRadio As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtListCmd As System.Windows.Forms.RichTextBox
    Friend WithEvents BtnEditNodeRadio As System.Windows.Forms.Button
    Friend WithEvents CmbTnc As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BtnDeleteNodeRadio As System.Windows.Forms.Button
    Friend WithEvents BtnAddNodeRadio As System.Windows.Forms.Button
    Friend WithEvents CmbListNodiRadio As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmbComSpeed As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmbComPort As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GridSeekcomment As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GridSeekcalls As System.Windows.Forms.DataGridView
    Friend WithEvents callsign As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' In a CheckedListBox, ItemCheck fires before the check state changes, so CheckedItems inside
    ''' that handler still shows the old state. The handler has to use the event's NewValue instead.
    ''' </summary>
    Friend WithEvents CheckBandFilter As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckWacFilter As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckModeFilter As System.Windows.Forms.CheckedListBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CmbAutoClear As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' CheckedChanged fires on any change to Checked, including assignments made by code. Loading
    ''' saved settings into these boxes therefore runs their handlers as if the user had clicked
    ''' them.
    ''' </summary>
    Friend WithEvents CheckWaz As System.Windows.Forms.CheckBox
    Friend WithEvents CheckWpx As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckAutoConn As System.Windows.Forms.CheckBox
    Friend WithEvents PreNumVal As System.Windows.Forms.ComboBox
    Friend WithEvents PreambleEnable As System.Windows.Forms.CheckBox
    Friend WithEvents CheckCopyNote As System.Windows.Forms.CheckBox
    Friend WithEvents CheckScroll As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLogger As System.Windows.Forms.CheckBox
    Friend WithEvents CheckLotwCol As System.Windows.Forms.CheckBox
    Friend WithEvents CheckComment As System.Windows.Forms.CheckBox
    Friend WithEvents CheckCallsign As System.Windows.Forms.CheckBox
    Friend WithEvents CheckMarker As System.Windows.Forms.CheckBox
    Friend WithEvents BtnMarkercolor As System.Windows.Forms.Button
    Friend WithEvents CheckNotify As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSpeech As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDx As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSpotQso As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBeep As System.Windows.Forms.CheckBox
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SplitContainer7 As System.Windows.Forms.SplitContainer
    Friend WithEvents LblTime As System.Windows.Forms.Label
    Friend WithEvents LabelSpot As System.Windows.Forms.Label
    Friend WithEvents LblbearingShort As System.Windows.Forms.Label
    Friend WithEvents LblCountry As System.Windows.Forms.Label
    Friend WithEvents LblNote As System.Windows.Forms.Label
    Friend WithEvents LblFREQ As System.Windows.Forms.Label
    Friend WithEvents LblUTC As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Lbltalknew As System.Windows.Forms.Label
    Friend WithEvents GroupStanding As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Ten labels of one kind are declared in two runs: LblOther through LblPhone here, and LblAM
    ''' through LblFT8 further down. Code that updates them as a set has to include both runs.
    ''' </summary>
    Friend WithEvents LblOther As System.Windows.Forms.Label
    Friend WithEvents LBLdIGI As System.Windows.Forms.Label
    Friend WithEvents LBLrTTY As System.Windows.Forms.Label
    Friend WithEvents LblCw As System.Windows.Forms.Label
    Friend WithEvents LblPhone As System.Windows.Forms.Label
    Friend WithEvents TabControlWWV As System.Windows.Forms.TabControl
    Friend WithEvents TabPageWWW As System.Windows.Forms.TabPage
    Friend WithEvents TabPageWeb As System.Windows.Forms.TabPage
    Friend WithEvents TextWWV As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' A WebBrowser loads pages asynchronously. The page content is ready only once
    ''' DocumentCompleted has fired, not right after Navigate returns.
    ''' </summary>
    Friend WithEvents WebProp As System.Windows.Forms.WebBrowser
    ''' <summary>
    ''' GridLogSpot declares four text columns, separate from the eleven-column spot grids.
    ''' </summary>
    Friend WithEvents GridLogSpot As System.Windows.Forms.DataGridView
    Friend WithEvents colfreq As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coldate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coldxcc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colprefix As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LblAM As System.Windows.Forms.Label
    Friend WithEvents LblFM As System.Windows.Forms.Label
    Friend WithEvents LblJT As System.Windows.Forms.Label
    Friend WithEvents LblFT4 As System.Windows.Forms.Label
    Friend WithEvents LblFT8 As System.Windows.Forms.Label

#Region "Global Variables"

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached to either of these events, so whether
    ''' anything reacts depends entirely on the code that holds the control.
    ''' </summary>
    Public Event ConnectionError As ConnectionErrorEventHandler
    Public Event ClusterChiuso As ClusterChiusoEventHandler

    ''' <summary>
    ''' The field is a raw Socket despite its name, so sending and receiving go through Socket
    ''' calls. It stays Nothing until code creates one, so readers must check for Nothing before
    ''' use.
    ''' </summary>
    Private oTcpClient As Socket
    ''' <summary>
    ''' String fields start as Nothing. VB's = operator and Len treat Nothing like an empty string,
    ''' but calling a member such as Trim on it throws NullReferenceException.
    ''' </summary>
    Private nText As String
    ''' <summary>
    ''' SerialPort raises DataReceived on a secondary thread, so its handler must use Invoke or
    ''' BeginInvoke before touching controls. The port must be opened before use and closed to
    ''' release it for other programs.
    ''' </summary>
    Friend WithEvents RS232 As System.IO.Ports.SerialPort
    Private ComPort As String
    ''' <summary>
    ''' Short holds values only up to 32767, so converting a larger number into ComSpeed throws
    ''' OverflowException.
    ''' </summary>
    Private ComSpeed As Short
    ''' <summary>
    ''' Connesso is Public, so host code can read and write it directly. Nothing in the declaration
    ''' ties it to the Socket or SerialPort state; it matches them only as far as the code that
    ''' assigns it keeps it in step.
    ''' </summary>
    Public Connesso As Boolean
    ''' <summary>
    ''' TimerAnnunci is a System.Timers.Timer without WithEvents, so its Elapsed handler must be
    ''' attached with AddHandler. Elapsed runs on a thread-pool thread unless SynchronizingObject is
    ''' set, and it keeps firing at each Interval while AutoReset is True.
    ''' </summary>
    Private TimerAnnunci As System.Timers.Timer
    ''' <summary>
    ''' ArrayList items come back as Object, so each read needs a cast such as CStr or DirectCast,
    ''' and a wrong cast fails only at run time. The same holds for arrayCmd below.
    ''' </summary>
    Private ListAnnunci As ArrayList
    Private MyTNC As modemtnc
    Private CurrentNodePacket As ClassBBlogger.Packet
    ''' <summary>
    ''' Color is a structure, so Mcolor holds Color.Empty until it is assigned. Color.Empty is not
    ''' equal to Color.Black or to any named color.
    ''' </summary>
    Private Mcolor As Color
    ''' <summary>
    ''' Hashtable lookups go by key, and enumeration does not follow insertion order. Add throws on
    ''' a duplicate key, while assignment through the indexer overwrites the existing entry.
    ''' </summary>
    Private bufferTx As Hashtable 'buffertx
    ''' <summary>
    ''' bufferCount is an Integer that starts at 0 and changes only where code assigns it.
    ''' </summary>
    Private bufferCount As Integer
    Private ntestRadio As Boolean 'forza test su radio
    ''' <summary>
    ''' These seven flags are independent Booleans, all False at construction. Nothing in their
    ''' declaration makes them exclusive, so code that wants one view active at a time must clear
    ''' the others itself.
    ''' </summary>
    Private vistaWWV As Boolean
    Private vistaANN As Boolean
    Private vistaDIR As Boolean
    Private vistaREADMSG As Boolean
    Private vistaSENDMSG As Boolean
    Private vistaCALLSEEK As Boolean
    Private vistaSHSPOT As Boolean
    ''' <summary>
    ''' Because the reader is a field rather than a local, it stays open between method calls,
    ''' holding its file open until code closes or disposes it.
    ''' </summary>
    Private streamToPrint As StreamReader
    ''' <summary>
    ''' tempoTalk starts at 0, and onGrig below starts at False.
    ''' </summary>
    Private tempoTalk As Integer
    Private onGrig As Boolean
    ''' <summary>
    ''' Until it is assigned, ultimoOrario holds Date.MinValue, the earliest value the type allows,
    ''' so any elapsed-time comparison made before the first assignment sees a very large gap.
    ''' </summary>
    Private ultimoOrario As Date
    ''' <summary>
    ''' varTextBand starts as Nothing, like every other String field here.
    ''' </summary>
    Private varTextBand As String
    ''' <summary>
    ''' preNum starts at 0, sFileP at Nothing and preDone at False. Each keeps its value across
    ''' handler calls because it is per-instance state.
    ''' </summary>
    Private preNum As Short
    Private sFileP As String
    Private preDone As Boolean

    'LOGGER
    Private logPath As String
    ''' <summary>
    ''' One OleDbConnection is shared by every logging call. Commands run on it while it is closed
    ''' throw InvalidOperationException, and it must be closed or disposed to release the database
    ''' file.
    ''' </summary>
    Private ObjConDBLog As System.Data.OleDb.OleDbConnection

    Private arrayCmd As ArrayList 'arrayvalue of command
    ''' <summary>
    ''' numAutoClear is a Short that starts at 0, so any value loaded into it must fit between
    ''' -32768 and 32767.
    ''' </summary>
    Private numAutoClear As Short

#End Region

End Class
End Namespace
