' Declares the state behind FormCluster, a dockable window derived from DockContent in the
' WeifenLuo docking library: its designer-marked controls, the events it raises and the private
' fields the other parts of the partial class share. The controls are Friend WithEvents, so
' handler methods anywhere in the class can bind to them with Handles clauses, and code in the
' same assembly can reach them. The fields hold a raw Socket and a SerialPort, several Windows
' Forms timers that tick on the UI thread, and one System.Timers.Timer that does not. Each field
' holds its Visual Basic default (Nothing, False, 0) until other code assigns it.
Imports BBlogger
Imports System.Net.Sockets
Imports System.Threading
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.IO
Imports System.Net.Mail

Namespace Global.BBlogger
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCluster
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Main toolbar and its buttons. Because they are WithEvents, replacing one of these references
    ''' at run time moves any Handles bindings to the new object.
    ''' </summary>
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnDisconnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnSendSpot As System.Windows.Forms.ToolStripButton
    Friend WithEvents Lblimg As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TextNewOne As System.Windows.Forms.ToolStripTextBox
    ''' <summary>
    ''' One ToolTip component serves any number of controls; each control's text is set on this
    ''' instance, not on the control.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' A NotifyIcon shows an icon in the taskbar notification area while Visible is True, and it
    ''' keeps showing there until it is hidden or disposed.
    ''' </summary>
    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabCluster As System.Windows.Forms.TabControl
    Friend WithEvents TabMONITOR As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabSpotdx As System.Windows.Forms.TabPage
    Friend WithEvents TabMAIL As System.Windows.Forms.TabPage
    Friend WithEvents TabANN As System.Windows.Forms.TabPage
    Friend WithEvents TabFilter As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Windows Forms timer: Tick is raised on the UI thread, so its handler can touch controls
    ''' directly, but a long handler blocks the window.
    ''' </summary>
    Friend WithEvents TimerRadio As System.Windows.Forms.Timer
    Friend WithEvents TabWWV As System.Windows.Forms.TabPage
    Friend WithEvents SplitWWV As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolWWV As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolGREYLINE As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolLAST10WWV As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolLAST100WWV As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolProp As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Settings tab control. Its pages are TabPage3 to TabPage6 and TabSalvaConfig.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnEditNodeTelnet As System.Windows.Forms.Button
    Friend WithEvents LinkTelnet As System.Windows.Forms.LinkLabel
    Friend WithEvents BtnDeleteNodeTelnet As System.Windows.Forms.Button
    Friend WithEvents BtnAddNodeTelnet As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' Node list for the Socket side. It is paired with the add, edit and delete buttons above.
    ''' </summary>
    Friend WithEvents CmbListNodiTelnet As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The ComboBoxes on this page hold the serial and TNC settings. Their selected text is read as
    ''' a string, so any numeric setting needs parsing before use.
    ''' </summary>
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
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckedListBox filters. Checked state is read through CheckedItems or GetItemChecked, and a
    ''' check change raises ItemCheck before the new state is applied.
    ''' </summary>
    Friend WithEvents CheckBandFilter As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckWacFilter As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckModeFilter As System.Windows.Forms.CheckedListBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents CheckMarker As System.Windows.Forms.CheckBox
    Friend WithEvents BtnMarkercolor As System.Windows.Forms.Button
    Friend WithEvents CheckNotify As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSpeech As System.Windows.Forms.CheckBox
    Friend WithEvents CheckDx As System.Windows.Forms.CheckBox
    Friend WithEvents CheckSpotQso As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBeep As System.Windows.Forms.CheckBox
    Friend WithEvents TabSalvaConfig As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' OptRadio and OptTelnet share a container, so checking one clears the other.
    ''' </summary>
    Friend WithEvents OptRadio As System.Windows.Forms.RadioButton
    Friend WithEvents OptTelnet As System.Windows.Forms.RadioButton
    Friend WithEvents BtnBackColor As System.Windows.Forms.Button
    Friend WithEvents BtnForeColor As System.Windows.Forms.Button
    Friend WithEvents TabTALK As System.Windows.Forms.TabPage
    Friend WithEvents TabControLDIR As System.Windows.Forms.TabControl
    Friend WithEvents TabDirList As System.Windows.Forms.TabPage
    ''' <summary>
    ''' ListView for a list of messages. The MenuMessage context menu declared further down offers
    ''' read and delete actions for it.
    ''' </summary>
    Friend WithEvents ListDIR As System.Windows.Forms.ListView
    Friend WithEvents TabSenMsg As System.Windows.Forms.TabPage
    Friend WithEvents TabREADMSG As System.Windows.Forms.TabPage
    Friend WithEvents TextREADMSG As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnSendmsg As System.Windows.Forms.Button
    Friend WithEvents CheckMsgPrivate As System.Windows.Forms.CheckBox
    Friend WithEvents TextMsgSend As System.Windows.Forms.RichTextBox
    Friend WithEvents TextSubJectMsg As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextMsgFrom As System.Windows.Forms.TextBox
    Friend WithEvents TextmsgTo As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TabAnnounce As System.Windows.Forms.TabControl
    Friend WithEvents TabListAnn As System.Windows.Forms.TabPage
    Friend WithEvents TexANN As System.Windows.Forms.RichTextBox
    Friend WithEvents TabNewAnn As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents OptAnnToLocal As System.Windows.Forms.RadioButton
    Friend WithEvents OptAnnToAll As System.Windows.Forms.RadioButton
    Friend WithEvents BtnSendAnn As System.Windows.Forms.Button
    Friend WithEvents TextNewAnn As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' Search grid with a single text column, declared just below.
    ''' </summary>
    Friend WithEvents GridSeekcomment As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label17 As System.Windows.Forms.Label
    ''' <summary>
    ''' Second search grid. Its only column is the callsign field, whose name is lowercase and
    ''' stands as written.
    ''' </summary>
    Friend WithEvents GridSeekcalls As System.Windows.Forms.DataGridView
    Friend WithEvents callsign As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CheckComment As System.Windows.Forms.CheckBox
    Friend WithEvents CheckCallsign As System.Windows.Forms.CheckBox
    Friend WithEvents TabTalks As System.Windows.Forms.TabControl
    Friend WithEvents TabChat As System.Windows.Forms.TabPage
    Friend WithEvents SplitConTALK As System.Windows.Forms.SplitContainer
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextPLC As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextCallTalk As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextTalkmsg As System.Windows.Forms.TextBox
    Friend WithEvents ListTalkRcv As System.Windows.Forms.ListBox
    Friend WithEvents TabCallinfo As System.Windows.Forms.TabPage
    Friend WithEvents TextInfoCallSeek As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextCallSeek As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Second Windows Forms timer. Like TimerRadio it ticks on the UI thread.
    ''' </summary>
    Friend WithEvents TimerTalk As System.Windows.Forms.Timer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LblbearingShort As System.Windows.Forms.Label
    Friend WithEvents LblCountry As System.Windows.Forms.Label
    Friend WithEvents LblNote As System.Windows.Forms.Label
    Friend WithEvents LblFREQ As System.Windows.Forms.Label
    Friend WithEvents LblUTC As System.Windows.Forms.Label
    Friend WithEvents GroupStanding As System.Windows.Forms.GroupBox
    Friend WithEvents LblOther As System.Windows.Forms.Label
    Friend WithEvents LBLdIGI As System.Windows.Forms.Label
    Friend WithEvents LBLrTTY As System.Windows.Forms.Label
    Friend WithEvents LblCw As System.Windows.Forms.Label
    Friend WithEvents LblPhone As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolSat As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ToolStripComboBox wraps a real ComboBox, which is reachable through its ComboBox property
    ''' when members the wrapper lacks are needed.
    ''' </summary>
    Friend WithEvents CmbSat As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Lbltalknew As System.Windows.Forms.Label
    ''' <summary>
    ''' Context menu. It appears only on controls whose ContextMenuStrip property is set to it, or
    ''' where code shows it.
    ''' </summary>
    Friend WithEvents MenuMessage As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuReadMsg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuDeleteMsg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabShSpot As System.Windows.Forms.TabPage
    Friend WithEvents ToolLAST10WCY As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolLAST100WCY As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label20 As System.Windows.Forms.Label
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
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolANN As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolANN10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolANN100 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolANN500 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolANN1000 As System.Windows.Forms.ToolStripButton
    Friend WithEvents CheckLotwCol As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' TimerWatch, TimerClock, TimerPreamble and TimerEndSpots are all Windows Forms timers. None
    ''' of them runs until Enabled is set or Start is called.
    ''' </summary>
    Friend WithEvents TimerWatch As System.Windows.Forms.Timer
    Friend WithEvents CheckAutoConn As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Spot grid. Its columns are the Col* fields declared near the end of the class.
    ''' </summary>
    Friend WithEvents Gridspot As System.Windows.Forms.DataGridView
    Friend WithEvents TabBands As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents FlowBands As System.Windows.Forms.FlowLayoutPanel
    ''' <summary>
    ''' Second spot-style grid. It matches the lowercase col*2 column set declared at the end of the
    ''' class.
    ''' </summary>
    Friend WithEvents GridBands As System.Windows.Forms.DataGridView
    Friend WithEvents CheckLogger As System.Windows.Forms.CheckBox
    Friend WithEvents CheckScroll As System.Windows.Forms.CheckBox
    Friend WithEvents SplitContainer7 As System.Windows.Forms.SplitContainer
    Friend WithEvents LblTime As System.Windows.Forms.Label
    Friend WithEvents LabelSpot As System.Windows.Forms.Label
    Friend WithEvents TimerClock As System.Windows.Forms.Timer
    Friend WithEvents CheckCopyNote As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A plain ComboBox whose selected value is a string; preNum is a Short field, so a conversion
    ''' is needed between them.
    ''' </summary>
    Friend WithEvents PreNumVal As System.Windows.Forms.ComboBox
    Friend WithEvents PreambleEnable As System.Windows.Forms.CheckBox
    Friend WithEvents TimerPreamble As System.Windows.Forms.Timer
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckWaz As System.Windows.Forms.CheckBox
    Friend WithEvents CheckWpx As System.Windows.Forms.CheckBox
    Friend WithEvents TextClusterTX As System.Windows.Forms.RichTextBox
    Friend WithEvents TextWWV As System.Windows.Forms.RichTextBox
    Friend WithEvents TextClusterRX As System.Windows.Forms.RichTextBox
    Friend WithEvents FlowCmd As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents SplitContainer8 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Command grid with the Colid through ColDxspider columns.
    ''' </summary>
    Friend WithEvents DgCmd As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnUpdateCmd As System.Windows.Forms.Button
    Friend WithEvents Colid As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Coldxnet As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColArcluster As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDxspider As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextShSpot As System.Windows.Forms.RichTextBox
    Friend WithEvents FlowCmd2 As System.Windows.Forms.FlowLayoutPanel
    ''' <summary>
    ''' Windows Forms timer. Setting Interval to zero or less throws ArgumentOutOfRangeException, so
    ''' any value taken from user input needs a check first.
    ''' </summary>
    Friend WithEvents TimerEndSpots As System.Windows.Forms.Timer
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CmbAutoClear As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' First column set. Each DataGridViewColumn instance can belong to only one grid's Columns
    ''' collection at a time.
    ''' </summary>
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
    ''' <summary>
    ''' Second column set of the same shape. These are separate instances, so a grid that needs this
    ''' layout can hold its own columns without taking them from another grid.
    ''' </summary>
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

    ''' <summary>
    ''' Both events can be raised only through RaiseEvent inside this class. Listeners attach with
    ''' AddHandler or a WithEvents reference, and their handler signatures must match the named
    ''' delegate types.
    ''' </summary>
    Public Event ConnectionError As ConnectionErrorEventHandler
    Public Event ClusterChiuso As ClusterChiusoEventHandler

    ''' <summary>
    ''' Holds a raw System.Net.Sockets.Socket, not a TcpClient. Sends and receives go through Socket
    ''' methods directly, and Nothing means no socket has been created yet.
    ''' </summary>
    Private oTcpClient As Net.Sockets.Socket
    ''' <summary>
    ''' String field. It starts as Nothing rather than an empty string, so concatenation treats it
    ''' as empty but member calls on it fail until it is assigned.
    ''' </summary>
    Private nText As String

    ''' <summary>
    ''' WithEvents SerialPort. DataReceived, ErrorReceived and PinChanged are raised on a secondary
    ''' thread, so handlers must marshal through Invoke or BeginInvoke before touching any control.
    ''' </summary>
    Friend WithEvents RS232 As IO.Ports.SerialPort
    Private ComPort As String
    ''' <summary>
    ''' Int16 holds values only up to 32767, so any speed stored here has to fit that range.
    ''' </summary>
    Private ComSpeed As Int16
    ''' <summary>
    ''' Public and unsynchronized. Other classes can read or change it directly, and any thread that
    ''' writes it does so without a lock.
    ''' </summary>
    Public Connesso As Boolean
    ''' <summary>
    ''' System.Timers.Timer, unlike the Forms timers above. Elapsed runs on a thread-pool thread
    ''' unless SynchronizingObject is set, so a handler that touches controls must marshal to the UI
    ''' thread.
    ''' </summary>
    Private TimerAnnunci As System.Timers.Timer
    ''' <summary>
    ''' Non-generic ArrayList. Items are stored as Object and must be cast when read, and the list
    ''' is not synchronized across threads.
    ''' </summary>
    Private ListAnnunci As ArrayList
    Private MyTNC As modemtnc
    Private CurrentNodePacket As ClassBBlogger.Packet
    ''' <summary>
    ''' Color is a structure. Until it is assigned it equals Color.Empty, which is not a visible
    ''' colour.
    ''' </summary>
    Private Mcolor As System.Drawing.Color
    ''' <summary>
    ''' Non-generic Hashtable with Object keys and values. It allows one writer alongside many
    ''' readers, but concurrent writers need external locking.
    ''' </summary>
    Private bufferTx As Hashtable
    Private bufferCount As Integer
    ''' <summary>
    ''' The Boolean flags from here to vistaSHSPOT all start as False.
    ''' </summary>
    Private ntestRadio As Boolean
    Private vistaWWV As Boolean
    Private vistaANN As Boolean
    Private vistaDIR As Boolean
    Private vistaREADMSG As Boolean
    Private vistaSENDMSG As Boolean
    Private vistaCALLSEEK As Boolean
    Private vistaSHSPOT As Boolean
    ''' <summary>
    ''' The StreamReader keeps its file open until Close or Dispose is called on it.
    ''' </summary>
    Private streamToPrint As StreamReader
    ''' <summary>
    ''' Integer counter that starts at zero.
    ''' </summary>
    Private tempoTalk As Integer
    Private onGrig As Boolean
    ''' <summary>
    ''' DateTime is a structure, so before assignment it holds DateTime.MinValue, not Nothing.
    ''' </summary>
    Private ultimoOrario As DateTime
    Private varTextBand As String
    ''' <summary>
    ''' Short value fed from the PreNumVal combo. It starts at zero.
    ''' </summary>
    Private preNum As Short
    Private sFileP As String
    Private preDone As Boolean
    Private logPath As String
    ''' <summary>
    ''' OleDbConnection. Commands need it to be open, and it holds the underlying connection until
    ''' it is closed or disposed.
    ''' </summary>
    Private ObjConDBLog As OleDbConnection
    ''' <summary>
    ''' Third public event. The same RaiseEvent and matching-signature rules apply as for the two
    ''' events above.
    ''' </summary>
    Public Event gotweb As gotwebEventHandler
    ''' <summary>
    ''' Non-generic list. Entries come back as Object and need casting before use.
    ''' </summary>
    Private arrayCmd As ArrayList
    ''' <summary>
    ''' Short setting. It is paired with the CmbAutoClear combo and starts at zero.
    ''' </summary>
    Private numAutoClear As Short
End Class
End Namespace
