Imports BBlogger.ClassBBlogger
Imports AxMMVARILib
Imports WeifenLuo.WinFormsUI.Docking
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormTerm
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Dim isMacro As Boolean 'serve a dire al form principale se la connessione parte da macro, deve saltare al compilamento del  form secondario.
    Dim fqOffset As Integer
    Dim AutoCqText As String    'memorizza il tipo di cq, globale o specifico da chiamare manualmente , ma anche da controllare chi ci chiama

    'serve ad identificare l'handle del form term ogni volta che parte una connessione come client.
    'viene letto dalla lista dV form e passato al programma client insieme ai comandi.
    Dim g_dwHandle As Integer

    'dove posizionare la trasmissione del carrier da formSelectRadio.
    Dim g_dwXmitSelPos As Long, g_wPopupFreq As Long

    Dim rsqType As RSQ 'type of received quality to display
    Dim rxbuffer As String
    ''' <summary>
    ''' This list has no New here, so it is Nothing until assigned; adding to it or enumerating it
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Private ListaCanali As List(Of FormSubChannel)

    ''' <summary>
    ''' This holds Nothing until a form is assigned, so any use of it must check for Nothing first.
    ''' </summary>
    Dim FStatusDXCC As FormStatusDxcc
    ''' <summary>
    ''' This holds Nothing until assigned, the same as FStatusDXCC.
    ''' </summary>
    Dim FStatusCALL As FormStoricoQso
    Dim UserBBTerm As OM

    ''' <summary>
    ''' This Boolean starts as False until code sets it.
    ''' </summary>
    Dim MacroGroup1 As Boolean
    Dim varQSO As ClassBBlogger.QSOLOG
    ''' <summary>
    ''' This Boolean starts as False until code sets it.
    ''' </summary>
    Dim varSaveQso As Boolean

    Dim myMacro As ClassMacro

    ''' <summary>
    ''' Listeners attach with AddHandler or Handles; raising the event with no listeners attached
    ''' does nothing.
    ''' </summary>
    Public Event BBtermClosed As BBtermClosedEventHandler

    Private deviceIDout As String
    Private deviceIDin As String
    Private TipoAFC As Boolean
    ''' <summary>
    ''' The initializer equals the default value, because an uninitialized Short field already
    ''' starts at zero.
    ''' </summary>
    Private ComAlwaysOpen As Short = 0

    ''' <summary>
    ''' InitializeComponent must run before any code touches a control field; until then every
    ''' WithEvents control here is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class release its window handle and docking state even
        ' if disposing the component container throws, so a failing component cannot leave the
        ' form half disposed.
        Try
            ' Owned components are released only on an explicit Dispose call, never from the
            ' finalizer path; components stays Nothing when the designer has placed nothing that
            ' needs a container, so the check avoids a NullReferenceException.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base class is disposed last, after the components that may still refer to it.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FiltroFFT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenSubChannelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The twenty sub-channel items are separate WithEvents fields, so their shared handlers must
    ''' list each item by name.
    ''' </summary>
    Friend WithEvents SubCH1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SubCH13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubCH20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Hz400 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Hz800 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents XMMVView As AxMMVARILib.AxXMMVView
    Friend WithEvents Rxwindow As System.Windows.Forms.RichTextBox
    Friend WithEvents LblInfo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblAutocq As System.Windows.Forms.Label
    Friend WithEvents LblSN As System.Windows.Forms.Label
    Friend WithEvents LblSalvaQso As System.Windows.Forms.Label
    Friend WithEvents OffsetFq As System.Windows.Forms.NumericUpDown
    Friend WithEvents BtnWT As System.Windows.Forms.Button
    Friend WithEvents BtnFFT As System.Windows.Forms.Button
    Friend WithEvents BtnATC As System.Windows.Forms.Button
    Friend WithEvents LblEqsl As System.Windows.Forms.Label
    Friend WithEvents CheckAutoQso As System.Windows.Forms.CheckBox
    Friend WithEvents ScoreBox As System.Windows.Forms.GroupBox
    Friend WithEvents LblPoints As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents LblCallWkd As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
End Class
