' Manages the cluster link over two transports, a serial TNC and a TCP telnet socket, and turns
' the text received on either into spot entries. Node settings come from the packetcluster table
' into CurrentNodePacket, and the combo boxes are filled from the same table. Serial lines
' (DataReceived) and socket chunks (ReceiveAsyncData) arrive on background threads and are
' marshalled with Invoke to Reception_SPOT on the UI thread. That method routes "DX de" lines to
' ElaborazioneSpot and other text to ElaborazioneInformazioni. While a preamble is pending
' (preDone False), it also saves the receive box to sFileP. TimerPreamble sends SH/DX and starts
' TimerEndSpots; either the "dxspider >" prompt or that 3-second timer sets preDone and calls
' ElaborazionePreambolo, which rewrites the saved listing into "DX de" lines for ElaborazioneSpot.
Imports BBlogger
Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports ICSharpCode.SharpZipLib
Imports System.Text
Imports System.Net.Sockets

Namespace Global.BBlogger
Partial Public Class UCcluster
    Inherits System.Windows.Forms.UserControl

#Region "ComboBox"

    ''' <summary>
    ''' Loads the node named ParName into CurrentNodePacket. Only Address, Port, Name and the login
    ''' fields are reset first, so if no row matches, Tipo and typeN keep their previous values. If
    ''' several rows share the name, the last one read wins. Exceptions are swallowed, leaving the
    ''' reset values in place.
    ''' </summary>
    Private Sub GetMyPacketNode(ParName As String)
        Try
            With CurrentNodePacket
                .Address = ""
                .Port = 0
                .Name = ""
                .UsrLogin = ""
                .UsrPsw = ""
                Dim selSQL As String = ""
                Dim dbRead As OleDbDataReader = Nothing
                selSQL = "SELECT * FROM packetcluster where pname=" & CTsql(ParName) & ""
                If OpenReaderDBcluster(selSQL, dbRead) = ClassBBlogger.SqlState.ExecSqlOK Then
                    If dbRead.HasRows Then
                        While dbRead.Read
                            With CurrentNodePacket
                                .Address = CStr(dbRead.Item("paddress"))
                                .Port = CInt(Val(dbRead.Item("pport")))
                                .Name = dbRead.Item("pname")
                                .UsrLogin = NTV(dbRead.Item("userlogin"), "")
                                .UsrPsw = NTV(dbRead.Item("usrpassword"), "")
                                .Tipo = NTV(dbRead.Item("ptype"), "")
                                ' A null or empty nodetype defaults to DXSPIDER. TimerPreamble
                                ' tests typeN to choose between the DXNET and counted SH/DX forms.
                                If NTV(dbRead.Item("nodetype"), "") = "" Then
                                    .typeN = "DXSPIDER"
                                Else
                                    .typeN = dbRead.Item("nodetype")
                                End If
                                TextMsgFrom.Text = VistaLogOM.MYCALL
                                ' Without a stored login, the station's own callsign is used as
                                ' the login.
                                If .UsrLogin = "" Then .UsrLogin = VistaLogOM.MYCALL
                            End With
                        End While
                    End If
                End If
                If dbRead IsNot Nothing Then dbRead.Close()
                dbRead = Nothing
            End With

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills both node combos from one query sorted by name. Rows with ptype "T" or "C" go to the
    ''' telnet list; any other value, including null, goes to the radio list.
    ''' </summary>
    Private Sub GetAllPacketNode()
        Try
            CmbListNodiRadio.Items.Clear()
            CmbListNodiTelnet.Items.Clear()
            Dim dbRead As OleDbDataReader = Nothing
            Dim selSQL As String = ""
            selSQL = "SELECT * FROM packetcluster order by pname asc"
            If OpenReaderDBcluster(selSQL, dbRead) = ClassBBlogger.SqlState.ExecSqlOK Then
                If dbRead.HasRows Then
                    While dbRead.Read
                        If NTV(dbRead.Item("ptype"), "") = "T" Or NTV(dbRead.Item("ptype"), "") = "C" Then
                            CmbListNodiTelnet.Items.Add(dbRead.Item("pname"))
                        Else
                            CmbListNodiRadio.Items.Add(dbRead.Item("pname"))
                        End If
                    End While
                End If
            End If
            CmbListNodiTelnet.Refresh()
            CmbListNodiRadio.Refresh()
            ' Restores the last-used node for each transport from the ini file; when nothing was
            ' stored, the first item is selected instead.
            CmbListNodiRadio.Text = LeggeFileIniBBlogger("ClusterConfiguration", "LastNodeRadioUsed")
            CmbListNodiTelnet.Text = LeggeFileIniBBlogger("ClusterConfiguration", "LastNodeTelnetUsed")
            If CmbListNodiRadio.Text = "" And CmbListNodiRadio.Items.Count > 0 Then CmbListNodiRadio.SelectedIndex = 0
            If CmbListNodiTelnet.Text = "" And CmbListNodiTelnet.Items.Count > 0 Then CmbListNodiTelnet.SelectedIndex = 0
            dbRead.Close()
            dbRead = Nothing
        Catch ex As Exception
        End Try
    End Sub

