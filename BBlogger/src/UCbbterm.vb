' Declares the designer-generated fields of a user control: the child controls it hosts and the
' private fields that hold its state. The controls include a Windows Forms timer, split
' containers, receive and transmit rich text boxes, four labels, three buttons, a numeric offset
' selector, a toolstrip with twenty buttons, and three controls from the AxMMVARILib interop
' library. Because the controls are declared WithEvents, methods of the class can handle their
' events through Handles clauses. The file defines no methods; it declares only fields and one
' public event.
Imports AxMMVARILib
Imports BBlogger.ClassBBlogger
Imports System.Net.Sockets
Imports System.ComponentModel
Imports BlackBox
Imports System.Threading
Imports System.Runtime.Remoting.Messaging

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class UCbbterm
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch these controls
    ''' directly without marshalling.
    ''' </summary>
    Friend WithEvents WatchAutoCq As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents XMMVView As AxMMVARILib.AxXMMVView
    Friend WithEvents XMMVLvl As AxMMVARILib.AxXMMVLvl
    Friend WithEvents MMVARI As AxMMVARILib.AxMMVARI
    Friend WithEvents SplitBBT As System.Windows.Forms.SplitContainer
    Friend WithEvents Rxwindow As System.Windows.Forms.RichTextBox
    Friend WithEvents LblInfo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnATC As System.Windows.Forms.Button
    Friend WithEvents BtnFFT As System.Windows.Forms.Button
    Friend WithEvents BtnWT As System.Windows.Forms.Button
    Friend WithEvents LblAutocq As Label
    Friend WithEvents LblSN As Label
    Friend WithEvents LblSalvaQso As Label
    Friend WithEvents OffsetFq As NumericUpDown
    Friend WithEvents TxWindow As RichTextBox
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents Macro1 As ToolStripButton
    Friend WithEvents Macro2 As ToolStripButton
    Friend WithEvents Macro3 As ToolStripButton
    Friend WithEvents Macro4 As ToolStripButton
    Friend WithEvents Macro5 As ToolStripButton
    Friend WithEvents Macro6 As ToolStripButton
    Friend WithEvents Macro7 As ToolStripButton
    Friend WithEvents Macro8 As ToolStripButton
    Friend WithEvents Macro9 As ToolStripButton
    Friend WithEvents Macro10 As ToolStripButton
    Friend WithEvents Macro11 As ToolStripButton
    Friend WithEvents Macro12 As ToolStripButton
    Friend WithEvents Macro13 As ToolStripButton
    Friend WithEvents Macro14 As ToolStripButton
    Friend WithEvents Macro15 As ToolStripButton
    Friend WithEvents Macro16 As ToolStripButton
    Friend WithEvents Macro17 As ToolStripButton
    Friend WithEvents Macro18 As ToolStripButton
    Friend WithEvents Macro19 As ToolStripButton
    Friend WithEvents Macro20 As ToolStripButton

    ''' <summary>
    ''' Subscribers must supply a handler that matches the BBtermClosedEventHandler delegate.
    ''' </summary>
    Public Event BBtermClosed As BBtermClosedEventHandler

    ''' <summary>
    ''' Value-type fields start at their defaults (False or 0), and reference fields such as the
    ''' strings and lists start as Nothing, so code that reads them before they are assigned must
    ''' allow for that.
    ''' </summary>
    Private isMacro As Boolean
    Private fqOffset As Integer

    Private AutoCqText As String
    Private g_dwHandle As Integer
    ''' <summary>
    ''' These are Long, which is 64-bit in Visual Basic, unlike the 32-bit Integer handle above.
    ''' </summary>
    Private g_dwXmitSelPos As Long
    Private g_wPopupFreq As Long

    Private rsqType As ClassBBlogger.RSQ
    Private rxbuffer As String
    Private FStatusDXCC As FormStatusDxcc
    Private FStatusCALL As FormStoricoQso

    Private UserBBTerm As ClassBBlogger.OM
    Private MacroGroup1 As Boolean
    Private varQSO As ClassBBlogger.QSOLOG
    Private varSaveQso As Boolean

    Private myMacro As ClassMacro
    Private deviceIDout As String
    Private deviceIDin As String

    ''' <summary>
    ''' Dim at class level declares Private fields, so these three are as private as the ones above.
    ''' </summary>
    Dim ListaCanali As List(Of FormSubChannel)
    Dim TipoAFC As Boolean

    Dim ComAlwaysOpen As Short

End Class
