' Defines a dockable window, derived from the WeifenLuo docking library's DockContent, that groups
' the controls, timers and serial-port state used for the cluster view. Settings are read through
' CaricaImpostazioni when the load handler runs. The auto-clear combo box keeps numAutoClear in
' step with whatever the user picks. Other code can listen to the public ClusterChiuso and gotweb
' events, while ConnectionError can only be raised and handled inside the class.
#Region " Importazioni "

Imports System
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports AxMMVARILib
Imports BBlogger.BBdxGlobal 'per opzioni globali del dxspider
Imports ICSharpCode.SharpZipLib
Imports BBlogger.FormGrid

#End Region

Partial Public Class FormCluster
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent
    Private components As System.ComponentModel.IContainer
    Private nText As String
    Private ComPort As String
    ''' <summary>
    ''' Stored as Int16, so any speed assigned here must fit within -32768 to 32767.
    ''' </summary>
    Private ComSpeed As Int16
    Private MyTNC As modemtnc
    Private ntestRadio As Boolean
    Private streamToPrint As System.IO.StreamReader
    Private tempoTalk As Integer
    Private onGrig As Boolean
    ''' <summary>
    ''' Written only by the CmbAutoClear handler, which converts the combo box text to a Short.
    ''' </summary>
    Private numAutoClear As Short

    ''' <summary>
    ''' WithEvents lets methods attach to these controls through Handles clauses, and assigning a
    ''' new instance moves those handlers onto it automatically.
    ''' </summary>
    Friend WithEvents TabBands As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer6 As System.Windows.Forms.SplitContainer
    Friend WithEvents FlowBands As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents GridBands As System.Windows.Forms.DataGridView
    Friend WithEvents CheckLogger As System.Windows.Forms.CheckBox
    Friend WithEvents CheckScroll As System.Windows.Forms.CheckBox
    Friend WithEvents SplitContainer7 As System.Windows.Forms.SplitContainer
    Friend WithEvents LblTime As System.Windows.Forms.Label
    Friend WithEvents LabelSpot As System.Windows.Forms.Label
    Friend WithEvents TimerClock As System.Windows.Forms.Timer
    Friend WithEvents CheckCopyNote As System.Windows.Forms.CheckBox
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
    Friend WithEvents TimerEndSpots As System.Windows.Forms.Timer
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CmbAutoClear As System.Windows.Forms.ComboBox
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
    ''' A second set of grid columns with the same roles as the set above, told apart by the 2
    ''' suffix.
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
    ''' Because the event is Private, only code inside this class can raise it or subscribe to it.
    ''' </summary>
    Private Event ConnectionError As ConnectionErrorEventHandler
    ''' <summary>
    ''' Public, so owners of the form can subscribe to it.
    ''' </summary>
    Public Event ClusterChiuso As ClusterChiusoEventHandler 'evento del cluster pubblico
    ''' <summary>
    ''' Declared WithEvents so that serial-port events such as incoming data can be handled by
    ''' methods with Handles RS232 clauses.
    ''' </summary>
    Private WithEvents RS232 As System.IO.Ports.SerialPort

    '-----------------------------------------------
    ' RICEZIONE DATI DALLA PORTA SERIALE TELNET
    '-----------------------------------------------

    Public Event gotweb As gotwebEventHandler 'Indica che è stato ricevuto un messaggio con tag <web>


#Region "Form"

    ''' <summary>
    ''' Val reads only the leading numeric part of the text, so "5 min" gives 5 and "abc" or an
    ''' empty box gives 0. CShort then rounds to the nearest even integer, so 2.5 becomes 2, and it
    ''' throws OverflowException for values above 32767 such as "40000".
    ''' </summary>
    Private Sub CmbAutoClear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAutoClear.SelectedIndexChanged

        numAutoClear = CShort(Val(CmbAutoClear.Text))

    End Sub

    ''' <summary>
    ''' Delegates all of its work to CaricaImpostazioni. Its signature matches EventHandler, so it
    ''' can be attached to the form's Load event.
    ''' </summary>
    Private Sub FormCluster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CaricaImpostazioni()
    End Sub

#End Region

End Class