#End Region
#Region "RADIO"
    ''' <summary>
    ''' Saves the serial and TNC settings, switches the UI to radio mode and closes any telnet
    ''' socket through Stop. The port is not opened here: TimerRadio does that 500 ms later on the
    ''' UI thread.
    ''' </summary>
    Private Sub BtnSetRadio_Click(sender As System.Object, e As System.EventArgs) Handles BtnSetRadio.Click
        ComSpeed = CmbComSpeed.Text
        ComPort = CmbComPort.Text
        ScriviFileIniBBlogger("ClusterConfiguration", "ComSpeed", ComSpeed.ToString)
        ScriviFileIniBBlogger("ClusterConfiguration", "ComPort", ComPort)
        ScriviFileIniBBlogger("ClusterConfiguration", "HandShake", CmbHandshake.SelectedIndex.ToString)
        OptRadio.Checked = True
        Call [Stop]()
        ScriviFileIniBBlogger("ClusterConfiguration", "Radioenable", "1")
        ScriviFileIniBBlogger("ClusterConfiguration", "MYTNC", CInt(MyTNC).ToString)
        BtnConnect.Text = "Conn. [" & CmbListNodiRadio.Text & "]"
        Dim SzCmd As String = ""
        ' Joins the non-blank command lines with ";", so "A", "B" and an empty line are stored as
        ' "A;B;". They are saved under a key named after the selected TNC type.
        Dim szTmp() As String = TxtListCmd.Text.Replace(ControlChars.Cr, "").Split(ControlChars.Lf)
        For i As Integer = 0 To szTmp.Length - 1
            If szTmp(i) <> "" Then SzCmd &= szTmp(i) & ";"
        Next
        Select Case MyTNC
            Case modemtnc.DR_135_TP
                ScriviFileIniBBlogger("ClusterConfiguration", "DR_135_TP", SzCmd)
            Case modemtnc.TNC2
                ScriviFileIniBBlogger("ClusterConfiguration", "TNC2", SzCmd)
            Case modemtnc.KANTRONICS
                ScriviFileIniBBlogger("ClusterConfiguration", "KANTRONICS", SzCmd)
            Case modemtnc.PK_AUTOB
                ScriviFileIniBBlogger("ClusterConfiguration", "PK_AUTOB", SzCmd)
            Case modemtnc.PK232
                ScriviFileIniBBlogger("ClusterConfiguration", "PK232", SzCmd)
            Case modemtnc.UNKNOWN
                ScriviFileIniBBlogger("ClusterConfiguration", "UNKNOWN", SzCmd)
        End Select
        TimerRadio.Interval = 500
        TimerRadio.Start()
    End Sub

    Private Sub CmbTnc_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbTnc.SelectedIndexChanged
        ' The combo index is cast straight to modemtnc, so the item order in CmbTnc must match the
        ' enum order.
        MyTNC = CType(CmbTnc.SelectedIndex, modemtnc)
        GetTNCSetting()
    End Sub

    ''' <summary>
    ''' Replaces the serial port with a fresh 8N1 instance. Because RS232 is bound with a Handles
    ''' clause, assigning the new object moves the DataReceived handler to it. An open failure is
    ''' swallowed, and InitRS232 then finds the port closed and sends nothing.
    ''' </summary>
    Private Sub SetRs232()
        Try
            If RS232 IsNot Nothing Then
                RS232.Dispose()
            End If
            RS232 = New IO.Ports.SerialPort
            Dim HSK As String = LeggeFileIniBBlogger("ClusterConfiguration", "HandShake")
            With RS232
                If .IsOpen Then
                    .Close()
                End If
                .PortName = ComPort
                .BaudRate = ComSpeed
                .Parity = IO.Ports.Parity.None
                .DataBits = 8
                .StopBits = IO.Ports.StopBits.One
                ' The stored handshake, or else the combo index, is converted to the Handshake
                ' enum, so the combo order must follow the enum (None, XOnXOff, RequestToSend,
                ' RequestToSendXOnXOff).
                If HSK <> "" Then
                    .Handshake = CInt(HSK)
                Else
                    .Handshake = CmbHandshake.SelectedIndex
                End If
                .DtrEnable = True
                .RtsEnable = True
                ' Code page 1252 is used in both directions, matching SendDataIP and
                ' ReceiveAsyncData on the telnet side.
                .Encoding = System.Text.Encoding.GetEncoding(1252)
                .ReadTimeout = 500
                .WriteTimeout = 500
                .Open()
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends each line of TxtListCmd to the TNC, then busy-waits about 200 ms while pumping
    ''' messages so replies can reach the monitor. ntestRadio is True only for the length of this
    ''' loop.
    ''' </summary>
    Private Sub InitRS232()
        Try
            Cursor = Cursors.WaitCursor
            TxtMonitor.Clear()
            TxtMonitor.Visible = True
            ntestRadio = True
            If RS232.IsOpen Then
                ' Splitting only on LF leaves any CR at the end of each line; SendRS232 then
                ' appends its own CR.
                Dim szTmp() As String = TxtListCmd.Text.Split(ControlChars.Lf)
                Dim lastdate As DateTime = Now
                For i As Integer = 0 To szTmp.Length - 1
                    lastdate = Now.AddMilliseconds(200)
                    SendRS232(szTmp(i))
                    While (Now <= lastdate)
                        Application.DoEvents()
                    End While
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ntestRadio = False
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on the serial port's worker thread, so every control update goes through Invoke.
    ''' ReadLine waits for the port's NewLine; a 500 ms timeout raises an exception that is
    ''' swallowed here.
    ''' </summary>
    Private Sub RS232_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles RS232.DataReceived
        Try
            Dim inData As String = String.Empty
            inData = RS232.ReadLine
            TextClusterRX.Invoke(New Rx(AddressOf Reception_SPOT), New Object() {inData})
            ' Before the node session is connected, TNC output is echoed to the monitor box; once
            ' connected, the monitor is hidden.
            If Connesso = False Then
                TxtMonitor.Invoke(New Rx(AddressOf Rxmonitor), New Object() {inData})
            Else
                TxtMonitor.Invoke(New MethodInvoker(Sub() TxtMonitor.Visible = False))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TxtMonitor_DoubleClick(sender As System.Object, e As System.EventArgs) Handles TxtMonitor.DoubleClick
        TxtMonitor.Clear()
    End Sub
    Private Sub Rxmonitor(ByVal szInfo As String)
        Try
            If szInfo = "" Then Exit Sub
            TxtMonitor.AppendText(szInfo + ControlChars.Cr)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Both buffers are discarded before each write, so any received bytes not yet read are lost.
    ''' TextClusterTX is cleared even if the write fails.
    ''' </summary>
    Private Sub SendRS232(ParCmd As String)
        Try
            RS232.DiscardInBuffer()
            RS232.DiscardOutBuffer()
            RS232.Write(ParCmd & ControlChars.Cr)
        Catch ex As Exception
        End Try
        TextClusterTX.Text = ""
    End Sub

    Private Sub TimerRadio_Tick(sender As System.Object, e As System.EventArgs) Handles TimerRadio.Tick
        ' One-shot: stopping the timer first means the port is set up and initialised only once
        ' per BtnSetRadio click.
        TimerRadio.Stop()
        Call SetRs232()
        Call InitRS232()
    End Sub

