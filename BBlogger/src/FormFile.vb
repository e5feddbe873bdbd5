' Declares the designer half of a Windows Forms window built on tab pages: the private state
' fields that the form's logic shares, and one WithEvents field for each control it shows. The
' constructor must call InitializeComponent before anything touches those controls, because that
' call creates them and lays them out; until then every control field is Nothing. Dispose first
' releases the designer's component container and then the base form, and it releases the base
' form even if the container fails.
Imports System.Net

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    '      Finestra di importazione ed esportazione dei file
    Private FileToDownload As String 'nome del file da scaricare dalla rete
    ''' <summary>
    ''' An Integer field starts at zero on each new form instance, so a countdown stored here has to
    ''' be loaded with its starting value before anything decrements or tests it.
    ''' </summary>
    Private countTime As Integer         'conto inverso al time out
    Private nVista As ClassBBlogger.VISTALOG 'path assoluto dei valori di configurazione
    Private OpzioneEsport As ClassBBlogger.EsportAdif

    ''' <summary>
    ''' InitializeComponent has to come first. Any code added after it can rely on every WithEvents
    ''' control existing, while code placed before it would find them all Nothing and throw on first
    ''' use.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even when disposing the container throws, so
        ' the base form's window handle and resources are still released.
        Try
            ' The container is disposed only on an explicit Dispose call, when disposing is True.
            ' On the finalizer path, managed objects may already be collected. The Nothing check
            ' covers a form whose designer code never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' This counter defaults to 0 for every new instance of the form.
    ''' </summary>
    Private RigaNotImported As Integer
    Private FileLotwUpload As String        'file da caricare in adif su Lotw

    ''' <summary>
    ''' An ArrayList stores its elements as Object, so each item read back must be converted to its
    ''' real type. The field stays Nothing until a list is assigned, and calling Add before that
    ''' throws.
    ''' </summary>
    Private ListOfIDqso As ArrayList

    ''' <summary>
    ''' All three flags are declared on one line and each starts as False, so any True state has to
    ''' be set explicitly.
    ''' </summary>
    Private lotw, eqsl, wwff As Boolean
    Private LogToReload As Boolean
    ''' <summary>
    ''' These String fields start as Nothing. The VB = operator treats Nothing as equal to "", but
    ''' calling a member such as Length before assignment throws.
    ''' </summary>
    Private LinkToWWF As String

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach through Handles clauses. Assigning a new control to one of
    ''' these fields detaches the handlers from the old control and attaches them to the new one, so
    ''' replacements should go through the field itself.
    ''' </summary>
    Friend WithEvents BtnImportAdif As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents CheckDate As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Setting Value on a DateTimePicker outside the picker's own MinDate and MaxDate properties
    ''' throws ArgumentOutOfRangeException. The form fields named MinDate and MaxDate are picker
    ''' controls, not those limits.
    ''' </summary>
    Friend WithEvents MaxDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblMinDate As System.Windows.Forms.Label
    Friend WithEvents LblMaxDate As System.Windows.Forms.Label
    Friend WithEvents MinDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents BtnExportAdif As System.Windows.Forms.Button
    Friend WithEvents CheckAward As System.Windows.Forms.CheckBox
    Friend WithEvents CmbField As System.Windows.Forms.ComboBox
    Friend WithEvents OptAuto As System.Windows.Forms.RadioButton
    Friend WithEvents OptManual As System.Windows.Forms.RadioButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CmbFileImport As System.Windows.Forms.ComboBox
    Friend WithEvents CmbEsport As System.Windows.Forms.ComboBox
    Friend WithEvents LblFile1 As System.Windows.Forms.Label
    Friend WithEvents LblFile2 As System.Windows.Forms.Label
    Friend WithEvents TextPathImport As System.Windows.Forms.TextBox
    Friend WithEvents ListImport As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnPathFileImport As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnPathFileExport As System.Windows.Forms.Button
    Friend WithEvents TextPathExport As System.Windows.Forms.TextBox
    Friend WithEvents TextEqslComment As System.Windows.Forms.TextBox
    Friend WithEvents LblEqsl As System.Windows.Forms.Label
    Friend WithEvents TabDownload As System.Windows.Forms.TabPage
    Friend WithEvents BtndownloadEQSL As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can update controls
    ''' directly. A long-running handler, however, blocks the window while it runs.
    ''' </summary>
    Friend WithEvents TimerNet As System.Windows.Forms.Timer
    Friend WithEvents LblLogName As System.Windows.Forms.Label
    Friend WithEvents CmbLogName As System.Windows.Forms.ComboBox
    Friend WithEvents GroupEQSL As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents DgNotImported As System.Windows.Forms.DataGridView
    Friend WithEvents CheckQsls As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TextPwQrz As System.Windows.Forms.TextBox
    Friend WithEvents TextUsrQrz As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnSaveQrz As System.Windows.Forms.Button
    Friend WithEvents TimeMax As System.Windows.Forms.DateTimePicker
    Friend WithEvents TimeMin As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmbFilterExport As System.Windows.Forms.ComboBox
    Friend WithEvents CheckComment As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupLotwDL As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Assigning a ProgressBar Value below Minimum or above Maximum throws
    ''' ArgumentOutOfRangeException. Callers must clamp the value or rescale Maximum, for example to
    ''' a byte count, before reporting progress.
    ''' </summary>
    Friend WithEvents PBarDownLotw As System.Windows.Forms.ProgressBar
    Friend WithEvents BtndownloadLotw As System.Windows.Forms.Button
    Friend WithEvents TextPwEqsl As System.Windows.Forms.TextBox
    Friend WithEvents TextUserEqsl As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupLotwUL As System.Windows.Forms.GroupBox
    Friend WithEvents TextPwLotwUL As System.Windows.Forms.TextBox
    Friend WithEvents TextUserLotwUL As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PBarUplotw As System.Windows.Forms.ProgressBar
    Friend WithEvents BtnUploadLotw As System.Windows.Forms.Button
    Friend WithEvents TextpwLotwDL As System.Windows.Forms.TextBox
    Friend WithEvents TextUserlotwDL As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextPathLotwDL As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CmbFiltroLotw As System.Windows.Forms.ComboBox
    Friend WithEvents BtnPathTqsl As System.Windows.Forms.Button
    Friend WithEvents TextTqslStation As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextPwTQSL As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TextPathTQSL As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents TextPatheQslDL As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PBarDowneQsl As System.Windows.Forms.ProgressBar
    Friend WithEvents LblFileNameEqsl As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents PBarDownWff As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnOKlinker As System.Windows.Forms.Button
    Friend WithEvents BtnLinkDM780 As System.Windows.Forms.Button
    Friend WithEvents TextLinkDM780 As System.Windows.Forms.TextBox
    Friend WithEvents BtnWffsite As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents TextPswWff As System.Windows.Forms.TextBox
    Friend WithEvents TextUsrWFF As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LinkWca As System.Windows.Forms.LinkLabel
    Friend WithEvents CheckQslr As System.Windows.Forms.CheckBox
    Friend WithEvents LblDelayeQsl As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so using it as a whole number needs an explicit
    ''' conversion. Input typed by the user is clamped to Minimum and Maximum, but assigning an
    ''' out-of-range Value in code throws.
    ''' </summary>
    Friend WithEvents DelayeQsl As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox

End Class
