' A user control for a DX cluster client. The constructor loads every saved option from the
' ClusterConfiguration section of the INI file through LeggeFileIniBBLogger, fills the combo boxes
' and sets up the timers. F5 and F7 act on the spot row selected on tab 1 (Gridspot) or tab 2
' (GridBands): F5 opens a callbook page for the call, and F7 opens a DXCC status window for the
' country. The fields filled at load time (port, speed, preamble count, auto-clear count, marker
' colour, log paths, command buffers) are shared state for the rest of the class. When the window
' handle is destroyed, the control saves its settings, closes the serial port and raises
' ClusterChiuso.
Imports System.IO

Partial Public Class UCcluster
    Inherits System.Windows.Forms.UserControl
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Socket for the telnet connection to the cluster node.
    ''' </summary>
    Private oTcpClient As System.Net.Sockets.Socket
    Private nText As String
    ''' <summary>
    ''' Serial port name read at load time, "COM1" when the INI key is missing or empty.
    ''' </summary>
    Private ComPort As String
    ''' <summary>
    ''' Serial speed in baud, 1200 when the INI key is missing; a Short holds the listed rates up to
    ''' 19200.
    ''' </summary>
    Private ComSpeed As Short
    Private MyTNC As modemtnc
    ''' <summary>
    ''' Marker colour, Fuchsia unless a nonzero ARGB value is stored under MarkerColor.
    ''' </summary>
    Private Mcolor As System.Drawing.Color
    Private bufferTx As Hashtable 'buffertx
    Private bufferCount As Integer
    Private ntestRadio As Boolean 'forza test su radio
    Private onGrig As Boolean
    Private ultimoOrario As Date
    ''' <summary>
    ''' Preamble count shown in PreNumVal, 25 when the PreNumVal key is missing.
    ''' </summary>
    Private preNum As Short
    ''' <summary>
    ''' Full path of Preambolo.txt inside the FilesLog folder under the startup path.
    ''' </summary>
    Private sFileP As String
    Private preDone As Boolean
    Private logPath As String
    Private arrayCmd As ArrayList 'arrayvalue of command
    ''' <summary>
    ''' Auto-clear count, 500 by default, replaced whenever the user picks a value in CmbAutoClear.
    ''' </summary>
    Private numAutoClear As Short

    Friend WithEvents LblPhone As System.Windows.Forms.Label
    Friend WithEvents TabControlWWV As System.Windows.Forms.TabControl
    Friend WithEvents TabPageWWW As System.Windows.Forms.TabPage
    Friend WithEvents TabPageWeb As System.Windows.Forms.TabPage
    Friend WithEvents TextWWV As System.Windows.Forms.RichTextBox
    Friend WithEvents WebProp As System.Windows.Forms.WebBrowser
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

    Private WithEvents RS232 As System.IO.Ports.SerialPort

    Private Event ConnectionError As ConnectionErrorEventHandler
    Public Event ClusterChiuso As ClusterChiusoEventHandler

    ''' <summary>
    ''' InitializeComponent must run first, because CaricaImpostazioni writes into controls that it
    ''' creates.
    ''' </summary>
    Public Sub New()
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent(). 
        CaricaImpostazioni()
    End Sub

    ''' <summary>
    ''' Runs when the window handle goes away, so settings are saved and the port released even if
    ''' the parent never calls a close method. SalvaConfig catches its own errors, so a failure
    ''' there still lets the port close, Stop run and ClusterChiuso be raised. A handle that is only
    ''' being re-created is skipped.
    ''' </summary>
    Private Sub UCcluster_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.HandleDestroyed
        If Me.RecreatingHandle Then Exit Sub
        Try
            SalvaConfig()
            If RS232 IsNot Nothing Then
                If RS232.IsOpen = True Then
                    RS232.Close()
                End If
            End If
            ' If closing the port or Stop throws, the empty Catch swallows the error and
            ' ClusterChiuso is not raised.
            [Stop]()
            RaiseEvent ClusterChiuso()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmbAutoClear_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAutoClear.SelectedIndexChanged
        ' Val reads the leading number of the text, so "500" gives 500 and non-numeric text gives
        ' 0.
        numAutoClear = CShort(Val(CmbAutoClear.Text))
    End Sub

    ''' <summary>
    ''' Opens the callbook page for the selected spot. It returns early when Gridspot has no rows,
    ''' even when the bands tab is showing.
    ''' </summary>
    Public Sub ClusterKeyDownF5()
        Try
            If Gridspot.RowCount = 0 Then
                Exit Sub
            End If
            Dim LinkQrz As String = ""
            Dim Nominativo As String = ""
            ' The base link comes from MainConfiguration/LinkToQRZ, and the call is appended to it
            ' as is, so the stored link must end where the call begins, as the default does.
            LinkQrz = LeggeFileIniBBLogger("MainConfiguration", "LinkToQRZ")
            If LinkQrz = "" Then
                LinkQrz = "https://www.qrz.com/db/"
            End If
            ' Only tabs 1 and 2 supply a call. On any other tab the empty string goes to
            ' GetOwnCallforCallbook, and a page opens only if the returned value is not empty.
            If TabCluster.SelectedIndex = 1 Then
                Nominativo = CStr(Gridspot.CurrentRow.Cells("colcall").Value)
            End If
            If TabCluster.SelectedIndex = 2 Then
                Nominativo = CStr(GridBands.CurrentRow.Cells("colcall2").Value)
            End If
            Nominativo = BBL.GetOwnCallforCallbook(Nominativo)
            If Nominativo <> "" Then
                Process.Start(LinkQrz & Nominativo)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows DXCC status for the selected spot's country and keeps only one such window open by
    ''' first closing any form named FormStatusDxcc.
    ''' </summary>
    Public Sub ClusterKeyDownF7()
        Try
            If Gridspot.RowCount = 0 Then
                Exit Sub
            End If
            ' The inner Try keeps a failure while closing old windows from stopping the new window
            ' from opening.
            Try
                For Each Frm As Form In Application.OpenForms
                    If Frm.Name = "FormStatusDxcc" Then
                        Frm.Close()
                    End If
                Next
            Catch ex As Exception
            End Try
            If TabCluster.SelectedIndex = 1 Then
                ' The DXCC number comes from the country cell's Tag and the window title from the
                ' same cell's Value.
                Dim FrmStatus As New FormStatusDxcc With {.VarDxcc = CShort(Gridspot.CurrentRow.Cells("colcountry").Tag), .Text = CStr(Gridspot.CurrentRow.Cells("colcountry").Value)}
                FrmStatus.Show()
            End If
            If TabCluster.SelectedIndex = 2 Then
                Dim FrmStatus As New FormStatusDxcc With {.VarDxcc = CShort(GridBands.CurrentRow.Cells("colcountry2").Tag), .Text = CStr(GridBands.CurrentRow.Cells("colcountry2").Value)}
                FrmStatus.Show()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the settings in a fixed pattern: a missing key (empty string) gets its default, and
    ''' otherwise Val converts the text. Everything runs in one Try, so the first exception silently
    ''' skips all later steps.
    ''' </summary>
    Private Sub CaricaImpostazioni()
        Dim RadioEnable As Integer
        Dim HandShake As String
        Dim ColorValue As String
        Dim SatFile As String
        Dim FontValue As String
        Dim FontParts() As String
        Try
            RadioEnable = 0
            ' A missing key gives 0, which selects telnet mode at the Select Case further down.
            RadioEnable = CInt(Val(LeggeFileIniBBLogger("ClusterConfiguration", "Radioenable")))
            ComPort = LeggeFileIniBBLogger("ClusterConfiguration", "Comport")
            If ComPort = String.Empty Then
                ComPort = "COM1"
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "ComSpeed") = "" Then
                ComSpeed = 1200
            Else
                ' Val ignores trailing text, so "9600 baud" gives 9600, and a non-numeric value
                ' gives a speed of 0.
                ComSpeed = CShort(Val(LeggeFileIniBBLogger("ClusterConfiguration", "ComSpeed")))
            End If
            ' CBool(Val(...)) is True for any nonzero number, so these three options are off when
            ' their key is missing; the options checked for "" below default to on instead.
            CheckSpeech.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "Audiospot")))
            CheckBeep.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "BeepSpot")))
            CheckNotify.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "IconNotify")))
            If LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotify") = "" Then
                CheckDx.Checked = True
            Else
                CheckDx.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotify")))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotifyWpx") = "" Then
                CheckWpx.Checked = True
            Else
                CheckWpx.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotifyWpx")))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotifyWaz") = "" Then
                CheckWaz.Checked = True
            Else
                CheckWaz.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotifyWaz")))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "SpotQso") = "" Then
                CheckSpotQso.Checked = True
            Else
                CheckSpotQso.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "SpotQso")))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "MarkerEnable") = "" Then
                CheckMarker.Checked = True
            Else
                CheckMarker.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "MarkerEnable")))
            End If
            CheckCallsign.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "CheckCalls")))
            CheckComment.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "CheckRemarks")))
            If LeggeFileIniBBLogger("ClusterConfiguration", "CheckLotW") = "" Then
                CheckLotwCol.Checked = True
            Else
                CheckLotwCol.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "CheckLotW")))
            End If
            CheckLogger.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "CheckLogger")))
            If LeggeFileIniBBLogger("ClusterConfiguration", "CheckScrollLock") = "" Then
                CheckScroll.Checked = True
            Else
                CheckScroll.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "CheckScrollLock")))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "CopyNoteCluster") = "" Then
                CheckCopyNote.Checked = True
            Else
                CheckCopyNote.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "CopyNoteCluster")))
            End If
            CheckAutoConn.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "AutoConnect")))
            ' The preamble is the one option here that defaults to off when its key is missing.
            If LeggeFileIniBBLogger("ClusterConfiguration", "PreambleEnable") = "" Then
                PreambleEnable.Checked = False
            Else
                PreambleEnable.Checked = CBool(Val(LeggeFileIniBBLogger("ClusterConfiguration", "PreambleEnable")))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "PreNumVal") = "" Then
                preNum = 25
            Else
                preNum = CShort(Val(LeggeFileIniBBLogger("ClusterConfiguration", "PreNumVal")))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "AutoClearNumber") = "" Then
                numAutoClear = 500
            Else
                numAutoClear = CShort(Val(LeggeFileIniBBLogger("ClusterConfiguration", "AutoClearNumber")))
            End If
            PreNumVal.Text = CStr(preNum)
            CmbAutoClear.Text = numAutoClear.ToString()
            If CmbAutoClear.Text = "" Then
                CmbAutoClear.Text = "500"
            End If
            logPath = Application.StartupPath & "\FilesLog"
            ' Creates FilesLog on first run so the preamble file path in sFileP has a folder.
            If Not Directory.Exists(logPath) Then
                Directory.CreateDirectory(logPath)
            End If
            sFileP = logPath & "\Preambolo.txt"
            ' The list holds only the ports present on this machine. The saved port is shown only
            ' when at least one port exists, even if it is not among them.
            For Each PortName As String In My.Computer.Ports.SerialPortNames
                CmbComPort.Items.Add(PortName)
            Next
            If CmbComPort.Items.Count > 0 Then
                CmbComPort.Text = ComPort
            End If
            Cleartext()
            SetGridStyle()
            GetAllPacketNode()
            ' The control always starts disconnected, whatever auto-connect does later.
            Connesso = False
            CmbComSpeed.Items.Add(1200)
            CmbComSpeed.Items.Add(2400)
            CmbComSpeed.Items.Add(4800)
            CmbComSpeed.Items.Add(9600)
            CmbComSpeed.Items.Add(19200)
            CmbComSpeed.Sorted = False
            CmbComSpeed.Text = CStr(ComSpeed)
            Lblimg.Visible = False
            TextNewOne.Visible = False
            GroupStanding.Visible = False
            ' With AutoReset off the timer fires once, 100 ms after each Start. With no
            ' SynchronizingObject set, Announce runs on a thread-pool thread rather than the UI
            ' thread.
            TimerAnnunci = New System.Timers.Timer()
            TimerAnnunci.AutoReset = False
            TimerAnnunci.Interval = 100
            AddHandler TimerAnnunci.Elapsed, AddressOf Announce
            ListAnnunci = New ArrayList()
            ' One combo entry per modemtnc member name.
            For Each TncName As String In System.Enum.GetNames(GetType(modemtnc))
                CmbTnc.Items.Add(TncName)
            Next
            ' The TNC is stored as the enum's integer value, so a missing key gives the value 0.
            MyTNC = CType(CInt(Val(LeggeFileIniBBLogger("ClusterConfiguration", "MYTNC"))), modemtnc)
            CmbTnc.Text = MyTNC.ToString()
            LoadLanguage()
            ' The item order matches System.IO.Ports.Handshake (None=0, XOnXOff=1,
            ' RequestToSend=2, RequestToSendXOnXOff=3), so the stored index doubles as the enum
            ' value.
            CmbHandshake.Items.Add("NONE")
            CmbHandshake.Items.Add("XON_XOFF")
            CmbHandshake.Items.Add("RTS")
            CmbHandshake.Items.Add("XON_XOFF_RTS")
            HandShake = LeggeFileIniBBLogger("ClusterConfiguration", "HandShake")
            If HandShake <> "" Then
                ' A non-numeric value falls back to NONE.
                Try
                    ' An index outside 0 to 3 also throws and falls back to NONE.
                    CmbHandshake.SelectedIndex = CInt(HandShake)
                Catch ex As Exception
                    CmbHandshake.SelectedIndex = 0
                End Try
            Else
                CmbHandshake.SelectedIndex = 0
            End If
            ColorValue = ""
            ColorValue = LeggeFileIniBBLogger("ClusterConfiguration", "MarkerColor")
            ' Colours are stored as signed ARGB integers; for example -16777216 gives opaque
            ' black. A stored 0 cannot be told apart from a missing key, so it falls back to the
            ' default.
            If Val(ColorValue) <> 0 Then
                Mcolor = Color.FromArgb(CInt(ColorValue))
            Else
                Mcolor = Color.Fuchsia
            End If
            BtnMarkercolor.BackColor = Mcolor
            ColorValue = LeggeFileIniBBLogger("ClusterConfiguration", "BackColorRx")
            If Val(ColorValue) <> 0 Then
                TextClusterRX.BackColor = Color.FromArgb(CInt(ColorValue))
            Else
                TextClusterRX.BackColor = Color.White
            End If
            ColorValue = LeggeFileIniBBLogger("ClusterConfiguration", "ForeColorRx")
            If Val(ColorValue) <> 0 Then
                TextClusterRX.ForeColor = Color.FromArgb(CInt(ColorValue))
            Else
                TextClusterRX.ForeColor = Color.Black
            End If
            ToolWWV.Visible = True
            ToolDIR.Visible = True
            ToolANN.Visible = True
            BtnSendmsg.Enabled = False
            BtnSendAnn.Enabled = False
            BtnDisconnect.Enabled = False
            SatFile = Application.StartupPath & "\Satlist.txt"
            ' Each line of Satlist.txt becomes one satellite entry, and the first entry is
            ' preselected. A missing file leaves the list empty.
            If File.Exists(SatFile) Then
                Dim Reader As StreamReader = File.OpenText(SatFile)
                While Reader.Peek() >= 0
                    CmbSat.Items.Add(Reader.ReadLine())
                End While
                Reader.Close()
                If CmbSat.Items.Count > 0 Then
                    CmbSat.SelectedIndex = 0
                End If
            End If
            SettingFilters()
            SettingDirList()
            ' A value of 1 selects radio mode and starts TimerRadio every 10 seconds. Values other
            ' than 0 or 1 check neither option.
            Select Case RadioEnable
                Case 0
                    OptTelnet.Checked = True
                Case 1
                    OptRadio.Checked = True
                    TimerRadio.Interval = 10000
                    TimerRadio.Start()
            End Select
            FontValue = String.Empty
            FontParts = Nothing
            FontValue = LeggeFileIniBBLogger("ClusterConfiguration", "TextClusterTXFont")
            If FontValue <> "" Then
                ' Stored as "name#size#style", for example "Consolas#9.75#1" gives Consolas at
                ' 9.75 points in Bold. CSng uses the current culture, so the size must use that
                ' culture's decimal separator. A malformed value keeps the current font.
                FontParts = FontValue.Split("#"c)
                Try
                    TextClusterTX.Font = New Font(FontParts(0), CSng(FontParts(1)), CType(CInt(FontParts(2)), FontStyle), GraphicsUnit.Point)
                Catch ex As Exception
                End Try
            End If
            ' The received-text font uses the same "name#size#style" format as the transmit font
            ' above.
            FontValue = LeggeFileIniBBLogger("ClusterConfiguration", "TextClusterRXFont")
            If FontValue <> "" Then
                FontParts = FontValue.Split("#"c)
                Try
                    TextClusterRX.Font = New Font(FontParts(0), CSng(FontParts(1)), CType(CInt(FontParts(2)), FontStyle), GraphicsUnit.Point)
                Catch ex As Exception
                End Try
            End If
            AssignedToText()
            ' Auto-connect is tried only when MyLogger already exists at construction time.
            If MyLogger IsNot Nothing Then
                Autoconnette()
            End If
            ' ClusterCommands is cleared in the INI on every load, before the command buttons are
            ' set up.
            ScriviFileIniBBlogger("ClusterConfiguration", "ClusterCommands", "")
            ' Both collections are created only here, near the end of the Try. If an earlier step
            ' throws, they remain Nothing.
            bufferTx = New Hashtable()
            arrayCmd = New ArrayList()
            SettingBtnCommands1()
            SettingBtnCommands2()
        Catch ex As Exception
        End Try
        ' TimerClock starts outside the Try, so the clock runs even when loading stopped partway.
        TimerClock.Start()
    End Sub

    Private Sub TabCluster_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabCluster.SelectedIndexChanged
        ' Each time tab 2 is selected, the bands filters and grid are rebuilt, so they reflect
        ' spots received since it was last shown.
        If TabCluster.SelectedIndex = 2 Then
            SettingFiltersShow()
            UpdateGridBands()
        End If
    End Sub

End Class