#End Region
#Region "TELNET IP"
    ''' <summary>
    ''' Encodes with code page 1252, appends CRLF and sends asynchronously. SendAsyncData completes
    ''' the send using the socket passed as state. If no socket is set, nothing is sent, and errors
    ''' are swallowed.
    ''' </summary>
    Private Sub SendDataIP(ByVal data As String)
        Try
            Dim bytesSend() As Byte = System.Text.Encoding.GetEncoding(1252).GetBytes(data & ControlChars.CrLf)
            If Not (IsNothing(oTcpClient)) Then
                oTcpClient.BeginSend(bytesSend, 0, bytesSend.Length, SocketFlags.None, _
                                                New AsyncCallback(AddressOf SendAsyncData), oTcpClient)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes the socket and clears oTcpClient, so later SendDataIP calls do nothing. A receive
    ''' still pending then fails in EndReceive, and ReceiveAsyncData's Catch sets Connesso to False.
    ''' </summary>
    Private Sub [Stop]()
        Try
            If oTcpClient IsNot Nothing Then
                oTcpClient.Close()
            End If
            oTcpClient = Nothing
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Completes the asynchronous connect on the socket passed as state, then starts the receive
    ''' loop. ClassIpStateObject carries the socket and its buffer from one receive to the next.
    ''' </summary>
    Private Sub AcceptConnection(ByVal ar As System.IAsyncResult)
        Try
            Dim client As New ClassIpStateObject()
            client.workSocket = CType(ar.AsyncState, System.Net.Sockets.Socket)
            client.workSocket.EndConnect(ar)
            client.workSocket.BeginReceive(client.buffer, 0, client.BufferSize, SocketFlags.None, New AsyncCallback(AddressOf ReceiveAsyncData), client)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ReceiveAsyncData(ByVal ar As System.IAsyncResult)
        Try
            Dim bytesRead As Integer = 0
            Dim client As New ClassIpStateObject
            client = CType(ar.AsyncState, ClassIpStateObject)
            bytesRead = client.workSocket.EndReceive(ar)
            ' A zero-byte read means the remote end closed the connection; the loop stops without
            ' re-arming.
            If bytesRead = 0 Then
                Connesso = False
                Exit Sub
            End If
            client.data.Append(System.Text.Encoding.GetEncoding(1252).GetString(client.buffer, 0, bytesRead))
            ' The builder is replaced after every chunk, so no text accumulates across receives;
            ' only the decoded chunk below is used.
            client.data = Nothing
            client.data = New StringBuilder()
            Dim sDataIncoming As String = System.Text.Encoding.GetEncoding(1252).GetString(client.buffer, 0, bytesRead)
            ' Each chunk is passed on as received, so one line can arrive split over two calls to
            ' Reception_SPOT.
            TextClusterRX.Invoke(New Rx(AddressOf Reception_SPOT), New Object() {sDataIncoming})
            ' Re-arming with the same state object keeps the loop going until a zero-byte read or
            ' an exception.
            client.workSocket.BeginReceive(client.buffer, 0, client.BufferSize, SocketFlags.None, New AsyncCallback(AddressOf ReceiveAsyncData), client)
        Catch ex As Exception
            Connesso = False
        End Try
    End Sub

    Private Sub SendAsyncData(ByVal ar As System.IAsyncResult)
        Try
            Dim socket As System.Net.Sockets.Socket
            socket = CType(ar.AsyncState, System.Net.Sockets.Socket)
            socket.EndSend(ar)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "DIVERSI"

    ''' <summary>
    ''' Runs on the UI thread for both transports. It shows the text and then either processes spots
    ''' or advances the preamble capture.
    ''' </summary>
    Private Sub Reception_SPOT(szInfo As String)
        Try
            If szInfo = "" Then Exit Sub
            Dim inData As String = String.Empty
            inData = szInfo
            ' Strips characters 7 and 8 (bell and backspace) before the text is shown.
            For c As Byte = 7 To &H8
                inData = inData.Replace(Chr(c), "")
            Next
            TextClusterRX.AppendText(inData)
            ' Scrolls only when the chunk ends a line, so partial chunks do not make the view
            ' jump.
            If inData.EndsWith(ControlChars.Cr) Or inData.EndsWith(vbCrLf) Or inData.EndsWith(ControlChars.Lf) Then
                TextClusterRX.ScrollToCaret()
            End If
            ultimoOrario = Now
            If inData.Contains("DX de") Then
                ' A chunk can hold several spot lines, so it is split on CR. Trim then removes the
                ' LF left at the start of each piece.
                Dim spot As String() = inData.Split(ControlChars.Cr)
                If spot.Length < 1 Then Exit Sub
                Dim i As Short
                For i = 0 To spot.Length - 1
                    inData = spot(i)
                    inData = inData.Replace(vbCrLf, "").Trim
                    If CheckLogger.Checked Then LoggerSpotsOnFile(inData)
                    Call ElaborazioneSpot(inData)
                Next
            Else
                Call ElaborazioneInformazioni(inData)
                ' While the preamble is pending, the whole receive box is saved to sFileP on each
                ' non-spot chunk. The prompt arriving while TimerEndSpots runs marks the end of
                ' the SH/DX reply.
                If preDone = False And PreambleEnable.Checked Then
                    TextClusterRX.SaveFile(sFileP, RichTextBoxStreamType.TextTextOleObjs)
                    If inData.Trim.EndsWith("dxspider >") And TimerEndSpots.Enabled Then
                        preDone = True
                        TimerEndSpots.Stop()
                        Call ElaborazionePreambolo()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TimerPreamble_Tick(sender As System.Object, e As System.EventArgs) Handles TimerPreamble.Tick
        Try
            TimerPreamble.Stop()
            ' Sends the preamble request only on telnet, with a positive count, and only once per
            ' preamble. DXNET nodes get SH/DX without a count.
            If (preNum > 0) And (preDone = False) And OptTelnet.Checked Then
                Dim SzComando As String = "SH/DX " & preNum.ToString
                If CurrentNodePacket.typeN = "DXNET" Then SzComando = "SH/DX"
                ' If the prompt never arrives, TimerEndSpots finishes the preamble after 3
                ' seconds.
                TimerEndSpots.Interval = 3000
                TimerEndSpots.Start()
                InvioComandi(SzComando)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fallback end of the preamble. Setting preDone first stops Reception_SPOT from saving the
    ''' file again or calling ElaborazionePreambolo a second time.
    ''' </summary>
    Private Sub TimerEndSpots_Tick(sender As System.Object, e As System.EventArgs) Handles TimerEndSpots.Tick
        Try
            TimerEndSpots.Stop()
            preDone = True
            ElaborazionePreambolo()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub PreNumVal_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles PreNumVal.SelectedIndexChanged
        ' The selected text must parse as a Short. No Try surrounds this conversion.
        preNum = CShort(PreNumVal.Text)
    End Sub
    ''' <summary>
    ''' Reads the saved receive text, ignores everything up to a node prompt line, and rewrites each
    ''' later line ending with "&gt;" as a "DX de" line for ElaborazioneSpot. The file is deleted
    ''' afterwards, so the next capture starts empty.
    ''' </summary>
    Private Sub ElaborazionePreambolo()
        Try
            Dim linea As String = ""
            Dim pbuffer As String = ""
            Dim szF As String = ""
            Dim pNote As String = ""
            Dim pMode As String = ""
            Dim pUTC As String = ""
            Dim spotter As String = ""
            Dim DIni As Boolean = False
            Dim cc As String = ""
            If IO.File.Exists(sFileP) Then
                Using sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(sFileP)
                Do
                    linea = sr.ReadLine()
                    ' In VB, comparing with Nothing treats an empty string as equal, so blank
                    ' lines are skipped as well.
                    If Not linea = Nothing Then
                        pbuffer = String.Empty
                        cc = linea.ToLower
                        If cc.EndsWith("dxspider >") Or cc.EndsWith(" ccc >") Or cc.EndsWith(" arc >") Then
                            DIni = True
                        ElseIf linea.EndsWith(">") And DIni = True Then
                            ' The first four tokens are taken; a line with fewer throws, which
                            ' ends the whole pass and leaves the file in place. The text between
                            ' the fourth token and "<", and the token inside "<...>", become the
                            ' fifth and sixth fields.
                            Dim words As MatchCollection = Regex.Matches(linea, "\S+")
                            Dim fields As New List(Of String)
                            For i As Integer = 0 To 3
                                fields.Add(words(i).Value.Trim)
                            Next
                            Dim ini As Integer = linea.IndexOf("<"c)
                            Dim ist As Integer = linea.IndexOf(fields(3)) + fields(3).Length
                            Dim mid As String = linea.Substring(ist, ini - ist).Trim
                            fields.Add(mid)
                            Dim last As String = Regex.Match(linea, "<(\S+)>").Groups(1).Value.Trim
                            fields.Add(last)
                            spotter = fields(0)
                            szF = fields(1)
                            pNote = fields(3)
                            pMode = fields(4)
                            pUTC = fields(5)
                            ' For tokens 14025.0, JA1XYZ, x, 1230Z, then "CW" and "<IK1ABC>", this
                            ' builds "DX de IK1ABC: " padded to 17 (24 minus 7), then "14025.0
                            ' JA1XYZ", padded to 39, then "CW", padded to 70, then "1230Z".
                            ' PadRight never truncates.
                            pbuffer = "DX de " & pUTC.Trim & ": "
                            pbuffer = pbuffer.PadRight(24 - Len(spotter))
                            pbuffer = pbuffer & spotter & "  " & szF
                            pbuffer = pbuffer.PadRight(39)
                            pbuffer = pbuffer & pMode
                            pbuffer = pbuffer.PadRight(70)
                            pbuffer = pbuffer & pNote
                            Call ElaborazioneSpot(pbuffer)
                        End If
                    End If
                Loop Until linea Is Nothing
                End Using
                IO.File.Delete(sFileP)
            End If
        Catch ex As Exception
            Console.Write(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Parses one or more "DX de" spots from a line, resolves the country, applies the filters and
    ''' updates the labels, the grid and the standings.
    ''' </summary>
    Private Sub ElaborazioneSpot(arg As String)
        Try
            Dim spotLine As String = arg.Replace(vbCrLf, "").Trim
            Dim Zulu As String = String.Empty    'orario
            Dim qrg As String = String.Empty     'qrg
            Dim Frequenza As String = String.Empty
            Dim ut As String = String.Empty
            Dim call_ As String = String.Empty   'call spottato
            Dim spo As String = String.Empty
            Dim Nota As String = String.Empty
            Dim from As Double = 0
            Dim [Next] As Short = 0
            ' Replacing "DX de" with "§" and splitting lets one line carry several spots. Each
            ' piece is parsed independently.
            Dim tmp() As String = spotLine.Replace("DX de", "§").Split(New String() {"§"}, StringSplitOptions.RemoveEmptyEntries)
            Dim it As Short
            For it = 0 To tmp.Length - 1
                Nota = String.Empty
                Zulu = String.Empty
                qrg = String.Empty
                Frequenza = String.Empty
                call_ = String.Empty
                from = 0
                [Next] = 0
                ' Message pumping here and in the loops below lets other UI events, including
                ' another invoked Reception_SPOT, run before this call returns.
                Application.DoEvents()
                Dim word() As String = tmp(it).Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
                ' For " IK1ABC:  14025.0  JA1XYZ  CW  1230Z", the words are IK1ABC:, 14025.0,
                ' JA1XYZ, CW and 1230Z. The spotter becomes IK1ABC.
                If word.Length >= 4 And word(0).Contains(":") Then
                    spo = word(0).Replace(":", "").Trim
                    Dim i As Short
                    Dim K As Short
                    For i = 1 To word.Length - 1
                        Application.DoEvents()
                        ' The frequency is the first token whose first dot is second to last.
                        ' "14025.0" becomes 140250 × 100 = 14025000. The next non-empty token is
                        ' the callsign, and [Next] points just past it.
                        If word(i).IndexOf(".") = word(i).Length - 2 Then
                            from = CDbl(word(i).Replace(".", "")) * 100
                            If from > 0 Then
                                qrg = Fix(from)
                                For K = i + 1 To word.Length - 1
                                    Application.DoEvents()
                                    If word(K).Trim <> "" Then
                                        call_ = word(K).Trim
                                        [Next] = K + 1
                                        GoTo jump1
                                    End If
                                Next
                                Exit For
                            End If
                        End If
                    Next
jump1:
                    If Val(qrg) > 0 Then
                        ' Inserts dots every three digits from the right: "14025000" gives K = 8,
                        ' 5 and 2, producing "14.025.000" before FrequencyToString.
                        For K = qrg.Length To 0 Step -3
                            If K < qrg.Length And K > 0 Then qrg = qrg.Insert(K, ".")
                        Next
                        Frequenza = BBL.FrequencyToString(qrg)
                    End If
                    For K = [Next] To word.Length - 1
                        Application.DoEvents()
                        ' The time is the first 4- or 5-character token after the callsign that
                        ' ends in Z. "1230Z" gives "12.30." plus the current local seconds; a
                        ' non-numeric value falls back to the current UTC time.
                        If (word(K).Trim.Length = 5 Or word(K).Trim.Length = 4) And word(K).Trim.ToUpper.EndsWith("Z") = True Then
                            ut = word(K).Trim.ToUpper.Replace("Z", "")
                            If IsNumeric(ut) Then
                                Zulu = ut.Insert(2, ".") & "." & Now.ToString("ss")
                            Else
                                Zulu = Now.ToUniversalTime.ToString("HH:mm:ss")
                            End If
                            ' The note is every word between the callsign and the time token, e.g.
                            ' "CW". Without a time token, both the note and the time stay empty.
                            For i = [Next] To K - 1
                                Nota &= word(i).Trim & " "
                            Next
                            Exit For
                        End If
                    Next
                    Nota = Nota.Trim
                    ' Slots: frequency, call, note, time, spotter, country, short azimuth, long
                    ' azimuth, band.
                    Dim sfreq() As String = {"", "", "", "", "", "", "", "", ""}
                    ' For CW_SKIMMER nodes, the else branch below skips the band, mode and spotter
                    ' filters and adds no GridLogSpot row.
                    If CurrentNodePacket.typeN <> "CW_SKIMMER" Then
                        If FiltroBanda(Val(Frequenza)) And FiltroModo(Val(Frequenza)) Then
                            ' Only the first DXCC match for today's date is used; a callsign with
                            ' no match is dropped.
                            Dim dxccFound As List(Of ClassDXCC.DXCC) = BBL.ObjDxcc.GetDXCC_Info(call_, Now.Date)
                            If dxccFound.Count > 0 Then
                                If FiltroWac(spo) Then
                                    sfreq(0) = Frequenza
                                    sfreq(1) = call_
                                    sfreq(2) = Nota
                                    sfreq(3) = Zulu
                                    sfreq(4) = spo
                                    sfreq(5) = dxccFound.Item(0).COUNTRY
                                    LabelSpot.Text = call_
                                    LblCountry.Text = "DXCC  :   " & dxccFound.Item(0).COUNTRY
                                    LblFREQ.Text = "Freq. :   " & Frequenza & " Mhz"
                                    LblNote.Text = "Note  : " & Nota
                                    LblUTC.Text = "UTC   :   " & Zulu
                                    Dim bearing As ClassGeo.DIST_AZIMUTH = BBL.LocatorToBearingShort(dxccFound.Item(0).LOCATOR, "")
                                    LblbearingShort.Text = "QRB > " & CStr(bearing.Dist) & " km - Short : " & CStr(bearing.ShortAz) & "° Long : " & CStr(bearing.LongAz) & "°"
                                    sfreq(6) = bearing.ShortAz & "°"
                                    sfreq(7) = bearing.LongAz & "°"
                                    sfreq(8) = FreqToBandShow(Val(Frequenza))
                                    ' cRow is read before Rows.Add and is used as the index of the
                                    ' cells filled for the added row.
                                    Dim cRow As Integer = GridLogSpot.RowCount
                                    With GridLogSpot
                                        .Rows.Add()
                                        .Rows(cRow).Cells("coldate").Value = Now
                                        .Rows(cRow).Cells("colfreq").Value = Frequenza
                                        .Rows(cRow).Cells("coldxcc").Value = dxccFound.Item(0).CODEDXCC.ToString
                                        .Rows(cRow).Cells("colprefix").Value = call_
                                        UpdateStandings(dxccFound.Item(0).CODEDXCC, Frequenza)
                                        ' The raw spot text is rebuilt with its "DX de" prefix,
                                        ' which the split above removed.
                                        UpdateGridSpot(sfreq, dxccFound.Item(0), "DX de" & tmp(it))
                                    End With
                                    bearing = Nothing
                                End If
                                dxccFound = Nothing
                            End If
                        End If
                    Else
                        Dim dxccFound As List(Of ClassDXCC.DXCC) = BBL.ObjDxcc.GetDXCC_Info(call_, Now.Date)
                        If dxccFound.Count > 0 Then
                            sfreq(0) = Frequenza
                            sfreq(1) = call_
                            sfreq(2) = Nota
                            sfreq(3) = Zulu
                            sfreq(4) = spo
                            sfreq(5) = dxccFound.Item(0).COUNTRY
                            LabelSpot.Text = call_
                            LblCountry.Text = "DXCC  :   " & dxccFound.Item(0).COUNTRY
                            LblFREQ.Text = "Freq. :   " & Frequenza & " Mhz"
                            LblNote.Text = "Note  :   " & Nota
                            LblUTC.Text = "UTC   :   " & Zulu
                            Dim bearing As ClassGeo.DIST_AZIMUTH = BBL.LocatorToBearingShort(dxccFound.Item(0).LOCATOR, "")
                            LblbearingShort.Text = "QRB > " & CStr(bearing.Dist) & " km - Short : " & CStr(bearing.ShortAz) & "° Long : " & CStr(bearing.LongAz) & "°"
                            sfreq(6) = bearing.ShortAz & "°"
                            sfreq(7) = bearing.LongAz & "°"
                            sfreq(8) = FreqToBandShow(Val(Frequenza))
                            bearing = Nothing
                            UpdateStandings(dxccFound.Item(0).CODEDXCC, Frequenza)
                            UpdateGridSpot(sfreq, dxccFound.Item(0), "DX de" & tmp(it))
                        End If
                        dxccFound = Nothing
                    End If

                End If
            Next


        Catch ex As Exception
        End Try
    End Sub


#End Region

End Class
End Namespace
