' Loads the cluster window's saved settings from the BBLogger INI file into check boxes, combos,
' colours, fonts and fields, then prepares the two spot grids, the serial and TNC lists and the
' timers. While the window runs, the two spot grids share one autoscroll flag, onGrig, and one row
' limit, numAutoClear: each added row can trim the oldest rows and scroll to the newest unless the
' mouse is over a grid with scroll lock checked. TimerWatch compares the time of last activity,
' ultimoOrario, against fixed thresholds and calls Disconnetti, which closes the telnet or radio
' link and resets the connect buttons. CaricaImpostazioni loads CheckLotwCol before SetGridStyle
' reads it, and it sets numAutoClear, which the RowsAdded handlers use.
Imports System
Imports System.Drawing
Imports System.Threading
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports BBlogger.ModuleGlobal
Imports System.IO
Imports System.IO.Ports
Imports System.Timers

Partial Public Class FormCluster
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent


    ''' <summary>
    ''' F7 opens a DXCC status window for the country in the current row, and F5 opens a callbook
    ''' page for the current row's callsign. Gridspot is tab 1 and GridBands is tab 2. The handler
    ''' returns at once when Gridspot has no rows, even when the GridBands tab is selected, and
    ''' every error is swallowed.
    ''' </summary>
    Private Sub FormCluster_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If Gridspot.RowCount = 0 Then Exit Sub
            If e.KeyCode = Keys.F7 Then
                Try
                    ' Closes any open FormStatusDxcc first so only one is shown. An exception
                    ' raised while closing is ignored here, so the new window can still open.
                    For Each frm3 As Form In Application.OpenForms
                        If frm3.Name = "FormStatusDxcc" Then
                            frm3.Close()
                        End If
                    Next
                Catch ex As Exception
                End Try
                If TabCluster.SelectedIndex = 1 Then
                    Dim ofrmDxcc As New FormStatusDxcc
                    ' The country cell's Tag is handed to the status window as VarDxcc, and its
                    ' displayed Value becomes the window title.
                    ofrmDxcc.VarDxcc = Gridspot.CurrentRow.Cells("colcountry").Tag
                    ofrmDxcc.Text = Gridspot.CurrentRow.Cells("colcountry").Value
                    ofrmDxcc.Show()
                End If
                If TabCluster.SelectedIndex = 2 Then
                    Dim ofrmDxcc As New FormStatusDxcc
                    ofrmDxcc.VarDxcc = GridBands.CurrentRow.Cells("colcountry2").Tag
                    ofrmDxcc.Text = GridBands.CurrentRow.Cells("colcountry2").Value
                    ofrmDxcc.Show()
                    Exit Sub
                End If
            ElseIf e.KeyCode = Keys.F5 Then
                Dim urlcallbk As String = ""
                Dim callcallbk As String = ""
                ' The base URL comes from MainConfiguration/LinkToQRZ, and a built-in base is used
                ' when that key is empty. The callsign is appended directly to it, so a saved base
                ' must end where the callsign belongs.
                urlcallbk = LeggeFileIniBBLogger("MainConfiguration", "LinkToQRZ")
                If urlcallbk = "" Then urlcallbk = "http://www.qrz.com/db/"
                If TabCluster.SelectedIndex = 1 Then
                    callcallbk = Gridspot.CurrentRow.Cells("colcall").Value
                End If
                If TabCluster.SelectedIndex = 2 Then
                    callcallbk = GridBands.CurrentRow.Cells("colcall2").Value
                End If
                ' On tab 0 neither branch runs, so an empty callsign goes through
                ' BBL.GetOwnCallforCallbook before it is appended.
                callcallbk = BBL.GetOwnCallforCallbook(callcallbk)
                Process.Start(urlcallbk & callcallbk)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copies every ClusterConfiguration key into controls or fields. Numeric flags go through Val
    ''' and then implicit Boolean conversion, so "1" gives checked, while "0", non-numeric text or a
    ''' missing key all give unchecked. The whole body sits in one Try, so the first exception skips
    ''' every later step.
    ''' </summary>
    Private Sub CaricaImpostazioni()
        Try
            Dim classeroradio As Integer = 0
            ' Selects the link type later, at the Select Case: 0 means telnet and 1 means radio
            ' with TimerRadio.
            classeroradio = Val(LeggeFileIniBBLogger("ClusterConfiguration", "Radioenable"))
            ComPort = LeggeFileIniBBLogger("ClusterConfiguration", "Comport")
            ' A missing port or speed falls back to COM1 at 1200 baud.
            If ComPort = String.Empty Then ComPort = "COM1"
            If LeggeFileIniBBLogger("ClusterConfiguration", "ComSpeed") = "" Then
                ComSpeed = 1200
            Else
                ComSpeed = Val(LeggeFileIniBBLogger("ClusterConfiguration", "ComSpeed"))
            End If
            CheckSpeech.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "Audiospot"))
            CheckBeep.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "BeepSpot"))
            CheckNotify.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "IconNotify"))
            ' Keys tested for an empty string first default to checked when absent, unlike the
            ' flags read straight through Val, which default to unchecked.
            If LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotify") = "" Then
                CheckDx.Checked = True
            Else
                CheckDx.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotify"))
            End If

            If LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotifyWpx") = "" Then
                CheckWpx.Checked = True
            Else
                CheckWpx.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotifyWpx"))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotifyWaz") = "" Then
                CheckWaz.Checked = True
            Else
                CheckWaz.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "NewOneNotifyWaz"))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "SpotQso") = "" Then
                CheckSpotQso.Checked = True
            Else
                CheckSpotQso.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "SpotQso"))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "MarkerEnable") = "" Then
                CheckMarker.Checked = True
            Else
                CheckMarker.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "MarkerEnable"))
            End If
            CheckCallsign.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "CheckCalls"))
            CheckComment.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "CheckRemarks"))
            If LeggeFileIniBBLogger("ClusterConfiguration", "CheckLotW") = "" Then
                CheckLotwCol.Checked = True
            Else
                CheckLotwCol.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "CheckLotW"))
            End If
            CheckLogger.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "CheckLogger"))
            If LeggeFileIniBBLogger("ClusterConfiguration", "CheckScrollLock") = "" Then
                CheckScroll.Checked = True
            Else
                CheckScroll.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "CheckScrollLock"))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "CopyNoteCluster") = "" Then
                CheckCopyNote.Checked = True
            Else
                CheckCopyNote.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "CopyNoteCluster"))
            End If

            'preambolo
            CheckAutoConn.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "AutoConnect"))
            ' PreambleEnable defaults to unchecked. PreNumVal defaults to 50, and AutoClearNumber
            ' defaults to 500.
            If LeggeFileIniBBLogger("ClusterConfiguration", "PreambleEnable") = "" Then
                PreambleEnable.Checked = False
            Else
                PreambleEnable.Checked = Val(LeggeFileIniBBLogger("ClusterConfiguration", "PreambleEnable"))
            End If
            If LeggeFileIniBBLogger("ClusterConfiguration", "PreNumVal") = "" Then
                preNum = 50
            Else
                preNum = Val(LeggeFileIniBBLogger("ClusterConfiguration", "PreNumVal"))
            End If
            ' numAutoClear sets the grid trimming: trimming starts once a grid holds more than
            ' twice this many rows.
            If LeggeFileIniBBLogger("ClusterConfiguration", "AutoClearNumber") = "" Then
                numAutoClear = 500
            Else
                numAutoClear = Val(LeggeFileIniBBLogger("ClusterConfiguration", "AutoClearNumber"))
            End If

            PreNumVal.Text = CStr(preNum)
            CmbAutoClear.Text = numAutoClear.ToString
            ' Puts back the 500 default if assigning the numeric text left the combo empty.
            If CmbAutoClear.Text = "" Then
                CmbAutoClear.Text = "500"
            End If

            ' Creates the FilesLog folder under the program folder if needed. The preamble file
            ' path sFileP points inside it.
            logPath = Application.StartupPath & "\FilesLog"
            If Not Directory.Exists(logPath) Then Directory.CreateDirectory(logPath)
            sFileP = logPath & "\" & "Preambolo.txt"
            For Each s As String In My.Computer.Ports.SerialPortNames
                CmbComPort.Items.Add(s)
            Next
            ' The saved port is shown only when at least one serial port was found.
            If CmbComPort.Items.Count > 0 Then CmbComPort.Text = ComPort
            Cleartext()
            ' Must run after CheckLotwCol has been loaded above, because SetGridStyle reads it to
            ' show or hide the LotW column.
            SetGridStyle()
            GetAllPacketNode()
            Connesso = False

            CmbComSpeed.Items.Add(1200)
            CmbComSpeed.Items.Add(2400)
            CmbComSpeed.Items.Add(4800)
            CmbComSpeed.Items.Add(9600)
            CmbComSpeed.Items.Add(19200)
            CmbComSpeed.Sorted = False
            ' The saved speed is written as text, so it is shown even when it is not one of the
            ' five listed rates.
            CmbComSpeed.Text = CStr(ComSpeed)

            Lblimg.Visible = False
            TextNewOne.Visible = False
            GroupStanding.Visible = False

            ' The announce timer fires Announce once, 100 ms after each Start, because AutoReset
            ' is False. As a System.Timers.Timer, its Elapsed handler runs on a thread-pool
            ' thread.
            TimerAnnunci = New System.Timers.Timer
            TimerAnnunci.AutoReset = False
            TimerAnnunci.Interval = 100
            AddHandler TimerAnnunci.Elapsed, AddressOf Announce
            ListAnnunci = New ArrayList

            ' The TNC combo lists the modemtnc enum names, and the stored MYTNC number is shown
            ' through its ToString.
            For Each s As String In System.Enum.GetNames(GetType(modemtnc))
                CmbTnc.Items.Add(s)
            Next
            MyTNC = Val(LeggeFileIniBBLogger("ClusterConfiguration", "MYTNC"))

            CmbTnc.Text = MyTNC.ToString

            LoadLanguage()

            CmbHandshake.Items.Add("NONE")
            CmbHandshake.Items.Add("XON_XOFF")
            CmbHandshake.Items.Add("RTS")
            CmbHandshake.Items.Add("XON_XOFF_RTS")
            ' HandShake is stored as an index into the four modes just added. A non-numeric or
            ' out-of-range value throws, and the outer Catch then skips all remaining setup. A
            ' missing key selects NONE.
            Dim HS As String = LeggeFileIniBBLogger("ClusterConfiguration", "HandShake")
            If HS <> "" Then
                CmbHandshake.SelectedIndex = CInt(HS)
            Else
                CmbHandshake.SelectedIndex = 0
            End If

            Dim m As String = ""
            m = LeggeFileIniBBLogger("ClusterConfiguration", "MarkerColor")
            ' Colours are stored as ARGB integers, and Val 0 or a missing key selects the default.
            ' A saved colour whose ARGB value is 0 therefore cannot be distinguished from "unset".
            If Val(m) <> 0 Then
                Mcolor = Color.FromArgb(m)
            Else
                Mcolor = Color.Fuchsia
            End If
            BtnMarkercolor.BackColor = Mcolor
            Dim SRx As String
            SRx = LeggeFileIniBBLogger("ClusterConfiguration", "BackColorRx")
            If Val(SRx) <> 0 Then
                TextClusterRX.BackColor = Color.FromArgb(SRx)
            Else
                TextClusterRX.BackColor = Color.White
            End If

            SRx = LeggeFileIniBBLogger("ClusterConfiguration", "ForeColorRx")
            If Val(SRx) <> 0 Then
                TextClusterRX.ForeColor = Color.FromArgb(SRx)
            Else
                TextClusterRX.ForeColor = Color.Black
            End If

            ' The window starts in the disconnected state, with send, announce and disconnect
            ' disabled.
            ToolWWV.Visible = True
            ToolDIR.Visible = True
            ToolANN.Visible = True
            BtnSendmsg.Enabled = False
            BtnSendAnn.Enabled = False
            BtnDisconnect.Enabled = False
            Dim SatFile As String
            SatFile = Application.StartupPath & "\Satlist.txt"
            ' Each line of Satlist.txt in the program folder becomes one satellite entry, and the
            ' first entry is selected.
            If File.Exists(SatFile) Then
                Dim f As StreamReader = File.OpenText(SatFile)
                Do While f.Peek >= 0
                    CmbSat.Items.Add(f.ReadLine())
                Loop
                f.Close()
                If CmbSat.Items.Count > 0 Then CmbSat.SelectedIndex = 0
            End If
            SettingFilters()
            SettingDirList()
            ' Any value other than 0 or 1 leaves both link options as they were. In radio mode
            ' TimerRadio ticks every 10 seconds.
            Select Case classeroradio
                Case 0
                    OptTelnet.Checked = True
                Case 1
                    OptRadio.Checked = True
                    TimerRadio.Interval = 10000
                    TimerRadio.Start()
            End Select

            Dim TextClusterTXFont() As String = Nothing
            Dim sfont As String = String.Empty
            sfont = LeggeFileIniBBLogger("ClusterConfiguration", "TextClusterTXFont")
            ' Fonts are saved as name#size#style, with style as the numeric FontStyle. For
            ' example, "Courier New#9#1" yields 9 pt bold (FontStyle.Bold is 1). Fewer than three
            ' parts throws into the outer Catch.
            If sfont <> "" Then
                TextClusterTXFont = sfont.Split("#"c)
                TextClusterTX.Font = New Font(TextClusterTXFont(0), CType(TextClusterTXFont(1), Single), CType(TextClusterTXFont(2), FontStyle), GraphicsUnit.Point)
            End If
            Dim TextClusterRXFont() As String = Nothing
            sfont = LeggeFileIniBBLogger("ClusterConfiguration", "TextClusterRXFont")
            If sfont <> "" Then
                TextClusterRXFont = sfont.Split("#"c)
                TextClusterRX.Font = New Font(TextClusterRXFont(0), CType(TextClusterRXFont(1), Single), CType(TextClusterRXFont(2), FontStyle), GraphicsUnit.Point)
            End If

            AssignedToText()
            ' Automatic connection is attempted only when MyLogger is set.
            If MyLogger IsNot Nothing Then
                Autoconnette()
            End If

            ' ClusterCommands is blanked in the INI on every load, before the transmit buffer and
            ' command list are recreated and both command button rows are set up.
            ScriviFileIniBBlogger("ClusterConfiguration", "ClusterCommands", "")
            bufferTx = New Hashtable
            arrayCmd = New ArrayList
            SettingBtnCommands1()
            SettingBtnCommands2()
        Catch ex As Exception
        End Try
        ' Outside the Try, so the clock runs even when loading settings failed part way.
        TimerClock.Start()

    End Sub

    ''' <summary>
    ''' Switching to the band tab (index 2) refreshes the filter display and rebuilds the band grid.
    ''' </summary>
    Private Sub TabCluster_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabCluster.SelectedIndexChanged
        If TabCluster.SelectedIndex = 2 Then
            SettingFiltersShow()
            UpdateGridBands()
        End If
    End Sub
    ''' <summary>
    ''' Gives both spot grids the same look, column widths and font. Each grid is styled in its own
    ''' Try, so a failure on Gridspot does not stop GridBands from being styled.
    ''' </summary>
    Private Sub SetGridStyle()
        Try
            With Gridspot
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .Font = New Font("Courier New", 8, FontStyle.Regular)
                ' This italic header font is replaced a few lines below by a bold copy of the grid
                ' font.
                .ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 8, FontStyle.Italic)
                .MultiSelect = False
                .ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .Dock = DockStyle.Fill
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersDefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)

                ' Widths are a semicolon list with a trailing separator, and the loop stops one
                ' element early to skip that last empty part. For example, "60;80;120;" splits
                ' into four parts and sets columns 0 to 2. An empty key gives one part, so no
                ' widths are set.
                Dim size As String = LeggeFileIniBBLogger("MainConfiguration", "ClusterWidthColumns")
                Dim sizeC() As String = size.Split(CChar(";"))
                For j As Short = 0 To sizeC.Length - 2
                    .Columns(j).Width = CInt(sizeC(j))
                Next

                Dim sfont As String
                sfont = LeggeFileIniBBLogger("ClusterConfiguration", "GridSpotFont")
                Dim SelSpotFont() As String = Nothing
                If sfont <> "" Then
                    SelSpotFont = sfont.Split("#"c)
                    ' With two parts, rows use the regular style. With three parts, the third part
                    ' gives the row style. Headers are bold in both cases.
                    If SelSpotFont.Length = 2 Then
                        .RowsDefaultCellStyle.Font = New Font(SelSpotFont(0), CType(SelSpotFont(1), Single), FontStyle.Regular, GraphicsUnit.Point)
                        .ColumnHeadersDefaultCellStyle.Font = New Font(SelSpotFont(0), CType(SelSpotFont(1), Single), FontStyle.Bold, GraphicsUnit.Point)
                    ElseIf SelSpotFont.Length = 3 Then
                        .RowsDefaultCellStyle.Font = New Font(SelSpotFont(0), CType(SelSpotFont(1), Single), CType(SelSpotFont(2), FontStyle), GraphicsUnit.Point)
                        .ColumnHeadersDefaultCellStyle.Font = New Font(SelSpotFont(0), CType(SelSpotFont(1), Single), FontStyle.Bold, GraphicsUnit.Point)
                    End If
                End If
                .AllowUserToOrderColumns = True

                .Columns("Collotw").Visible = CheckLotwCol.Checked
            End With
        Catch ex As Exception
        End Try
        Try
            With GridBands
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .Font = New Font("Courier New", 8, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 8, FontStyle.Italic)
                .MultiSelect = False
                .ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .Dock = DockStyle.Fill
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersDefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)

                Dim size As String = LeggeFileIniBBLogger("MainConfiguration", "ClusterWidthColumns")
                Dim sizeC() As String = size.Split(CChar(";"))
                For j As Short = 0 To sizeC.Length - 2
                    .Columns(j).Width = CInt(sizeC(j))
                Next

                Dim sfont As String
                sfont = LeggeFileIniBBLogger("ClusterConfiguration", "GridSpotFont")
                Dim SelSpotFont() As String = Nothing
                If sfont <> "" Then
                    SelSpotFont = sfont.Split("#"c)
                    ' GridBands uses only the name and size parts, so a saved style part is
                    ' ignored here and rows stay regular.
                    .RowsDefaultCellStyle.Font = New Font(SelSpotFont(0), CType(SelSpotFont(1), Single), FontStyle.Regular, GraphicsUnit.Point)
                    .ColumnHeadersDefaultCellStyle.Font = New Font(SelSpotFont(0), CType(SelSpotFont(1), Single), FontStyle.Bold, GraphicsUnit.Point)
                End If
                .AllowUserToOrderColumns = True

                .Columns("Collotw2").Visible = CheckLotwCol.Checked

            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the LotW column choice to both grids immediately.
    ''' </summary>
    Private Sub CheckLotwCol_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckLotwCol.CheckedChanged
        Try
            Gridspot.Columns("Collotw").Visible = CheckLotwCol.Checked
            GridBands.Columns("Collotw2").Visible = CheckLotwCol.Checked
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' onGrig is shared by both grids. It is true only while the mouse is over a grid with scroll
    ''' lock checked, and it stops RowsAdded from jumping to the newest row.
    ''' </summary>
    Private Sub Gridspot_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Gridspot.MouseLeave
        onGrig = False
    End Sub

    Private Sub Gridspot_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Gridspot.MouseEnter
        If CheckScroll.Checked Then
            onGrig = True
        Else
            onGrig = False
        End If
    End Sub

    ''' <summary>
    ''' When the grid exceeds twice numAutoClear rows, the loop removes numAutoClear + 1 rows from
    ''' the top (0 to numAutoClear inclusive) and shifts the new row's index by the same amount. For
    ''' example, with 500, adding row index 1000 makes 1001 rows, 501 rows are removed, and idx
    ''' becomes 499, the last row.
    ''' </summary>
    Private Sub Gridspot_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles Gridspot.RowsAdded
        Try
            Dim idx As Integer = e.RowIndex
            If Gridspot.RowCount > numAutoClear * 2 Then
                For j As Short = 0 To numAutoClear
                    Gridspot.Rows.Remove(Gridspot.Rows(0))
                Next
                idx = idx - numAutoClear - 1
            End If
            If Not onGrig Then
                ' Scrolls so the row before the new one is at the top. For the very first row this
                ' index is -1, the grid rejects it and the Catch absorbs it, so nothing is
                ' selected.
                Gridspot.FirstDisplayedScrollingRowIndex = idx - 1
                Gridspot.Rows(idx).Selected = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GridBands_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles GridBands.MouseLeave
        onGrig = False
    End Sub

    Private Sub GridBands_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles GridBands.MouseEnter
        If CheckScroll.Checked Then
            onGrig = True
        Else
            onGrig = False
        End If

    End Sub

    ''' <summary>
    ''' Same trimming and autoscroll rule as Gridspot, applied to the band grid and sharing the same
    ''' onGrig flag.
    ''' </summary>
    Private Sub GridBands_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles GridBands.RowsAdded
        Try
            Dim idx As Integer = e.RowIndex
            If GridBands.RowCount > numAutoClear * 2 Then
                For j As Short = 0 To numAutoClear
                    GridBands.Rows.Remove(GridBands.Rows(0))
                Next
                idx = idx - numAutoClear - 1
            End If
            If Not onGrig Then
                GridBands.FirstDisplayedScrollingRowIndex = idx - 1
                GridBands.Rows(idx).Selected = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Watchdog on seconds since ultimoOrario. The thresholds are tested from the largest down.
    ''' Over 180 s it disconnects. From 121 to 180 s it flashes the disconnect button red and black
    ''' on each tick, for example at 150 s. Otherwise, when connected it restores the normal button
    ''' state, and when not connected it disconnects after 30 s.
    ''' </summary>
    Private Sub TimerWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerWatch.Tick
        Try
            If DateDiff(DateInterval.Second, ultimoOrario, Now) > 180 Then
                BtnDisconnect.ForeColor = Color.Black
                Disconnetti()
            ElseIf DateDiff(DateInterval.Second, ultimoOrario, Now) > 120 Then
                If BtnDisconnect.ForeColor = Color.Black Then
                    BtnDisconnect.ForeColor = Color.Red
                Else
                    BtnDisconnect.ForeColor = Color.Black
                End If
            Else
                If Connesso = True Then
                    BtnDisconnect.ForeColor = Color.Black
                    BtnConnect.Enabled = False
                    BtnDisconnect.Enabled = True
                Else
                    If DateDiff(DateInterval.Second, ultimoOrario, Now) > 30 Then
                        BtnDisconnect.ForeColor = Color.Black
                        Disconnetti()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BtnDisconnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDisconnect.Click
        Disconnetti()
    End Sub

    ''' <summary>
    ''' Sets preDone and stops the announce and watchdog timers before closing the link. The button
    ''' and Connesso reset sit after the Try, so the form always returns to the disconnected state
    ''' even if sending BYE or closing fails.
    ''' </summary>
    Public Sub Disconnetti()
        Try
            preDone = True
            TimerAnnunci.Stop()
            TimerWatch.Stop()
            If OptTelnet.Checked = True Then
                ' On telnet, BYE is sent first. The socket disconnect is then started
                ' asynchronously with reuse allowed, completing in AcceptConnection.
                SendDataIP("BYE")
                If oTcpClient IsNot Nothing Then
                    oTcpClient.BeginDisconnect(True, AddressOf AcceptConnection, oTcpClient)
                End If
                ' Waits 200 ms on the calling thread so BYE and the disconnect can proceed before
                ' [Stop] runs. [Stop] is bracketed because Stop is a Visual Basic keyword.
                Thread.Sleep(200)
                [Stop]()
            End If
            If OptRadio.Checked = True Then
                ' In radio mode the link is closed only by sending BYE over the serial port.
                SendRS232("BYE")
            End If
        Catch ex As Exception
        End Try
        BtnConnect.Enabled = True
        BtnDisconnect.Enabled = False
        Connesso = False
    End Sub


End Class
