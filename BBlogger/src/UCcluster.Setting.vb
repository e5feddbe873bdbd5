' Restores and saves the cluster panel's settings through LeggeFileIniBBLogger and
' ScriviFileIniBBlogger, which read and write keys in the ClusterConfiguration and
' MainConfiguration sections. SalvaConfig writes semicolon-separated strings, and SettingFilters
' and SettingDirList split those strings back into checkbox states, grid rows and column widths,
' so both sides must keep the same field order. SettingFiltersShow builds the band button strip
' from whichever CheckBandFilter items are checked, so it has to run after SettingFilters. A band
' button click stores the chosen band in varTextBand before UpdateGridBands runs. The node
' handlers add, edit and delete cluster nodes and then reload the node lists through
' GetAllPacketNode. Most steps swallow their exceptions, so bad stored data leaves a control
' partly filled rather than stopping the panel.
Imports System.Data.OleDb
Imports System.Threading
Imports System.Xml

Partial Public Class UCcluster
    Inherits UserControl

    ''' <summary>
    ''' Fills the three filter lists and the two seek grids from stored settings. Each section has
    ''' its own Try, so a failure in the filter section does not stop the seek grids from loading.
    ''' </summary>
    Private Sub SettingFilters()
        Try
            Dim filterFlags As String = LeggeFileIniBBLogger("ClusterConfiguration", "LastFilterUsed")
            Dim App() As String = filterFlags.Split(";")

            Dim CountTmp As Short = 39

            ' Saved filters are used only when the key splits into at least 40 fields; a shorter
            ' value falls back to the all-checked default below.
            If App.Length >= (CountTmp + 1) Then
                Try

                    ' Field layout: 0-29 are bands, 30-36 are WAC entries and 37-40 are modes.
                    ' Each "1"/"0" string is converted to Boolean on the way into SetItemChecked,
                    ' so "1" checks the item and "0" clears it. If a conversion or index fails,
                    ' the items set before the failure keep their new state.
                    CheckBandFilter.SetItemChecked(0, App(0))
                    CheckBandFilter.SetItemChecked(1, App(1))
                    CheckBandFilter.SetItemChecked(2, App(2))
                    CheckBandFilter.SetItemChecked(3, App(3))
                    CheckBandFilter.SetItemChecked(4, App(4))
                    CheckBandFilter.SetItemChecked(5, App(5))
                    CheckBandFilter.SetItemChecked(6, App(6))
                    CheckBandFilter.SetItemChecked(7, App(7))
                    CheckBandFilter.SetItemChecked(8, App(8))
                    CheckBandFilter.SetItemChecked(9, App(9))
                    CheckBandFilter.SetItemChecked(10, App(10))
                    CheckBandFilter.SetItemChecked(11, App(11))
                    CheckBandFilter.SetItemChecked(12, App(12))
                    CheckBandFilter.SetItemChecked(13, App(13))
                    CheckBandFilter.SetItemChecked(14, App(14))
                    CheckBandFilter.SetItemChecked(15, App(15))
                    CheckBandFilter.SetItemChecked(16, App(16))
                    CheckBandFilter.SetItemChecked(17, App(17))
                    CheckBandFilter.SetItemChecked(18, App(18))
                    CheckBandFilter.SetItemChecked(19, App(19))
                    CheckBandFilter.SetItemChecked(20, App(20))
                    CheckBandFilter.SetItemChecked(21, App(21))
                    CheckBandFilter.SetItemChecked(22, App(22))
                    CheckBandFilter.SetItemChecked(23, App(23))
                    CheckBandFilter.SetItemChecked(24, App(24))
                    CheckBandFilter.SetItemChecked(25, App(25))
                    CheckBandFilter.SetItemChecked(26, App(26))
                    CheckBandFilter.SetItemChecked(27, App(27))
                    CheckBandFilter.SetItemChecked(28, App(28))
                    CheckBandFilter.SetItemChecked(29, App(29))
                    CheckWacFilter.SetItemChecked(0, App(30))
                    CheckWacFilter.SetItemChecked(1, App(31))
                    CheckWacFilter.SetItemChecked(2, App(32))
                    CheckWacFilter.SetItemChecked(3, App(33))
                    CheckWacFilter.SetItemChecked(4, App(34))
                    CheckWacFilter.SetItemChecked(5, App(35))
                    CheckWacFilter.SetItemChecked(6, App(36))
                    CheckModeFilter.SetItemChecked(0, App(37))
                    CheckModeFilter.SetItemChecked(1, App(38))
                    CheckModeFilter.SetItemChecked(2, App(39))
                    CheckModeFilter.SetItemChecked(3, App(40))

                Catch ex As Exception

                End Try
            Else

                ' With no usable saved filters, every band, WAC and mode item is checked, so
                ' nothing is filtered out.
                For I As Int16 = 0 To CheckBandFilter.Items.Count - 1
                    CheckBandFilter.SetItemChecked(I, True)
                Next

                For I As Int16 = 0 To CheckWacFilter.Items.Count - 1
                    CheckWacFilter.SetItemChecked(I, True)
                Next
                For I As Int16 = 0 To CheckModeFilter.Items.Count - 1
                    CheckModeFilter.SetItemChecked(I, True)
                Next

            End If

            'Seek Callsigns
            Try
                ' The grid always gets exactly 20 rows, whatever the stored value holds.
                GridSeekcalls.RowCount = 20
                Dim Seg() As String = LeggeFileIniBBLogger("ClusterConfiguration", "Seekcallsigns").Split(";")
                ' A value that splits into at least 11 fields fills rows in order, and rows with
                ' no matching field become blank. Shorter values clear every row.
                If Seg.Length >= 11 Then
                    For I As Int16 = 0 To 19
                        GridSeekcalls.Rows(I).Cells(0).Value = If(I < Seg.Length, Seg(I), "")
                    Next I
                Else
                    For I As Int16 = 0 To 19
                        GridSeekcalls.Rows(I).Cells(0).Value = ""
                    Next I
                End If

            Catch ex As Exception

            End Try
            'Seek Comments
            Try
                GridSeekcomment.RowCount = 20
                Dim segmen() As String = LeggeFileIniBBLogger("ClusterConfiguration", "Seekcomment").Split(";")
                If segmen.Length >= 11 Then
                    For S As Int16 = 0 To 19
                        GridSeekcomment.Rows(S).Cells(0).Value = If(S < segmen.Length, segmen(S), "")
                    Next S
                Else
                    For S As Int16 = 0 To 19
                        GridSeekcomment.Rows(S).Cells(0).Value = ""
                    Next S
                End If
            Catch ex As Exception

            End Try

        Catch exx As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds FlowBands with one 50x20 button for each checked band, in the order the bands
    ''' appear in CheckBandFilter. It then highlights the band saved as LastBandShow.
    ''' </summary>
    Private Sub SettingFiltersShow()
        Try

            ' Handlers come off before Clear, which only detaches the buttons, so a discarded
            ' button keeps no link to ButtonBandsClick; the old buttons and their fonts are then
            ' disposed.
            If FlowBands.Controls.Count > 0 Then
                For Each aButton As Button In FlowBands.Controls
                    RemoveHandler aButton.Click, AddressOf ButtonBandsClick
                Next
                Dim OldButtons(FlowBands.Controls.Count - 1) As Control
                FlowBands.Controls.CopyTo(OldButtons, 0)
                FlowBands.Controls.Clear()
                DisposeOldButtons(OldButtons)
            End If
            For I As Int16 = 0 To CheckBandFilter.Items.Count - 1
                If CheckBandFilter.GetItemChecked(I) = True Then
                    'parte di aggiunta buttons al flowbands
                    Dim his As New Button
                    his.Text = CheckBandFilter.Items(I).ToString
                    ' do some formatting here
                    his.AutoSize = False
                    his.Size = New System.Drawing.Size(50, 20)
                    his.Font = New Font("Tahoma", 8, System.Drawing.FontStyle.Regular)
                    his.ForeColor = Color.Black
                    FlowBands.Controls.Add(his)

                End If
            Next I
            FlowBands.Refresh()
            Dim lastBandShown As String = LeggeFileIniBBLogger("ClusterConfiguration", "LastBandShow")
            ' Handlers are attached here, after all buttons are added, so each new button gets
            ' exactly one Click handler. Only a button whose text equals the saved band is shown
            ' bold red and copied to varTextBand. If no button matches, varTextBand keeps its
            ' previous value.
            For Each aButton As Button In FlowBands.Controls
                AddHandler aButton.Click, AddressOf ButtonBandsClick
                If lastBandShown = aButton.Text Then
                    aButton.Font = New Font("Tahoma", 8, System.Drawing.FontStyle.Bold)
                    aButton.ForeColor = Color.Red
                    varTextBand = aButton.Text
                End If
            Next aButton
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Makes the clicked band the only highlighted button, saves it as LastBandShow and refreshes
    ''' the band grid.
    ''' </summary>
    Private Sub ButtonBandsClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim clickedButton As Button = DirectCast(sender, Button)

            ' Resetting every button first ensures only one button is bold red after the click.
            For Each aButton As Button In FlowBands.Controls
                aButton.Font = New Font("Tahoma", 8, System.Drawing.FontStyle.Regular)
                aButton.ForeColor = Color.Black
            Next aButton
            clickedButton.Font = New Font("Tahoma", 8, System.Drawing.FontStyle.Bold)
            clickedButton.ForeColor = Color.Red
            ScriviFileIniBBlogger("ClusterConfiguration", "LastBandShow", clickedButton.Text)
            ' varTextBand is set before UpdateGridBands, so the grid refresh uses the newly chosen
            ' band.
            varTextBand = clickedButton.Text
            UpdateGridBands()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets up ListDIR as a details list with seven fixed columns. Their widths come from
    ''' ClusterListDir when that key has a value, otherwise from built-in defaults.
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

            Dim wcol As String = LeggeFileIniBBLogger("ClusterConfiguration", "ClusterListDir")
            If wcol <> "" Then
                ' Widths are taken by position: field 0 is Msg and field 6 is Subject. For
                ' example, "50;50;50;70;70;50;300;" gives the same widths as the defaults. A
                ' missing or non-numeric field throws, the exception is swallowed, and only the
                ' columns added before it remain.
                Dim wcolumn() As String = wcol.Split(";")

                ListDIR.Columns.Add("Msg", CInt(wcolumn(0)))
                ListDIR.Columns.Add("Size", CInt(wcolumn(1)))
                ListDIR.Columns.Add("To", CInt(wcolumn(2)))
                ListDIR.Columns.Add("From", CInt(wcolumn(3)))
                ListDIR.Columns.Add("Date", CInt(wcolumn(4)))
                ListDIR.Columns.Add("Time", CInt(wcolumn(5)))
                ListDIR.Columns.Add("Subject", CInt(wcolumn(6)))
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

    ''' <summary>
    ''' Sets translated captions from BBL resources. The radio and telnet Delete, Add and Edit
    ''' buttons share the same resource strings.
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
    ''' Saves every panel option back to the INI file. It runs whenever the radio/telnet choice is
    ''' clicked.
    ''' </summary>
    Private Sub SalvaConfig()
        Try
            ' Checkbox options are stored as "1" when checked and "0" when not.
            ScriviFileIniBBlogger("ClusterConfiguration", "IconNotify", IIf(CheckNotify.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "Audiospot", IIf(CheckSpeech.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "NewOneNotify", IIf(CheckDx.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "NewOneNotifyWpx", IIf(CheckWpx.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "NewOneNotifyWaz", IIf(CheckWaz.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "BeepSpot", IIf(CheckBeep.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "SpotQso", IIf(CheckSpotQso.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "MarkerEnable", IIf(CheckMarker.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "CheckCalls", IIf(CheckCallsign.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "CheckRemarks", IIf(CheckComment.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "CheckLotW", IIf(CheckLotwCol.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "AutoConnect", IIf(CheckAutoConn.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "CheckLogger", IIf(CheckLogger.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "CheckScrollLock", IIf(CheckScroll.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "CopyNoteCluster", IIf(CheckCopyNote.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "PreambleEnable", IIf(PreambleEnable.Checked = True, "1", "0"))
            ScriviFileIniBBlogger("ClusterConfiguration", "PreNumVal", PreNumVal.Text)
            ScriviFileIniBBlogger("ClusterConfiguration", "AutoClearNumber", numAutoClear)
            'BAND FILTER
            Dim filterFlags As String = String.Empty

            ' Flags are written bands first, then WAC, then modes, each followed by ";". This is
            ' the same order SettingFilters reads by index. With 30 bands, 7 WAC items and 4
            ' modes, that is 41 flags plus the empty field after the last ";".
            For I As Int16 = 0 To CheckBandFilter.Items.Count - 1
                filterFlags &= IIf(CheckBandFilter.GetItemChecked(I) = True, "1", "0") & ";"
            Next
            For I As Int16 = 0 To CheckWacFilter.Items.Count - 1
                filterFlags &= IIf(CheckWacFilter.GetItemChecked(I) = True, "1", "0") & ";"
            Next
            For I As Int16 = 0 To CheckModeFilter.Items.Count - 1
                filterFlags &= IIf(CheckModeFilter.GetItemChecked(I) = True, "1", "0") & ";"
            Next
            ScriviFileIniBBlogger("ClusterConfiguration", "LastFilterUsed", filterFlags)

            ' If neither option is checked, Radioenable is not written and keeps its stored value.
            If OptRadio.Checked = True Then
                ScriviFileIniBBlogger("ClusterConfiguration", "Radioenable", "1")
            ElseIf OptTelnet.Checked = True Then
                ScriviFileIniBBlogger("ClusterConfiguration", "Radioenable", "0")
            End If
            'Saving Seekcallsigns
            Dim Valore As String = ""
            Dim ValoreCom As String = ""
            ' Each row adds its cell value plus ";". An empty cell adds only ";", so row positions
            ' survive the round trip through SettingFilters.
            For Each row As DataGridViewRow In GridSeekcalls.Rows
                Valore &= row.Cells(0).Value & ";"
            Next
            For Each row As DataGridViewRow In GridSeekcomment.Rows
                ValoreCom &= row.Cells(0).Value & ";"
            Next
            ScriviFileIniBBlogger("ClusterConfiguration", "Seekcomment", ValoreCom)
            ScriviFileIniBBlogger("ClusterConfiguration", "Seekcallsigns", Valore)

            ' Splitter and spot-grid widths go to MainConfiguration, while the ListDIR widths go
            ' to ClusterConfiguration, where SettingDirList reads them.
            ScriviFileIniBBlogger("MainConfiguration", "SplitterCluster", SplitContainer1.SplitterDistance)

            'salva larghezza colonne
            Dim columnWidths As String = String.Empty
            For I As Int16 = 0 To Gridspot.ColumnCount - 1
                columnWidths &= Gridspot.Columns(I).Width & ";"
            Next
            ScriviFileIniBBlogger("MainConfiguration", "ClusterWidthColumns", columnWidths)
            columnWidths = ""
            For I As Integer = 0 To ListDIR.Columns.Count - 1
                columnWidths &= ListDIR.Columns(I).Width & ";"
            Next
            ScriviFileIniBBlogger("ClusterConfiguration", "ClusterListDir", columnWidths)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The combo and option handlers all route to SelectionOptNode, so the Connect caption follows
    ''' both the selected node and the connection type.
    ''' </summary>
    Private Sub CmbListNodiTelnet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbListNodiTelnet.SelectedIndexChanged
        SelectionOptNode()
    End Sub

    Private Sub CmbListNodiRadio_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbListNodiRadio.SelectedIndexChanged
        SelectionOptNode()
    End Sub

    Private Sub OptRadio_CheckedChanged(sender As Object, e As EventArgs) Handles OptRadio.CheckedChanged

        SelectionOptNode()
    End Sub

    Private Sub OptTelnet_CheckedChanged(sender As Object, e As EventArgs) Handles OptTelnet.CheckedChanged

        SelectionOptNode()
    End Sub

    ''' <summary>
    ''' A RadioButton already has its new Checked state when Click is raised, so SalvaConfig saves
    ''' the new Radioenable value. Radio mode disables the preamble option.
    ''' </summary>
    Private Sub OptRadio_Click(sender As Object, e As EventArgs) Handles OptRadio.Click
        PreambleEnable.Enabled = False
        SalvaConfig()
    End Sub

    Private Sub OptTelnet_Click(sender As Object, e As EventArgs) Handles OptTelnet.Click
        PreambleEnable.Enabled = True
        SalvaConfig()
    End Sub

    ''' <summary>
    ''' Shows the node name of the active connection type on the Connect button, for example "Conn.
    ''' [NODE1]". If neither option is checked, the caption stays as it was.
    ''' </summary>
    Private Sub SelectionOptNode()
        If OptRadio.Checked = True Then
            BtnConnect.Text = "Conn. [" & CmbListNodiRadio.Text & "]"
        ElseIf OptTelnet.Checked = True Then
            BtnConnect.Text = "Conn. [" & CmbListNodiTelnet.Text & "]"
        End If
    End Sub

    ''' <summary>
    ''' Edits the selected telnet node in a modal FormNodeCluster. An empty combo text does nothing.
    ''' </summary>
    Private Sub BtnEditNodeTelnet_Click(sender As Object, e As EventArgs) Handles BtnEditNodeTelnet.Click
        If CmbListNodiTelnet.Text <> "" Then
            Dim F As New FormNodeCluster
            ' GetMyPacketNode must run first, because the form is given whatever CurrentNodePacket
            ' holds afterwards.
            GetMyPacketNode(CmbListNodiTelnet.Text)
            F.NODO = CurrentNodePacket
            F.ShowDialog()
            GetAllPacketNode()
            If F.NODO.Name = CmbListNodiTelnet.Text Then
                CmbListNodiTelnet.Text = F.NODO.Name
            End If
            ' The form is disposed only after its NODO has been read for the name check.
            F.Dispose()
        End If
    End Sub

    Private Sub BtnEditNodeRadio_Click(sender As Object, e As EventArgs) Handles BtnEditNodeRadio.Click
        If CmbListNodiRadio.Text <> "" Then
            Dim F As New FormNodeCluster
            GetMyPacketNode(CmbListNodiRadio.Text)
            F.NODO = CurrentNodePacket
            F.ShowDialog()
            GetAllPacketNode()
            If F.NODO.Name = CmbListNodiRadio.Text Then
                CmbListNodiRadio.Text = F.NODO.Name
            End If
            F.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Opens FormNodeCluster with a blank radio node ("R", port 0). The login is prefilled with the
    ''' operator callsign, and the node lists are reloaded after the dialog closes.
    ''' </summary>
    Private Sub BtnAddNodeRadio_Click(sender As Object, e As EventArgs) Handles BtnAddNodeRadio.Click
        Dim F As New FormNodeCluster
        With F.NODO
            .Name = ""
            .Tipo = "R"
            .Address = ""
            .Port = 0
            .UsrLogin = VistaLogOM.MYCALL
            .UsrPsw = ""
        End With
        F.ShowDialog()
        GetAllPacketNode()
        F.Dispose()
    End Sub

    ''' <summary>
    ''' Same as the radio add, but the node type is "T".
    ''' </summary>
    Private Sub BtnAddNodeTelnet_Click(sender As Object, e As EventArgs) Handles BtnAddNodeTelnet.Click
        Dim F As New FormNodeCluster
        With F.NODO
            .Name = ""
            .Tipo = "T"
            .Address = ""
            .Port = 0
            .UsrLogin = VistaLogOM.MYCALL
            .UsrPsw = ""
        End With
        F.ShowDialog()
        F.Dispose()
        GetAllPacketNode()

        ' Shows a wait form for about five seconds. It sleeps one second at a time and calls
        ' DoEvents between sleeps so the window still repaints, then reloads the node lists a
        ' second time.
        Dim waitForm As New FormWaiting
        waitForm.Show()
        For I As Integer = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
        Next
        waitForm.Close()
        waitForm.Dispose()
        GetAllPacketNode()
    End Sub

    ''' <summary>
    ''' Deletes the selected radio node by name after a Yes/No confirmation, then reloads the node
    ''' lists.
    ''' </summary>
    Private Sub BtnDeleteNodeRadio_Click(sender As Object, e As EventArgs) Handles BtnDeleteNodeRadio.Click
        If CmbListNodiRadio.Text <> "" Then
            If MsgBox(BBL.GetResource("String26") & " : " & CmbListNodiRadio.Text, vbYesNo) = MsgBoxResult.Yes Then
                ' Single quotes in the name are doubled, so O'Hara becomes 'O''Hara' inside the
                ' SQL string literal.
                Dim QSO As String = "DELETE from packetcluster where pname='" & CmbListNodiRadio.Text.Replace("'", "''") & "'"
                ExecSqlOnDBcluster(QSO)
                GetAllPacketNode()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Telnet counterpart of the radio delete, using the same packetcluster table and the same
    ''' quote doubling.
    ''' </summary>
    Private Sub BtnDeleteNodeTelnet_Click(sender As Object, e As EventArgs) Handles BtnDeleteNodeTelnet.Click
        If CmbListNodiTelnet.Text <> "" Then
            If MsgBox(BBL.GetResource("String26") & " : " & CmbListNodiTelnet.Text, vbYesNo) = MsgBoxResult.Yes Then
                Dim QSO As String = "DELETE from packetcluster where pname='" & CmbListNodiTelnet.Text.Replace("'", "''") & "'"
                ExecSqlOnDBcluster(QSO)
                GetAllPacketNode()
            End If
        End If
    End Sub

End Class
