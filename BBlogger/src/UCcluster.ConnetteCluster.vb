' Runs the cluster panel of the control: it connects to a node over a TCP socket or through a
' serial TNC, watches the link with timers, and styles and trims the two spot grids.
' ConnetteCluster opens the link, starts TimerAnnunci and TimerWatch and sets the ultimoOrario
' baseline. TimerWatch_Tick then calls Disconnetti when too much time passes. Disconnetti is also
' called from the button; it stops both timers, sends BYE, and resets Connesso and the buttons.
' Fonts and colours picked by the user are written to the INI file in the same "Name#Size#Style"
' form that SetGridStyle reads back. The onGrig flag is shared by both grids and suppresses
' auto-scroll while the mouse is over either one.
Partial Class UCcluster
    Inherits System.Windows.Forms.UserControl

    Private Sub SetGridStyle()
        Try
            ' Each grid is set up inside its own Try, so an error in the Gridspot setup, such as a
            ' bad INI value, still lets GridBands be styled.
            With Gridspot
                'non scala nel ridimensiomamento del controllo
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False

                .Font = New Drawing.Font("Courier New", 8, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 8, FontStyle.Italic)

                .MultiSelect = False
                .ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .Dock = DockStyle.Fill

                ' This replaces the italic header font set a few lines above with a bold copy of
                ' the grid font; the INI font below may replace it again.
                .ColumnHeadersDefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)

                'controllo i width
                Dim swidth As String = LeggeFileIniBBLogger("MainConfiguration", "ClusterWidthColumns")
                ' Both grids take their column widths from this same INI list, which is in column
                ' order.
                Dim vetswidth() As String = swidth.Split(CChar(";"))
                ' The loop stops one short of the last piece, so a list ending in ";" works:
                ' "60;80;120;" splits into four pieces and sets the widths of columns 0 to 2.
                For i As Short = 0 To vetswidth.Length - 2
                    .Columns(i).Width = CType(vetswidth(i), Integer)
                Next
                Dim scarattere As String = LeggeFileIniBBLogger("ClusterConfiguration", "GridSpotFont")
                Dim vetcarattere() As String = Nothing
                ' The font string is "Name#Size" or "Name#Size#Style", where Style is the integer
                ' FontStyle value written by Gridspot_MouseDown. For example, "Courier New#8#1"
                ' gives bold 8-point rows; headers are always bold.
                If scarattere <> "" Then
                    vetcarattere = scarattere.Split(CChar("#"))
                    If vetcarattere.Length = 2 Then
                        .RowsDefaultCellStyle.Font = New Drawing.Font(vetcarattere(0), CType(vetcarattere(1), Single), FontStyle.Regular, GraphicsUnit.Point)
                        .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font(vetcarattere(0), CType(vetcarattere(1), Single), FontStyle.Bold, GraphicsUnit.Point)
                    ElseIf vetcarattere.Length = 3 Then
                        .RowsDefaultCellStyle.Font = New Drawing.Font(vetcarattere(0), CType(vetcarattere(1), Single), CType(CInt(vetcarattere(2)), FontStyle), GraphicsUnit.Point)
                        .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font(vetcarattere(0), CType(vetcarattere(1), Single), FontStyle.Bold, GraphicsUnit.Point)
                    End If
                End If

                .AllowUserToOrderColumns = True
                ' The LotW column follows the checkbox from the start; CheckLotwCol_CheckedChanged
                ' keeps it in step afterwards.
                .Columns("Collotw").Visible = CheckLotwCol.Checked
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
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

                .Font = New Drawing.Font("Courier New", 8, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Courier New", 8, FontStyle.Italic)

                .MultiSelect = False
                .ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .Dock = DockStyle.Fill

                .ColumnHeadersDefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)

                'controllo i width
                Dim swidth As String = LeggeFileIniBBLogger("MainConfiguration", "ClusterWidthColumns")
                Dim vetswidth() As String = swidth.Split(CChar(";"))
                For i As Short = 0 To vetswidth.Length - 2
                    .Columns(i).Width = CType(vetswidth(i), Integer)
                Next
                Dim scarattere As String = LeggeFileIniBBLogger("ClusterConfiguration", "GridSpotFont")
                Dim vetcarattere() As String = Nothing
                If scarattere <> "" Then
                    ' Unlike Gridspot, GridBands does not check the piece count here and always
                    ' applies the style as Regular, with bold headers.
                    vetcarattere = scarattere.Split(CChar("#"))
                    .RowsDefaultCellStyle.Font = New Drawing.Font(vetcarattere(0), CType(vetcarattere(1), Single), FontStyle.Regular, GraphicsUnit.Point)
                    .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font(vetcarattere(0), CType(vetcarattere(1), Single), FontStyle.Bold, GraphicsUnit.Point)
                End If

                .AllowUserToOrderColumns = True
                .Columns("Collotw2").Visible = CheckLotwCol.Checked
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllHeaders
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One checkbox controls the matching LotW column in both grids at once.
    ''' </summary>
    Private Sub CheckLotwCol_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckLotwCol.CheckedChanged
        Try
            Gridspot.Columns("Collotw").Visible = CheckLotwCol.Checked
            GridBands.Columns("Collotw2").Visible = CheckLotwCol.Checked
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Gridspot_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles Gridspot.MouseLeave
        ' onGrig is shared with GridBands, so leaving either grid turns auto-scroll back on for
        ' both.
        onGrig = False
    End Sub
    Private Sub Gridspot_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Gridspot.MouseEnter

        ' Pointing at the grid holds its position only when CheckScroll is ticked; otherwise new
        ' rows keep scrolling the view.
        If CheckScroll.Checked Then
            onGrig = True
        Else
            onGrig = False
        End If
    End Sub
    Private Sub Gridspot_RowsAdded(ByVal sender As Object, ByVal e As DataGridViewRowsAddedEventArgs) Handles Gridspot.RowsAdded
        Try
            Dim idx As Integer = e.RowIndex
            ' Trimming starts once the grid holds more than twice numAutoClear rows, e.g. 201 rows
            ' when numAutoClear is 100. It then removes the numAutoClear + 1 oldest rows.
            If Gridspot.RowCount > numAutoClear * 2 Then
                For i As Short = 0 To numAutoClear
                    Gridspot.Rows.Remove(Gridspot.Rows(0))
                Next
                ' This shifts the new row's index down by the number of rows removed, so it still
                ' points at the row just added. For example, with numAutoClear 100 a row added at
                ' index 200 gives 201 rows, so 101 rows are removed and idx becomes 99.
                idx = idx - numAutoClear - 1
            End If
            ' Auto-scroll shows the new row near the top and selects it, unless the mouse is over
            ' a grid with CheckScroll ticked.
            If Not onGrig Then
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
        ' This has the same effect as Gridspot_MouseEnter: the flag is set only while CheckScroll
        ' is ticked.
        onGrig = CheckScroll.Checked
    End Sub
    Private Sub GridBands_RowsAdded(ByVal sender As Object, ByVal e As DataGridViewRowsAddedEventArgs) Handles GridBands.RowsAdded
        Try
            Dim idx As Integer = e.RowIndex
            ' The trimming and index shift here follow the same rule as Gridspot_RowsAdded.
            If GridBands.RowCount > numAutoClear * 2 Then
                For i As Short = 0 To numAutoClear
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
    Private Sub TimerWatch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerWatch.Tick
        Try
            ' The watchdog works from the seconds elapsed since ultimoOrario. Over 180 s it always
            ' disconnects. From 121 to 180 s it flips the Disconnect button between black and red
            ' on each tick as a warning; at 150 s, for example, the button blinks.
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
                ' Within 120 s, a live connection just keeps the buttons in the connected state.
                ' Without one, a pending connect is abandoned after 30 s.
                If Connesso Then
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
    ''' Disconnetti can be called from the button, from the watchdog or on a reconnect; the button
    ''' and Connesso reset at the end runs after the Try, so it happens even if sending BYE fails.
    ''' </summary>
    Public Sub Disconnetti()
        Try
            ' preDone is set here and cleared by ConnetteCluster before a new telnet connect,
            ' which marks the link as being torn down.
            preDone = True
            ' Both timers stop first, so the watchdog cannot call Disconnetti again while this
            ' call is still running.
            TimerAnnunci.Stop()
            TimerWatch.Stop()

            If OptTelnet.Checked Then
                ' BYE goes out before the socket disconnect starts, while the link can still carry
                ' it: sent to the end here, as Mono runs an asynchronous send beside BeginDisconnect.
                If oTcpClient IsNot Nothing Then
                    ' BYE is encoded in Windows-1252 with a CRLF ending, as a telnet line to the
                    ' node.
                    oTcpClient.Send(System.Text.Encoding.GetEncoding(1252).GetBytes("BYE" & ControlChars.CrLf))
                    ' BeginDisconnect(True) leaves the socket reusable and uses the same
                    ' AcceptConnection callback as the connect.
                    oTcpClient.BeginDisconnect(True, New AsyncCallback(AddressOf AcceptConnection), oTcpClient)
                End If

                ' The 200 ms pause gives the disconnect time to proceed before Stop is called.
                System.Threading.Thread.Sleep(200)
                [Stop]()
            End If

            ' On the radio link the node is sent BYE through the serial port instead.
            If OptRadio.Checked Then SendRS232("BYE")

        Catch ex As Exception
        End Try
        BtnConnect.Enabled = True
        BtnDisconnect.Enabled = False
        Connesso = False
    End Sub

    Private Sub TextClusterRX_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TextClusterRX.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim font As MyChar = ChangeFont(TextClusterRX.Font, TextClusterRX.ForeColor, False)
            TextClusterRX.Font = font.Carattere
            ' The font is saved as Name#Size#StyleInteger, the format the INI readers split on
            ' "#".
            ScriviFileIniBBlogger("ClusterConfiguration", "TextClusterRXFont", font.Carattere.Name & "#" & font.Carattere.Size & "#" & CType(font.Carattere.Style, Integer))
            ' The other RX-style views copy the new font; the TX box below has no such followers.
            AssignedToText()
        End If

    End Sub

    Private Sub TextClusterTX_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TextClusterTX.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim font As MyChar = ChangeFont(TextClusterTX.Font, TextClusterTX.ForeColor, False)
            TextClusterTX.Font = font.Carattere
            ScriviFileIniBBlogger("ClusterConfiguration", "TextClusterTXFont", font.Carattere.Name & "#" & font.Carattere.Size & "#" & CType(font.Carattere.Style, Integer))
        End If

    End Sub
    Private Sub Gridspot_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Gridspot.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Right-clicking either grid picks one font for both grids, and it is stored under the
            ' single GridSpotFont key that SetGridStyle reads for both.
            Dim font As MyChar = ChangeFont(Gridspot.RowsDefaultCellStyle.Font, Gridspot.RowsDefaultCellStyle.ForeColor, False)
            Try
                Gridspot.RowsDefaultCellStyle.Font = New Drawing.Font(font.Carattere, font.Carattere.Style)
                Gridspot.ColumnHeadersDefaultCellStyle.Font = New Drawing.Font(font.Carattere, FontStyle.Bold)
                GridBands.RowsDefaultCellStyle.Font = New Drawing.Font(font.Carattere, font.Carattere.Style)
                GridBands.ColumnHeadersDefaultCellStyle.Font = New Drawing.Font(font.Carattere, FontStyle.Bold)
            Catch ex As Exception
            End Try
            ScriviFileIniBBlogger("ClusterConfiguration", "GridSpotFont", font.Carattere.Name & "#" & font.Carattere.Size & "#" & CType(font.Carattere.Style, Integer))
        End If

    End Sub
    ''' <summary>
    ''' The result adds three parts: the measured height of a mixed-case alphabet, plus the font's
    ''' ascent and descent. Ascent and descent are scaled from design units by GetHeight() times
    ''' cell metric over em height. For example, 13.2 + 10.9 + 2.5 gives Ceiling(26.6) = 27 pixels.
    ''' </summary>
    Private Function CalculateFontHeight(ByVal font As Drawing.Font) As Integer
        Dim sampleText As String = "AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz"
        Dim textSize As SizeF

        ' The Graphics object is created for measuring only and is disposed at the end of the
        ' Using block.
        Using g As Drawing.Graphics = Me.CreateGraphics()
            textSize = g.MeasureString(sampleText, font)
        End Using

        ' Calcolo esatto delle componenti di altezza
        Dim ascentHeight As Single = font.GetHeight() * font.FontFamily.GetCellAscent(FontStyle.Regular) / font.FontFamily.GetEmHeight(FontStyle.Regular)
        ' These metrics always use the Regular style, whatever the font's own style is.
        Dim descentHeight As Single = font.GetHeight() * font.FontFamily.GetCellDescent(FontStyle.Regular) / font.FontFamily.GetEmHeight(FontStyle.Regular)

        Return CType(Math.Ceiling(textSize.Height + ascentHeight + descentHeight), Integer)
    End Function

    Private Sub LinkTelnetClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkTelnet.LinkClicked
        Try
            ' The page is opened only when a network is reported, and a localized message is shown
            ' otherwise.
            If My.Computer.Network.IsAvailable Then
                System.Diagnostics.Process.Start("https://www.dxcluster.info/telnet/index.php")
            Else
                MsgBox(BBL.GetResource("MsgNoRete"), MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Both transports clear the views and switch to the monitor tab first. The last node chosen in
    ''' each combo is saved even when the connect fails.
    ''' </summary>
    Private Sub ConnetteCluster()
        TextClusterRX.Clear()
        TextClusterTX.Clear()
        AnnullaViste()
        TabCluster.SelectedTab = TabMONITOR
        Try
            If OptTelnet.Checked Then
                If CmbListNodiTelnet.Text <> "" Then
                    'qui controlliamo se non c'è la rete e poi non facciamo nulla.
                    If My.Computer.Network.IsAvailable Then
                        ' Any earlier connection is stopped before a new socket is made, and
                        ' preDone is cleared so the new link is not treated as closing.
                        [Stop]()
                        preDone = False
                        Dim ipAddress As System.Net.IPAddress
                        Dim ipEndPoint As System.Net.IPEndPoint


                        GetMyPacketNode(CmbListNodiTelnet.Text)
                        TextClusterRX.Text = "Connecting " + CmbListNodiTelnet.Text + " ....."
                        ' The node's host name is resolved from CurrentNodePacket, filled for the
                        ' selected node, and the first returned address is used. The socket's
                        ' address family follows that address, so either IPv4 or IPv6 works.
                        ipAddress = System.Net.Dns.GetHostEntry(CurrentNodePacket.Address).AddressList(0)
                        ipEndPoint = New System.Net.IPEndPoint(ipAddress, CurrentNodePacket.Port)

                        oTcpClient = New System.Net.Sockets.Socket(ipEndPoint.AddressFamily, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)
                        ' The connect runs asynchronously and finishes in AcceptConnection. The
                        ' timers start at once, so TimerWatch's 30-second rule covers a connect
                        ' that never completes.
                        oTcpClient.BeginConnect(ipEndPoint, New AsyncCallback(AddressOf AcceptConnection), oTcpClient)
                        TimerAnnunci.Start()
                        TimerWatch.Start()
                        ' This sets the watchdog baseline. The radio branch below does not reset
                        ' it, so its timing counts from the last value set elsewhere.
                        ultimoOrario = Now
                    Else
                        MsgBox(BBL.GetResource("MsgNoRete"), MsgBoxStyle.Critical)
                    End If
                End If
            ElseIf OptRadio.Checked Then
                If CmbListNodiRadio.Text <> "" Then
                    GetMyPacketNode(CmbListNodiRadio.Text)
                    TextClusterRX.Text = "Connecting " + CmbListNodiRadio.Text + " ....."
                    ' Over radio, the TNC is told to connect to the node by name through the
                    ' serial port.
                    SendRS232("connect " + CmbListNodiRadio.Text)
                    TimerAnnunci.Start()
                    TimerWatch.Start()
                End If
            End If
        Catch ex As Exception
            ' A failure such as a DNS lookup error is shown both in the RX box and in a message
            ' box.
            TextClusterRX.Text = ex.Message
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ScriviFileIniBBLogger("ClusterConfiguration", "LastNodeRadioUsed", CmbListNodiRadio.Text)
        ScriviFileIniBBLogger("ClusterConfiguration", "LastNodeTelnetUsed", CmbListNodiTelnet.Text)
        TextClusterTX.Select()
    End Sub
    Private Sub BtnConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnConnect.Click
        ConnetteCluster()
    End Sub

    ''' <summary>
    ''' The mode labels go back to white, and every text and list view is emptied. Only Gridspot's
    ''' rows are cleared; GridBands keeps its rows.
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
            LblFT8.BackColor = Color.White
            LblFT4.BackColor = Color.White
            LblJT.BackColor = Color.White
            LblAM.BackColor = Color.White
            LblFM.BackColor = Color.White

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

    Private Sub BtnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClear.Click
        Cleartext()
    End Sub

    Private Sub BtnForeColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnForeColor.Click

        Dim vcolor As String
        Dim ColorDialog1 As New ColorDialog()
        ColorDialog1.Color = TextClusterRX.ForeColor
        ' On Cancel the dialog still holds the current colour it was given, so the value saved
        ' below is simply the unchanged colour.
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextClusterRX.ForeColor = ColorDialog1.Color

        End If
        ' The colour is stored as its signed ARGB integer; opaque white, for example, is stored as
        ' -1.
        vcolor = CType((ColorDialog1.Color).ToArgb, String)
        ScriviFileIniBBlogger("ClusterConfiguration", "ForeColorRx", vcolor)
        ColorDialog1.Dispose()
        AssignedToText()
    End Sub

    Private Sub BtnBackColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnBackColor.Click
        Dim vcolor As String
        Dim Colordialog1 As New ColorDialog()
        Colordialog1.Color = TextClusterRX.BackColor
        If Colordialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextClusterRX.BackColor = Colordialog1.Color

        End If
        vcolor = CType((Colordialog1.Color).ToArgb, String)
        ScriviFileIniBBlogger("ClusterConfiguration", "BackColorRx", vcolor)
        Colordialog1.Dispose()
        AssignedToText()

    End Sub

    Private Sub BtnMarkercolor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMarkercolor.Click

        Dim vcolor As String
        Dim Colordialog1 As New ColorDialog()
        Colordialog1.Color = Mcolor
        If Colordialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Mcolor = Colordialog1.Color
        End If
        Colordialog1.Dispose()
        vcolor = CType((Colordialog1.Color).ToArgb, String)
        ScriviFileIniBBlogger("ClusterConfiguration", "MarkerColor", vcolor)
        ' The button's background shows the current marker colour.
        BtnMarkercolor.BackColor = Mcolor
    End Sub
    ''' <summary>
    ''' TextClusterRX is the style source: the announcement, SH/DX, WWV and directory views copy its
    ''' colours and font.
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
    ''' The serial controls are shown first, then MyTNC picks the INI key whose command list is
    ''' used. The first time a key is empty, a built-in default is written to it, so later edits in
    ''' the INI file take effect.
    ''' </summary>
    Private Sub GetTNCSetting()
        Try
            Dim SettingTNC As String = ""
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
                    SettingTNC = LeggeFileIniBBLogger("ClusterConfiguration", "DR_135_TP")
                    If SettingTNC = "" Then
                        SettingTNC = "ECHO OFF;AWLEN 8;BEACON EVERY 0;MON ON;MCOM ON;"
                        SettingTNC += "CONOK OFF;LTMHEAD ON;LTMON 10;HB 1200;LOC E 0;"
                        ScriviFileIniBBLogger("ClusterConfiguration", "DR_135_TP", SettingTNC)
                    End If
                Case modemtnc.TNC2

                    SettingTNC = LeggeFileIniBBLogger("ClusterConfiguration", "TNC2")
                    If SettingTNC = "" Then
                        SettingTNC = "ECHO OFF;AWLEN 8;8BIT ON;HEADER ON;BEACON EVERY 0;"
                        SettingTNC += "NEWMODE ON;NOMODE OFF;CONOK OFF;SENDPAC $0D;PACLEN 250;"
                        SettingTNC += "MON ON;MCOM ON;PASSALL OFF;"
                        ScriviFileIniBBlogger("ClusterConfiguration", "TNC2", SettingTNC)
                    End If
                Case modemtnc.KANTRONICS

                    SettingTNC = LeggeFileIniBBLogger("ClusterConfiguration", "KANTRONICS")
                    If SettingTNC = "" Then
                        SettingTNC = "ECHO OFF;8BIT ON;HEADER ON;BEACON EVERY 0;NEWMODE ON;"
                        SettingTNC += "NOMODE OFF;CONOK OFF;SENDPAC $0D;PACLEN 250;"
                        SettingTNC += "Filter OFF;MON ON;MCOM ON;PASSALL OFF;"
                        ScriviFileIniBBlogger("ClusterConfiguration", "KANTRONICS", SettingTNC)
                    End If
                Case modemtnc.PK_AUTOB
                    SettingTNC = LeggeFileIniBBLogger("ClusterConfiguration", "PK_AUTOB")
                    If SettingTNC = "" Then
                        SettingTNC = "*~!cmd:!2;^C^C^C~!cmd:!2;EXPERT ON;ECHO OFF;AWLEN 8;"
                        SettingTNC += "8BIT ON;Packet;ACRDISP 0;BBSMSGS OFF;MFILTER $0;"
                        SettingTNC += "HEADER ON;BEACON EVERY 0;NEWMODE ON;NOMODE OFF;"
                        SettingTNC += "CONOK OFF;SENDPAC $0D;PACLEN 250;MON 0;PASSALL OFF;"
                        ScriviFileIniBBlogger("ClusterConfiguration", "PK_AUTOB", SettingTNC)
                    End If
                Case modemtnc.PK232
                    SettingTNC = LeggeFileIniBBLogger("ClusterConfiguration", "PK232")
                    If SettingTNC = "" Then
                        SettingTNC = "*;AWLEN 8;CONS ON;DAYS ON;EXPERT ON;FLOW OFF;"
                        SettingTNC += "MON 0;MS ON;PAR 0;START 0;STOP 0;DXFLOW OFF;"
                        SettingTNC += "XFLOW OFF;XOFF 0;XON 0;"
                        ScriviFileIniBBlogger("ClusterConfiguration", "PK232", SettingTNC)
                    End If
                Case modemtnc.UNKNOWN
                    SettingTNC = LeggeFileIniBBLogger("ClusterConfiguration", "UNKNOWN")
                    If SettingTNC = "" Then
                        SettingTNC = "MON ON;"
                        ScriviFileIniBBlogger("ClusterConfiguration", "UNKNOWN", SettingTNC)
                    End If
            End Select

            TxtListCmd.Clear()
            ' Commands are split on ";" and listed one per line, and empty pieces are skipped; for
            ' example, "MON ON;" gives the single line "MON ON".
            Dim vetcomand() As String = SettingTNC.Split(CChar(";"))
            For i As Integer = 0 To vetcomand.Length - 1
                If vetcomand(i) <> "" Then TxtListCmd.Text += vetcomand(i) + vbLf
            Next
        Catch ex As Exception
        End Try

    End Sub
    Private Sub TimerClock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerClock.Tick
        Try
            ' The clock shows UTC with a "z" suffix, for example "14:05:09z".
            LblTime.Text = Now.ToUniversalTime.ToString("HH:mm:ss") + "z"

        Catch ex As Exception
        End Try
    End Sub
    Public Sub Autoconnette()
        ' The auto-connect runs only when its checkbox is ticked and no connection is active, so
        ' calling it again while connected does nothing.
        If CheckAutoConn.Checked And Not Connesso Then
            ConnetteCluster()
        End If

    End Sub

End Class
