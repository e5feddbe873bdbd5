' Handles the cluster window's user actions: starting a connection to a chosen node over a TCP
' socket or a serial line, clearing and restyling its views, loading saved filter and seek lists,
' and rebuilding the row of band buttons. Almost every user change is written back at once through
' ScriviFileIniBBlogger under the "ClusterConfiguration" section, and the loaders read the same
' keys back with LeggeFileIniBBlogger. Styling flows one way: TextClusterRX is the source, and
' AssignedToText copies its colours and font onto the other text views, so it must run after each
' RX change. The selected band is kept in varTextBand, which SettingFiltersShow restores and
' ButtonBandsClick sets before calling UpdateGridBands. Most handlers swallow exceptions so that a
' failure leaves the form running.
Imports BBlogger
#Region " IMPORTS "

Imports System.IO
Imports System.IO.Ports
Imports WeifenLuo.WinFormsUI.Docking
Imports System.Drawing.Drawing2D
Imports System.Net.Sockets
Imports System.Drawing
Imports System
Imports System.Windows.Forms
Imports System.Net
Imports System.Threading.Thread

#End Region

Namespace Global.BBlogger
Partial Public Class FormCluster
    Inherits DockContent


    ''' <summary>
    ''' Acts only on a right click. It opens the font picker seeded with the RX box's font and
    ''' colour, applies the returned font, stores its name, size and style joined by "#", and then
    ''' calls AssignedToText so the sibling views pick up the new font.
    ''' </summary>
    Private Sub TextClusterRX_MouseDown(ByVal sender As Object, _
                                       ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextClusterRX.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        Dim cc As MyChar = ChangeFont(TextClusterRX.Font, TextClusterRX.ForeColor, False)
        TextClusterRX.Font = cc.Carattere
        ScriviFileIniBBlogger("ClusterConfiguration", "TextClusterRXFont", _
                              cc.Carattere.Name & "#" & cc.Carattere.Size & "#" & cc.Carattere.Style)
        AssignedToText()
    End Sub
    ''' <summary>
    ''' Same right-click font change as for the RX box, saved under its own key. There is no
    ''' AssignedToText call because only the RX font is copied to the other views.
    ''' </summary>
    Private Sub TextClusterTX_MouseDown(ByVal sender As Object, _
                                        ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextClusterTX.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        Dim cc As MyChar = ChangeFont(TextClusterTX.Font, TextClusterTX.ForeColor, False)
        TextClusterTX.Font = cc.Carattere
        ScriviFileIniBBlogger("ClusterConfiguration", "TextClusterTXFont", _
                              cc.Carattere.Name & "#" & cc.Carattere.Size & "#" & cc.Carattere.Style)
    End Sub
    ''' <summary>
    ''' One right click restyles both the spot grid and the band grid. Headers reuse the chosen
    ''' family and size but are always bold.
    ''' </summary>
    Private Sub Gridspot_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Gridspot.MouseDown
        If e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub
        Dim cc As MyChar = ChangeFont(Gridspot.RowsDefaultCellStyle.Font, Gridspot.RowsDefaultCellStyle.ForeColor, False)
        Try
            Gridspot.RowsDefaultCellStyle.Font = New System.Drawing.Font(cc.Carattere, cc.Carattere.Style)
            Gridspot.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font(cc.Carattere, System.Drawing.FontStyle.Bold)

            GridBands.RowsDefaultCellStyle.Font = New System.Drawing.Font(cc.Carattere, cc.Carattere.Style)
            GridBands.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font(cc.Carattere, System.Drawing.FontStyle.Bold)

        Catch ex As Exception

        End Try
        ' The save sits outside the Try, so the chosen font is stored even when applying it to the
        ' grids threw.
        ScriviFileIniBBlogger("ClusterConfiguration", "GridSpotFont", cc.Carattere.Name & "#" & cc.Carattere.Size & "#" & cc.Carattere.Style)

    End Sub
    ''' <summary>
    ''' Opens the telnet node list page in the default browser only when a network is available;
    ''' otherwise it shows the localized no-network message.
    ''' </summary>
    Private Sub LinkTelnetClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkTelnet.LinkClicked
        Try
            If My.Computer.Network.IsAvailable Then
                Process.Start("http://www.dxcluster.info/telnet/index.php")
            Else
                MsgBox(BBL.GetResource("MsgNoRete"), MsgBoxStyle.Critical)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Starts a connection to the node named in the combo that matches the selected link type. The
    ''' telnet path connects asynchronously: BeginConnect returns at once and AcceptConnection is
    ''' called later, so this method ends before the socket is connected. The radio path only sends
    ''' a connect command down the serial port. Any exception, for example a failed DNS lookup, is
    ''' shown both in the RX box and in a message box.
    ''' </summary>
    Private Sub ConnetteCluster()
        TextClusterRX.Clear()
        TextClusterTX.Clear()
        AnnullaViste()
        TabCluster.SelectedTab = TabMONITOR
        Try
            If OptTelnet.Checked Then
                ' Exit Try leaves only the Try block, so the last-used node names below are still
                ' saved when no node is chosen.
                If CmbListNodiTelnet.Text = "" Then Exit Try
                If My.Computer.Network.IsAvailable Then

                    ' Stop runs first so that any earlier session is shut down before oTcpClient
                    ' is replaced with a new socket.
                    [Stop]()
                    preDone = False
                    ' Runs before CurrentNodePacket's Address and Port are read below.
                    GetMyPacketNode(CmbListNodiTelnet.Text)
                    TextClusterRX.Text = "Connecting " & CmbListNodiTelnet.Text & " ....."
                    ' Takes the first resolved address. A name with no addresses throws on the
                    ' index, which the Catch reports like any other connect failure.
                    Dim addresslist As System.Net.IPAddress = System.Net.Dns.GetHostEntry(CurrentNodePacket.Address).AddressList(0)
                    'dim endpoint
                    Dim endpoint As New IPEndPoint(addresslist, CurrentNodePacket.Port)
                    ' crea il TCP client
                    oTcpClient = New Socket(endpoint.AddressFamily, SocketType.Stream, ProtocolType.Tcp)

                    'start TCP connection
                    oTcpClient.BeginConnect(endpoint, New AsyncCallback(AddressOf AcceptConnection), oTcpClient)
                    ' The timers start as soon as the connect is requested, not when it succeeds.
                    TimerAnnunci.Start()
                    TimerWatch.Start()
                    ultimoOrario = Now
                Else
                    MsgBox(BBL.GetResource("MsgNoRete"), MsgBoxStyle.Critical)
                End If
            Else
                If OptRadio.Checked Then
                    If CmbListNodiRadio.Text = "" Then Exit Try
                    GetMyPacketNode(CmbListNodiRadio.Text)
                    TextClusterRX.Text = "Connecting " & CmbListNodiRadio.Text & " ....."
                    ' Unlike the telnet path, there is no network check here; the node name is
                    ' passed as "connect <node>" to the serial link.
                    SendRS232("connect " & CmbListNodiRadio.Text)
                    TimerAnnunci.Start()
                    TimerWatch.Start()
                End If

            End If
        Catch ex As Exception
            TextClusterRX.Text = ex.Message
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' Both combos are saved whichever path ran and whether or not the connect worked, so the
        ' next session can restore them.
        ScriviFileIniBBlogger("ClusterConfiguration", "LastNodeRadioUsed", CmbListNodiRadio.Text)
        ScriviFileIniBBlogger("ClusterConfiguration", "LastNodeTelnetUsed", CmbListNodiTelnet.Text)
        ' Focus goes back to the TX box so the user can type commands at once.
        TextClusterTX.Select()
    End Sub
    Private Sub BtnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnConnect.Click
        ConnetteCluster()
    End Sub
    ''' <summary>
    ''' Resets the spot detail labels, returns the mode indicators to white, and empties every text,
    ''' list and grid view. All of this is in one Try, so a statement that fails stops the resets
    ''' after it.
    ''' </summary>
    Private Sub Cleartext()
        Try
            LabelSpot.Text = String.Empty
            LblCountry.Text = String.Empty
            LblFREQ.Text = String.Empty
            LblNote.Text = String.Empty
            LblUTC.Text = String.Empty
            LblbearingShort.Text = String.Empty
            LblPhone.BackColor = Color.White
            LblCw.BackColor = Color.White
            LBLrTTY.BackColor = Color.White
            LBLdIGI.BackColor = Color.White
            LblOther.BackColor = Color.White
            Lbltalknew.Visible = False
            Lbltalknew.Text = ""
            TextClusterRX.Clear()
            TextClusterTX.Clear()
            TextREADMSG.Clear()
            ListDIR.Items.Clear()
            ListTalkRcv.Items.Clear()
            TextWWV.Clear()
            TexANN.Clear()
            TextShSpot.Clear()
            TextInfoCallSeek.Clear()
            TextNewOne.Clear()
            GroupStanding.Visible = False
            TextNewOne.Visible = False
            Gridspot.Rows.Clear()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub BtnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClear.Click
        Cleartext()
    End Sub
    ''' <summary>
    ''' If the dialog is cancelled, its Color still holds the value it was seeded with, so the saved
    ''' code matches the unchanged colour.
    ''' </summary>
    Private Sub BtnForeColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnForeColor.Click
        Dim tempcolor As New System.Windows.Forms.ColorDialog
        tempcolor.Color = TextClusterRX.ForeColor
        If tempcolor.ShowDialog = Windows.Forms.DialogResult.OK Then TextClusterRX.ForeColor = tempcolor.Color

        ' ToArgb gives a signed integer that is stored as text; opaque white, for example, is
        ' stored as -1.
        Dim ColorCode As String = tempcolor.Color.ToArgb
        ScriviFileIniBBlogger("ClusterConfiguration", "ForeColorRx", ColorCode)
        tempcolor.Dispose()
        ' Pushes the RX colour onto the views that mirror it.
        AssignedToText()

    End Sub
    ''' <summary>
    ''' Background counterpart of the foreground picker. It follows the same save rule and also
    ''' refreshes the mirroring views.
    ''' </summary>
    Private Sub BtnBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBackColor.Click
        Dim tempcolor As New System.Windows.Forms.ColorDialog
        tempcolor.Color = TextClusterRX.BackColor
        If tempcolor.ShowDialog = Windows.Forms.DialogResult.OK Then TextClusterRX.BackColor = tempcolor.Color
        Dim ColorCode As String = tempcolor.Color.ToArgb
        ScriviFileIniBBlogger("ClusterConfiguration", "BackColorRx", ColorCode)
        tempcolor.Dispose()
        AssignedToText()

    End Sub
    ''' <summary>
    ''' Picks the marker colour kept in Mcolor and saves it as an ARGB integer string.
    ''' </summary>
    Private Sub BtnMarkercolor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMarkercolor.Click
        Dim tempcolor As New System.Windows.Forms.ColorDialog
        tempcolor.Color = Mcolor
        If tempcolor.ShowDialog = Windows.Forms.DialogResult.OK Then
            Mcolor = tempcolor.Color
        End If
        tempcolor.Dispose()
        Dim ColorCode As String = tempcolor.Color.ToArgb
        ScriviFileIniBBlogger("ClusterConfiguration", "MarkerColor", ColorCode)
        ' The button's background doubles as a swatch showing the current marker colour.
        BtnMarkercolor.BackColor = Mcolor
    End Sub

    ''' <summary>
    ''' Tear-down when the form's handle is destroyed. SalvaConfig runs first, then the serial port
    ''' is closed if it is open, Stop runs, and ClusterChiuso is raised. An exception at any step
    ''' skips every step after it, including the event.
    ''' </summary>
    Private Sub FormCluster_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            SalvaConfig()
            If RS232 IsNot Nothing Then
                If RS232.IsOpen Then RS232.Close()
            End If
            [Stop]()
            RaiseEvent ClusterChiuso()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies TextClusterRX's background, foreground and font onto the announcement, show-spot, WWV
    ''' and directory views so they all look alike. Callers run it after any RX style change.
    ''' </summary>
    Private Sub AssignedToText()
        Try
            TexANN.BackColor = TextClusterRX.BackColor
            TexANN.ForeColor = TextClusterRX.ForeColor
            TexANN.Font = TextClusterRX.Font

            TextShSpot.BackColor = TextClusterRX.BackColor
            TextShSpot.ForeColor = TextClusterRX.ForeColor
            TextShSpot.Font = TextClusterRX.Font

            TextWWV.BackColor = TextClusterRX.BackColor
            TextWWV.ForeColor = TextClusterRX.ForeColor
            TextWWV.Font = TextClusterRX.Font

            ListDIR.BackColor = TextClusterRX.BackColor
            ListDIR.ForeColor = TextClusterRX.ForeColor
            ListDIR.Font = TextClusterRX.Font

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the serial settings controls and fills TxtListCmd with the init command list for the
    ''' modem type in MyTNC, one command per line. Each list is read from its own INI key. The first
    ''' time, the key is empty, so a built-in default is stored and used, and later reads return the
    ''' stored and possibly user-edited copy. A MyTNC value matching no case leaves the list empty.
    ''' </summary>
    Private Sub GetTNCSetting()
        Try
            Dim ListSettings As String = ""
            Label3.Visible = True
            Label4.Visible = True
            Label9.Visible = True
            Label10.Visible = True
            TxtListCmd.Visible = True
            TxtMonitor.Visible = True
            CmbComPort.Visible = True
            CmbHandshake.Visible = True
            CmbComSpeed.Visible = True
            Select Case MyTNC
                Case modemtnc.DR_135_TP
                    ListSettings = LeggeFileIniBBlogger("ClusterConfiguration", "DR_135_TP")
                    ' An empty stored value means it was never saved, so the default is written
                    ' back and later runs read it from the file.
                    If ListSettings = "" Then
                        ListSettings = "ECHO OFF;AWLEN 8;BEACON EVERY 0;MON ON;MCOM ON;"
                        ListSettings = ListSettings & "CONOK OFF;LTMHEAD ON;LTMON 10;HB 1200;LOC E 0;"

                        ScriviFileIniBBlogger("ClusterConfiguration", "DR_135_TP", ListSettings)
                    End If
                Case modemtnc.TNC2
                    ListSettings = LeggeFileIniBBlogger("ClusterConfiguration", "TNC2")
                    If ListSettings = "" Then
                        ListSettings = "ECHO OFF;AWLEN 8;8BIT ON;HEADER ON;BEACON EVERY 0;"
                        ListSettings = ListSettings & "NEWMODE ON;NOMODE OFF;CONOK OFF;SENDPAC $0D;PACLEN 250;"
                        ListSettings = ListSettings & "MON ON;MCOM ON;PASSALL OFF;"
                        ScriviFileIniBBlogger("ClusterConfiguration", "TNC2", ListSettings)
                    End If
                Case modemtnc.KANTRONICS
                    ListSettings = LeggeFileIniBBlogger("ClusterConfiguration", "KANTRONICS")
                    If ListSettings = "" Then
                        ListSettings = "ECHO OFF;8BIT ON;HEADER ON;BEACON EVERY 0;NEWMODE ON;"
                        ListSettings = ListSettings & "NOMODE OFF;CONOK OFF;SENDPAC $0D;PACLEN 250;"
                        ListSettings = ListSettings & "Filter OFF;MON ON;MCOM ON;PASSALL OFF;"
                        ScriviFileIniBBlogger("ClusterConfiguration", "KANTRONICS", ListSettings)
                    End If
                Case modemtnc.PK_AUTOB
                    ListSettings = LeggeFileIniBBlogger("ClusterConfiguration", "PK_AUTOB")
                    If ListSettings = "" Then
                        ListSettings = "*~!cmd:!2;^C^C^C~!cmd:!2;EXPERT ON;ECHO OFF;AWLEN 8;"
                        ListSettings = ListSettings & "8BIT ON;Packet;ACRDISP 0;BBSMSGS OFF;MFILTER $0;"
                        ListSettings = ListSettings & "HEADER ON;BEACON EVERY 0;NEWMODE ON;NOMODE OFF;"
                        ListSettings = ListSettings & "CONOK OFF;SENDPAC $0D;PACLEN 250;MON 0;PASSALL OFF;"
                        ScriviFileIniBBlogger("ClusterConfiguration", "PK_AUTOB", ListSettings)
                    End If
                Case modemtnc.PK232
                    ListSettings = LeggeFileIniBBlogger("ClusterConfiguration", "PK232")
                    If ListSettings = "" Then
                        ListSettings = "*;AWLEN 8;CONS ON;DAYS ON;EXPERT ON;FLOW OFF;"
                        ListSettings = ListSettings & "MON 0;MS ON;PAR 0;START 0;STOP 0;DXFLOW OFF;"
                        ListSettings = ListSettings & "XFLOW OFF;XOFF 0;XON 0;"
                        ScriviFileIniBBlogger("ClusterConfiguration", "PK232", ListSettings)
                    End If

                Case modemtnc.UNKNOWN
                    ListSettings = LeggeFileIniBBlogger("ClusterConfiguration", "UNKNOWN")
                    If ListSettings = "" Then
                        ListSettings = "MON ON;"
                        ScriviFileIniBBlogger("ClusterConfiguration", "UNKNOWN", ListSettings)
                    End If

            End Select

            TxtListCmd.Clear()
            ' Empty pieces are skipped. For example, "MON ON;" splits into "MON ON" and "", which
            ' yields one line.
            Dim lista() As String = ListSettings.Split(";")
            For I As Integer = 0 To lista.Length - 1
                If lista(I) <> "" Then
                    TxtListCmd.Text &= lista(I) & vbLf
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows the current UTC time with a "z" suffix, for example 14:05:09z.
    ''' </summary>
    Private Sub TimerClock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerClock.Tick
        Try
            LblTime.Text = Now.ToUniversalTime.ToString("HH:mm:ss") & "z"
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Connects only when auto-connect is ticked and no session is active.
    ''' </summary>
    Public Sub Autoconnette()
        If CheckAutoConn.Checked = True And Connesso = False Then
            ConnetteCluster()
        End If
    End Sub
    ''' <summary>
    ''' Restores the band, WAC and mode check lists from one ";"-separated string. Parts 0–28 map to
    ''' the band items, 29–35 to the WAC items and 36–39 to the mode items. A string with fewer than
    ''' 40 parts ticks every item in all three lists. It then fills the two 20-row seek grids from
    ''' their own ";"-separated keys.
    ''' </summary>
    Private Sub SettingFilters()
        Try
            Dim Distribuzione As String = LeggeFileIniBBlogger("ClusterConfiguration", "LastFilterUsed")
            ' A stored string of exactly 78 characters gets "0;" in front, which moves every value
            ' one index later and gives band item 0 the value "0".
            If Distribuzione.Length = 78 Then Distribuzione = "0;" & Distribuzione
            Dim Setting As String()
            Setting = Distribuzione.Split(";")
            If Setting.Length >= 40 Then
                ' A part that CBool cannot convert stops loading at that item, and the items set
                ' before it keep their values.
                Try

                    CheckBandFilter.SetItemChecked(0, CBool(Setting(0)))
                    CheckBandFilter.SetItemChecked(1, CBool(Setting(1)))
                    CheckBandFilter.SetItemChecked(2, CBool(Setting(2)))
                    CheckBandFilter.SetItemChecked(3, CBool(Setting(3)))
                    CheckBandFilter.SetItemChecked(4, CBool(Setting(4)))
                    CheckBandFilter.SetItemChecked(5, CBool(Setting(5)))
                    CheckBandFilter.SetItemChecked(6, CBool(Setting(6)))
                    CheckBandFilter.SetItemChecked(7, CBool(Setting(7)))
                    CheckBandFilter.SetItemChecked(8, CBool(Setting(8)))
                    CheckBandFilter.SetItemChecked(9, CBool(Setting(9)))
                    CheckBandFilter.SetItemChecked(10, CBool(Setting(10)))
                    CheckBandFilter.SetItemChecked(11, CBool(Setting(11)))
                    CheckBandFilter.SetItemChecked(12, CBool(Setting(12)))
                    CheckBandFilter.SetItemChecked(13, CBool(Setting(13)))
                    CheckBandFilter.SetItemChecked(14, CBool(Setting(14)))
                    CheckBandFilter.SetItemChecked(15, CBool(Setting(15)))
                    CheckBandFilter.SetItemChecked(16, CBool(Setting(16)))
                    CheckBandFilter.SetItemChecked(17, CBool(Setting(17)))
                    CheckBandFilter.SetItemChecked(18, CBool(Setting(18)))
                    CheckBandFilter.SetItemChecked(19, CBool(Setting(19)))
                    CheckBandFilter.SetItemChecked(20, CBool(Setting(20)))
                    CheckBandFilter.SetItemChecked(21, CBool(Setting(21)))
                    CheckBandFilter.SetItemChecked(22, CBool(Setting(22)))
                    CheckBandFilter.SetItemChecked(23, CBool(Setting(23)))
                    CheckBandFilter.SetItemChecked(24, CBool(Setting(24)))
                    CheckBandFilter.SetItemChecked(25, CBool(Setting(25)))
                    CheckBandFilter.SetItemChecked(26, CBool(Setting(26)))
                    CheckBandFilter.SetItemChecked(27, CBool(Setting(27)))
                    CheckBandFilter.SetItemChecked(28, CBool(Setting(28)))


                    CheckWacFilter.SetItemChecked(0, CBool(Setting(29)))
                    CheckWacFilter.SetItemChecked(1, CBool(Setting(30)))
                    CheckWacFilter.SetItemChecked(2, CBool(Setting(31)))
                    CheckWacFilter.SetItemChecked(3, CBool(Setting(32)))
                    CheckWacFilter.SetItemChecked(4, CBool(Setting(33)))
                    CheckWacFilter.SetItemChecked(5, CBool(Setting(34)))
                    CheckWacFilter.SetItemChecked(6, CBool(Setting(35)))

                    CheckModeFilter.SetItemChecked(0, CBool(Setting(36)))
                    CheckModeFilter.SetItemChecked(1, CBool(Setting(37)))
                    CheckModeFilter.SetItemChecked(2, CBool(Setting(38)))
                    CheckModeFilter.SetItemChecked(3, CBool(Setting(39)))
                Catch ex As Exception
                End Try

            Else
                For i As Int16 = 0 To CheckBandFilter.Items.Count - 1
                    CheckBandFilter.SetItemChecked(i, True)
                Next
                For i As Int16 = 0 To CheckWacFilter.Items.Count - 1
                    CheckWacFilter.SetItemChecked(i, True)
                Next
                For i As Int16 = 0 To CheckModeFilter.Items.Count - 1
                    CheckModeFilter.SetItemChecked(i, True)
                Next

            End If

            Try
                ' The grid always has 20 rows. A stored list with fewer than 11 parts blanks all
                ' of them.
                GridSeekcalls.RowCount = 20
                Dim wrkstring As String = LeggeFileIniBBlogger("ClusterConfiguration", "Seekcallsigns").ToString
                Dim list() As String = wrkstring.Split(";")
                If list.Length >= 11 Then
                    For i As Int16 = 0 To 19
                        GridSeekcalls.Rows(i).Cells(0).Value = list(i)
                    Next
                Else
                    For i As Int16 = 0 To 19
                        GridSeekcalls.Rows(i).Cells(0).Value = ""
                    Next
                End If
            Catch ex As Exception

            End Try

            Try
                ' Same 20-row rule as the callsign grid, applied to the comment seek list.
                GridSeekcomment.RowCount = 20
                Dim wrkstring As String = LeggeFileIniBBlogger("ClusterConfiguration", "Seekcomment").ToString
                Dim list() As String = wrkstring.Split(";")
                If list.Length >= 11 Then
                    For i As Int16 = 0 To 19
                        GridSeekcomment.Rows(i).Cells(0).Value = list(i)
                    Next
                Else
                    For i As Int16 = 0 To 19
                        GridSeekcomment.Rows(i).Cells(0).Value = ""
                    Next
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the band button row from the ticked items of CheckBandFilter. Each new button is
    ''' 50×20 and shows the band's text. The button whose text equals the saved LastBandShow is
    ''' drawn bold red and becomes varTextBand. If no button matches, varTextBand keeps its previous
    ''' value.
    ''' </summary>
    Private Sub SettingFiltersShow()
        Try
            If FlowBands.Controls.Count > 0 Then
                ' Handlers are detached before the old buttons are removed so that none of them
                ' stays wired to ButtonBandsClick.
                For Each item As Button In FlowBands.Controls
                    RemoveHandler item.Click, AddressOf ButtonBandsClick
                Next
                ' The controls are copied out before Clear so the removed buttons can still be
                ' handed to DisposeOldButtons.
                Dim vecchi(FlowBands.Controls.Count - 1) As Control
                FlowBands.Controls.CopyTo(vecchi, 0)
                FlowBands.Controls.Clear()
                DisposeOldButtons(vecchi)
            End If
            For i As Int16 = 0 To CheckBandFilter.Items.Count - 1
                If CheckBandFilter.GetItemChecked(i) = True Then
                    Dim newpulsantino As New System.Windows.Forms.Button()
                    newpulsantino.Text = CheckBandFilter.Items(i).ToString
                    newpulsantino.AutoSize = False
                    newpulsantino.Size = New Size(50, 20)
                    newpulsantino.Font = New Font("Tahoma", 8, FontStyle.Regular)
                    newpulsantino.ForeColor = Color.Black
                    FlowBands.Controls.Add(newpulsantino)
                End If
            Next
            FlowBands.Refresh()
            Dim bandeshow As String = LeggeFileIniBBlogger("ClusterConfiguration", "LastBandShow")
            ' Handlers are attached in a second pass over the finished row, together with
            ' restoring the saved selection.
            For Each item As Button In FlowBands.Controls
                AddHandler item.Click, AddressOf ButtonBandsClick
                If bandeshow = item.Text Then
                    item.Font = New Font("Tahoma", 8, FontStyle.Bold)
                    item.ForeColor = Color.Red
                    varTextBand = item.Text
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Makes the clicked band the only one drawn bold red, saves it as LastBandShow, sets
    ''' varTextBand, and then calls UpdateGridBands so the band grid can use the new band.
    ''' </summary>
    Private Sub ButtonBandsClick(sender As Object, e As EventArgs)
        Try
            Dim pcurrent As Button = sender
            ' Resetting every button first keeps exactly one highlighted.
            For Each item As Button In FlowBands.Controls
                item.Font = New Font("Tahoma", 8, FontStyle.Regular)
                item.ForeColor = Color.Black
            Next

            pcurrent.Font = New Font("Tahoma", 8, FontStyle.Bold)
            pcurrent.ForeColor = Color.Red
            ScriviFileIniBBlogger("ClusterConfiguration", "LastBandShow", pcurrent.Text)
            varTextBand = pcurrent.Text
            UpdateGridBands()
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub


End Class
End Namespace
