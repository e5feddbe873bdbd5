' Manages the cluster window's settings, its packet cluster nodes and its serial TNC link. Column
' widths, option checkboxes, filters and search lists go to and come from the INI file through
' ScriviFileIniBBlogger and LeggeFileIniBBLogger. Nodes live in the packetcluster table and are
' sorted into a radio or a telnet combo by their ptype. Editing or adding a node goes through the
' FormNodeCluster dialog, after which both lists are reloaded. For the radio link, BtnSetRadio
' saves the port settings and starts TimerRadio, whose single tick opens the port and sends the
' init commands. Lines received on the serial port are marshalled back to the UI thread with
' Invoke.
#Region "IMPORT"
Imports System.Net.Sockets
Imports System.Text
Imports System.Drawing.Color
#End Region

Partial Public Class FormCluster
  Inherits WeifenLuo.WinFormsUI.Docking.DockContent

#Region "DIR"
  ''' <summary>
  ''' Puts ListDIR in details view with seven columns. Widths come from the semicolon list that
  ''' SalvaConfig stores under ClusterListDir. For example, "50;50;50;70;70;50;300;" splits into
  ''' eight parts, and the trailing empty one is ignored because only indices 0 to 6 are read. A
  ''' short or non-numeric list throws inside the Try, and the columns added before the failure are
  ''' kept.
  ''' </summary>
  Private Sub SettingDirList()
    Try
      With ListDIR
        .View = View.Details
        .LabelEdit = False
        .AllowColumnReorder = True
        .CheckBoxes = False
        .FullRowSelect = True
        .GridLines = False
      End With
      Dim Shape As String
      Dim split() As String
      Shape = LeggeFileIniBBLogger("ClusterConfiguration", "ClusterListDir")
      ' An empty key, such as on first run, falls back to the fixed default widths below.
      If Not Shape = "" Then
        split = Shape.Split(";"c)
        ListDIR.Columns.Add("Msg", CInt(split(0)))
        ListDIR.Columns.Add("Size", CInt(split(1)))
        ListDIR.Columns.Add("To", CInt(split(2)))
        ListDIR.Columns.Add("From", CInt(split(3)))
        ListDIR.Columns.Add("Date", CInt(split(4)))
        ListDIR.Columns.Add("Time", CInt(split(5)))
        ListDIR.Columns.Add("Subject", CInt(split(6)))
      Else
        With ListDIR
          .Columns.Add("Msg", 50)
          .Columns.Add("Size", 50)
          .Columns.Add("To", 50)
          .Columns.Add("From", 70)
          .Columns.Add("Date", 70)
          .Columns.Add("Time", 50)
          .Columns.Add("Subject", 300)
        End With
      End If
    Catch ex As Exception
    End Try
  End Sub

#End Region

#Region "COMMON"

  ''' <summary>
  ''' The radio and telnet versions of the delete, add and edit buttons share the same resource
  ''' strings.
  ''' </summary>
  Public Sub LoadLanguage()
    BtnClear.Text = BBL.GetResource("String213")
    BtnSendSpot.Text = BBL.GetResource("String216")
    BtnDeleteNodeRadio.Text = BBL.GetResource("String217")
    BtnDeleteNodeTelnet.Text = BBL.GetResource("String217")
    BtnAddNodeRadio.Text = BBL.GetResource("String218")
    BtnAddNodeTelnet.Text = BBL.GetResource("String218")
    BtnEditNodeRadio.Text = BBL.GetResource("String31")
    BtnEditNodeTelnet.Text = BBL.GetResource("String31")
    ToolTip1.SetToolTip(LabelSpot, BBL.GetResource("String221"))
  End Sub

  ''' <summary>
  ''' Writes each checkbox as "1" or "0" plus the filter, search and layout values to the INI file.
  ''' Everything sits in one Try, so an exception partway through silently skips the remaining
  ''' writes.
  ''' </summary>
  Private Sub SalvaConfig()
    Try
      ScriviFileIniBBlogger("ClusterConfiguration", "IconNotify", CStr(IIf(CheckNotify.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "Audiospot", CStr(IIf(CheckSpeech.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "NewOneNotify", CStr(IIf(CheckDx.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "NewOneNotifyWpx", CStr(IIf(CheckWpx.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "NewOneNotifyWaz", CStr(IIf(CheckWaz.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "BeepSpot", CStr(IIf(CheckBeep.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "SpotQso", CStr(IIf(CheckSpotQso.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "MarkerEnable", CStr(IIf(CheckMarker.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "CheckCalls", CStr(IIf(CheckCallsign.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "CheckRemarks", CStr(IIf(CheckComment.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "CheckLotW", CStr(IIf(CheckLotwCol.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "AutoConnect", CStr(IIf(CheckAutoConn.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "CheckLogger", CStr(IIf(CheckLogger.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "CheckScrollLock", CStr(IIf(CheckScroll.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "CopyNoteCluster", CStr(IIf(CheckCopyNote.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "PreambleEnable", CStr(IIf(PreambleEnable.Checked = True, "1", "0")))
      ScriviFileIniBBlogger("ClusterConfiguration", "PreNumVal", PreNumVal.Text)
      ScriviFileIniBBlogger("ClusterConfiguration", "AutoClearNumber", CStr(CInt(numAutoClear)))
      ' Band, WAC and mode checks are joined in that order into one flat list with one flag per
      ' item. For example, three bands with only the second checked, two WAC items unchecked and
      ' one checked mode give "0;1;0;0;0;1;". Reading it back depends on the same item counts and
      ' order.
      Dim [cStr] As String = String.Empty
      For i As Short = 0 To CheckBandFilter.Items.Count - 1
        [cStr] = [cStr] & IIf(CheckBandFilter.GetItemChecked(i) = True, "1", "0") & ";"
      Next
      For i As Short = 0 To CheckWacFilter.Items.Count - 1
        [cStr] = [cStr] & IIf(CheckWacFilter.GetItemChecked(i) = True, "1", "0") & ";"
      Next
      For i As Short = 0 To CheckModeFilter.Items.Count - 1
        [cStr] = [cStr] & IIf(CheckModeFilter.GetItemChecked(i) = True, "1", "0") & ";"
      Next
      ScriviFileIniBBlogger("ClusterConfiguration", "LastFilterUsed", [cStr])
      ' If neither option is checked, Radioenable is left as it was.
      If OptRadio.Checked = True Then ScriviFileIniBBlogger("ClusterConfiguration", "Radioenable", "1") Else If OptTelnet.Checked = True Then ScriviFileIniBBlogger("ClusterConfiguration", "Radioenable", "0")
      Dim sS As String = ""
      Dim sC As String = ""
      ' Only the first cell of each row is saved. A row whose cell has no value adds just a ";".
      For Each row As DataGridViewRow In GridSeekcalls.Rows
        sS = sS & row.Cells(0).Value & ";"
      Next
      For Each row As DataGridViewRow In GridSeekcomment.Rows
        sC = sC & row.Cells(0).Value & ";"
      Next
      ScriviFileIniBBlogger("ClusterConfiguration", "Seekcomment", sC)
      ScriviFileIniBBlogger("ClusterConfiguration", "Seekcallsigns", sS)
      ScriviFileIniBBlogger("MainConfiguration", "SplitterCluster", CStr(SplitContainer1.SplitterDistance))
      Dim par As String = String.Empty
      ' Gridspot widths are saved in column index order, so the column order must match when they
      ' are restored.
      For i As Short = 0 To Gridspot.ColumnCount - 1
        par = par & CStr(Gridspot.Columns(i).Width) & ";"
      Next
      ScriviFileIniBBlogger("MainConfiguration", "ClusterWidthColumns", par)
      par = ""
      ' This produces the width list that SettingDirList reads back at startup.
      For i As Integer = 0 To ListDIR.Columns.Count - 1
        par = par & CStr(ListDIR.Columns(i).Width) & ";"
      Next
      ScriviFileIniBBlogger("ClusterConfiguration", "ClusterListDir", par)
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' The combo and option handlers below all refresh the connect button caption through
  ''' SelectionOptNode.
  ''' </summary>
  Private Sub CmbListNodiTelnet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbListNodiTelnet.SelectedIndexChanged
    SelectionOptNode()
  End Sub

  Private Sub CmbListNodiRadio_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbListNodiRadio.SelectedIndexChanged
    SelectionOptNode()
  End Sub

  Private Sub OptRadio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptRadio.CheckedChanged
    SelectionOptNode()
  End Sub

  Private Sub OptTelnet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptTelnet.CheckedChanged
    SelectionOptNode()
  End Sub

  ''' <summary>
  ''' A user click on Radio disables the preamble option and saves the config at once. The Telnet
  ''' click does the reverse.
  ''' </summary>
  Private Sub OptRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptRadio.Click
    PreambleEnable.Enabled = False
    SalvaConfig()
  End Sub

  Private Sub OptTelnet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptTelnet.Click
    PreambleEnable.Enabled = True
    SalvaConfig()
  End Sub

  ''' <summary>
  ''' Shows the node of the active transport. For example, telnet node NODE1 gives "Conn. [NODE1]".
  ''' With neither option checked, the caption stays unchanged.
  ''' </summary>
  Private Sub SelectionOptNode()
    If OptRadio.Checked = True Then BtnConnect.Text = "Conn. [" + CmbListNodiRadio.Text + "]" Else If OptTelnet.Checked = True Then BtnConnect.Text = "Conn. [" + CmbListNodiTelnet.Text + "]"
  End Sub

  ''' <summary>
  ''' Loads the selected node into CurrentNodePacket, hands that record to the dialog, and then
  ''' reloads both combos from the database after the dialog closes.
  ''' </summary>
  Private Sub BtnEditNodeTelnet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEditNodeTelnet.Click
    If CmbListNodiTelnet.Text = "" Then Exit Sub
    Dim node As New FormNodeCluster
    GetMyPacketNode(CmbListNodiTelnet.Text)
    node.NODO = CurrentNodePacket
    node.ShowDialog()
    GetAllPacketNode()
    If node.NODO.Name = CmbListNodiTelnet.Text Then
      CmbListNodiTelnet.Text = node.NODO.Name
    End If
    node.Dispose()
  End Sub

  ''' <summary>
  ''' Same flow as the telnet edit, but for the radio combo.
  ''' </summary>
  Private Sub BtnEditNodeRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEditNodeRadio.Click
    If CmbListNodiRadio.Text = "" Then Exit Sub
    Dim node As New FormNodeCluster
    GetMyPacketNode(CmbListNodiRadio.Text)
    node.NODO = CurrentNodePacket
    node.ShowDialog()
    GetAllPacketNode()
    If node.NODO.Name = CmbListNodiRadio.Text Then
      CmbListNodiRadio.Text = node.NODO.Name
    End If
    node.Dispose()
  End Sub

  ''' <summary>
  ''' Opens the dialog with a blank record of type "R" and the login preset to the station callsign.
  ''' The lists are reloaded whatever the dialog's outcome.
  ''' </summary>
  Private Sub BtnAddNodeRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNodeRadio.Click
    Dim node As New FormNodeCluster
    With node
      .NODO.Name = ""
      .NODO.Tipo = "R"
      .NODO.Address = ""
      .NODO.Port = 0
      .NODO.UsrLogin = VistaLogOM.MYCALL
      .NODO.UsrPsw = ""
    End With

    node.ShowDialog()
    node.Dispose()
    GetAllPacketNode()
  End Sub

  ''' <summary>
  ''' Same as the radio add, but the record type is "T", so the node lands in the telnet combo after
  ''' reload.
  ''' </summary>
  Private Sub BtnAddNodeTelnet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddNodeTelnet.Click
    Dim node As New FormNodeCluster
    With node
      .NODO.Name = ""
      .NODO.Tipo = "T"
      .NODO.Address = ""
      .NODO.Port = 0
      .NODO.UsrLogin = VistaLogOM.MYCALL
      .NODO.UsrPsw = ""
    End With
    node.ShowDialog()
    node.Dispose()
    GetAllPacketNode()
  End Sub

  ''' <summary>
  ''' Deletes by name only after a Yes answer. Single quotes are doubled so the name stays a valid
  ''' SQL literal, so O'NODE becomes 'O''NODE'.
  ''' </summary>
  Private Sub BtnDeleteNodeRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDeleteNodeRadio.Click
    If CmbListNodiRadio.Text = "" Then Exit Sub
    If MsgBox(BBL.GetResource("String26") + " : " + CmbListNodiRadio.Text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
      Dim Sql As String = "DELETE from packetcluster where pname='" + CmbListNodiRadio.Text.Replace("'", "''") + "'"
      ExecSqlOnDBcluster(Sql)
      GetAllPacketNode()
    End If
  End Sub

  ''' <summary>
  ''' Same confirmation and delete as for radio, using the telnet combo's name.
  ''' </summary>
  Private Sub BtnDeleteNodeTelnet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDeleteNodeTelnet.Click
    If CmbListNodiTelnet.Text = "" Then Exit Sub
    If MsgBox(BBL.GetResource("String26") + " : " + CmbListNodiTelnet.Text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
      Dim Sql As String = "DELETE from packetcluster where pname='" + CmbListNodiTelnet.Text.Replace("'", "''") + "'"
      ExecSqlOnDBcluster(Sql)
      GetAllPacketNode()
    End If
  End Sub

  ''' <summary>
  ''' Clears CurrentNodePacket and then fills it from the packetcluster row whose pname matches. If
  ''' several rows match, the last one read wins. If none matches, the fields cleared here stay
  ''' blank, but Tipo and typeN keep their previous values.
  ''' </summary>
  Private Sub GetMyPacketNode(ByVal ParName As String)
    Try
      CurrentNodePacket.Address = ""
      CurrentNodePacket.Port = 0
      CurrentNodePacket.Name = ""
      CurrentNodePacket.UsrLogin = ""
      CurrentNodePacket.UsrPsw = ""
      Dim Sql As String = ""
      Dim aReader As OleDb.OleDbDataReader = Nothing
      Sql = "SELECT * FROM packetcluster where pname=" & CTsql(ParName) & ""
      If OpenReaderDBcluster(Sql, aReader) = ClassBBlogger.SqlState.ExecSqlOK Then
        If aReader.HasRows = True Then
          Do While aReader.Read()
            CurrentNodePacket.Address = CStr(aReader("paddress"))
            ' Val takes the leading number, so "8000x" gives 8000 and text with no digits gives 0.
            CurrentNodePacket.Port = CInt(Val(aReader("pport")))
            CurrentNodePacket.Name = CStr(aReader("pname"))
            CurrentNodePacket.UsrLogin = CStr(NTV(aReader("userlogin"), ""))
            CurrentNodePacket.UsrPsw = CStr(NTV(aReader("usrpassword"), ""))
            CurrentNodePacket.Tipo = CStr(NTV(aReader("ptype"), ""))
            ' A null or empty nodetype defaults to "DXSPIDER".
            If NTV(aReader("nodetype"), "") = "" Then CurrentNodePacket.typeN = "DXSPIDER" Else CurrentNodePacket.typeN = CStr(aReader("nodetype"))
            TextMsgFrom.Text = VistaLogOM.MYCALL
            ' A node with no stored login uses the station callsign.
            If CurrentNodePacket.UsrLogin = "" Then CurrentNodePacket.UsrLogin = VistaLogOM.MYCALL
          Loop
        End If
      End If
      If aReader IsNot Nothing Then aReader.Close()
      aReader = Nothing
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Rebuilds both node combos in name order. Rows with ptype "T" or "C" go to telnet, and any
  ''' other value, including null, goes to radio. Afterwards the last used names are restored from
  ''' the INI file.
  ''' </summary>
  Private Sub GetAllPacketNode()
    Try
      CmbListNodiRadio.Items.Clear()
      CmbListNodiTelnet.Items.Clear()
      Dim Sql As String = ""
      Dim aReader As OleDb.OleDbDataReader = Nothing
      Sql = "SELECT * FROM packetcluster order by pname asc"
      If OpenReaderDBcluster(Sql, aReader) = ClassBBlogger.SqlState.ExecSqlOK Then
        If aReader.HasRows = True Then
          Do While aReader.Read()
            If CStr(NTV(aReader("ptype"), "")) = "T" Or CStr(NTV(aReader("ptype"), "")) = "C" Then
              CmbListNodiTelnet.Items.Add(aReader("pname"))
            Else
              CmbListNodiRadio.Items.Add(aReader("pname"))
            End If
          Loop
        End If
      End If
      If aReader IsNot Nothing Then aReader.Close()
      aReader = Nothing
      CmbListNodiRadio.Text = LeggeFileIniBBLogger("ClusterConfiguration", "LastNodeRadioUsed")
      CmbListNodiTelnet.Text = LeggeFileIniBBLogger("ClusterConfiguration", "LastNodeTelnetUsed")
      ' If there is no remembered name but the list has nodes, the first node is selected.
      If CmbListNodiRadio.Text = "" And CmbListNodiRadio.Items.Count > 0 Then CmbListNodiRadio.SelectedIndex = 0
      If CmbListNodiTelnet.Text = "" And CmbListNodiTelnet.Items.Count > 0 Then CmbListNodiTelnet.SelectedIndex = 0
    Catch ex As Exception
    End Try
  End Sub


#End Region

#Region "COMM"
  ''' <summary>
  ''' Saves the serial settings and the TNC type, switches to radio mode, and stores the non-empty
  ''' lines of TxtListCmd as a semicolon list under the INI key named after the selected TNC. The
  ''' port is not opened here.
  ''' </summary>
  Private Sub BtnSetRadio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetRadio.Click

    ComSpeed = CShort(CmbComSpeed.Text)
    ComPort = CmbComPort.Text

    ScriviFileIniBBlogger("ClusterConfiguration", "ComSpeed", ComSpeed.ToString)
    ScriviFileIniBBlogger("ClusterConfiguration", "ComPort", ComPort)
    ScriviFileIniBBlogger("ClusterConfiguration", "HandShake", CStr(CmbHandshake.SelectedIndex))

    OptRadio.Checked = True
    [Stop]()
    ScriviFileIniBBlogger("ClusterConfiguration", "Radioenable", "1")
    ScriviFileIniBBlogger("ClusterConfiguration", "MYTNC", CStr(CInt(MyTNC)))
    BtnConnect.Text = "Conn. [" + CmbListNodiRadio.Text + "]"
    Dim PassaCmd As String = ""
    Dim ListCmd As String() = TxtListCmd.Text.Split(ControlChars.Lf)
    For j As Integer = 0 To ListCmd.Length - 1
      If Not ListCmd(j) = "" Then PassaCmd = PassaCmd + ListCmd(j) + ";"
    Next
    ' Each TNC type keeps its own command list, so switching TNC does not overwrite another type's
    ' commands.
    Select Case MyTNC
      Case modemtnc.DR_135_TP : ScriviFileIniBBlogger("ClusterConfiguration", "DR_135_TP", PassaCmd)
      Case modemtnc.TNC2 : ScriviFileIniBBlogger("ClusterConfiguration", "TNC2", PassaCmd)
      Case modemtnc.KANTRONICS : ScriviFileIniBBlogger("ClusterConfiguration", "KANTRONICS", PassaCmd)
      Case modemtnc.PK_AUTOB : ScriviFileIniBBlogger("ClusterConfiguration", "PK_AUTOB", PassaCmd)
      Case modemtnc.PK232 : ScriviFileIniBBlogger("ClusterConfiguration", "PK232", PassaCmd)
      Case modemtnc.UNKNOWN : ScriviFileIniBBlogger("ClusterConfiguration", "UNKNOWN", PassaCmd)
    End Select
    ' Opening the port and sending the commands are deferred by 500 ms to TimerRadio_Tick.
    TimerRadio.Interval = 500
    TimerRadio.Start()
  End Sub

  ''' <summary>
  ''' The combo index is cast straight to modemtnc, so the item order must match the enum values.
  ''' </summary>
  Private Sub CmbTnc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbTnc.SelectedIndexChanged
    MyTNC = CType(CmbTnc.SelectedIndex, modemtnc)
    GetTNCSetting()
  End Sub

  ''' <summary>
  ''' Disposes any previous port and builds a new one at 8N1 with DTR and RTS on, code page 1252 and
  ''' 500 ms timeouts. Because RS232 is bound with Handles, assigning a new instance hooks
  ''' RS232_DataReceived to it automatically.
  ''' </summary>
  Private Sub SetRs232()
    Try
      If RS232 IsNot Nothing Then RS232.Dispose()
      RS232 = New System.IO.Ports.SerialPort()
      Dim ParHandshake As String = LeggeFileIniBBLogger("ClusterConfiguration", "HandShake")
      With RS232
        If .IsOpen Then .Close()
        .PortName = ComPort
        .BaudRate = CInt(ComSpeed)
        .Parity = System.IO.Ports.Parity.None
        .DataBits = 8
        .StopBits = System.IO.Ports.StopBits.One
        ' The saved handshake index takes priority over the combo. The index maps to the Handshake
        ' enum: 0 None, 1 XOnXOff, 2 RequestToSend, 3 RequestToSendXOnXOff.
        If Not ParHandshake = "" Then
          .Handshake = CType(CInt(ParHandshake), System.IO.Ports.Handshake)
        Else
          .Handshake = CType(CmbHandshake.SelectedIndex, System.IO.Ports.Handshake)
        End If
        .DtrEnable = True
        .RtsEnable = True
        .Encoding = System.Text.Encoding.GetEncoding(1252)
        .ReadTimeout = 500
        .WriteTimeout = 500
        .Open()
      End With
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Sends each TxtListCmd line, including empty ones, as a lone CR. After each line it waits 200
  ''' ms while pumping messages with DoEvents, so replies arriving through DataReceived can appear
  ''' in TxtMonitor. ntestRadio is true only while this runs.
  ''' </summary>
  Private Sub InitRS232()
    Try
      Cursor = Cursors.WaitCursor
      TxtMonitor.Clear()
      TxtMonitor.Visible = True
      ntestRadio = True
      ' If SetRs232 failed to open the port, nothing is sent, but the monitor is still cleared and
      ' shown.
      If RS232.IsOpen Then
        Dim ListCmd As String() = TxtListCmd.Text.Split(ControlChars.Lf)
        Dim fineAttesa As DateTime = Now
        For i As Integer = 0 To ListCmd.Length - 1
          fineAttesa = Now.AddMilliseconds(200.0)
          SendRS232(ListCmd(i))
          While Now <= fineAttesa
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

#Region "RX"

  ''' <summary>
  ''' Runs on a serial-port worker thread, so every control update goes through Invoke. ReadLine
  ''' blocks until a newline or the 500 ms timeout, and a timeout exception is swallowed. Each line
  ''' goes to Reception_SPOT. Before Connesso is set, the line is also echoed to the monitor; after
  ''' that, the monitor is hidden instead.
  ''' </summary>
  Private Sub RS232_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles RS232.DataReceived
    Try
      Dim c As String = String.Empty
      c = RS232.ReadLine()
      TextClusterRX.Invoke(New Rx(AddressOf Reception_SPOT), c)
      If Connesso = False Then
        TxtMonitor.Invoke(New Rx(AddressOf Rxmonitor), c)
      Else
        TxtMonitor.Invoke(New MethodInvoker(AddressOf HideMonitor))
      End If
    Catch ex As Exception
    End Try
  End Sub

  Private Sub HideMonitor()
    TxtMonitor.Visible = False
  End Sub

  Private Sub TxtMonitor_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMonitor.DoubleClick
    TxtMonitor.Clear()
  End Sub

    ''' <summary>
    ''' Skips empty lines and separates entries with CR.
    ''' </summary>
    Private Sub Rxmonitor(ByVal szInfo As String)
        Try
            If szInfo = "" Then Exit Sub
            TxtMonitor.AppendText(szInfo + ControlChars.Cr)
        Catch ex As Exception
        End Try
    End Sub

  ''' <summary>
  ''' Discards unread input and pending output before writing, so any reply not yet read is lost.
  ''' TextClusterTX is cleared even if the write fails.
  ''' </summary>
  Private Sub SendRS232(ByVal ParCmd As String)
    Try
      RS232.DiscardInBuffer()
      RS232.DiscardOutBuffer()
      RS232.Write(ParCmd + ControlChars.Cr)
    Catch ex As Exception
    End Try
    TextClusterTX.Text = ""
  End Sub

  ''' <summary>
  ''' Stops the timer first so that each BtnSetRadio click opens the port and sends the init
  ''' commands only once.
  ''' </summary>
  Private Sub TimerRadio_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRadio.Tick
    TimerRadio.Stop()
    SetRs232()
    InitRS232()
  End Sub

#End Region

#End Region

End Class
