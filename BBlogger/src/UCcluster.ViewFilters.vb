' Adds parsed cluster spots to the spot grid, marks them, and mirrors rows for the selected band
' into a second grid. It also handles command history for the send box and supplies the band,
' mode, continent and callsign filters. UpdateGridSpot fills a new Gridspot row from the rowS
' array, then tries the new-one checks in a fixed order where the first message wins. Every path
' then ends with VerificaRicercaInfo and UpdateGridBandRealTime on that same row index. Gridspot,
' GridBands, bufferTx/bufferCount and ListAnnunci are shared with the rest of the control, and
' most methods swallow exceptions in empty Catch blocks.
Imports System.Security.AccessControl
Imports System.Text.RegularExpressions

Partial Public Class UCcluster
    Inherits UserControl

#Region "Cluster View"

    ''' <summary>
    ''' rowS is read by position: 0 frequency, 1 call, 2 note, 3 UTC, 4 spotter, 5 country, 6 and 7
    ''' the colbshort/colblong values, 8 band. An array with fewer than nine entries throws,
    ''' possibly after the row has already been added, and the empty Catch then ends the method with
    ''' the row left partly filled.
    ''' </summary>
    Private Sub UpdateGridSpot(ByVal rowS() As String, ByVal ParDxcc As ClassDXCC.DXCC, ByVal SelectedString As String)
        Try
            ' nRow is the index of the row added below, read again after Rows.Add, whose auto-clear
            ' may remove older rows. Short limits this to 32767; beyond that the conversion throws
            ' and the empty Catch drops the spot.
            Dim nRow As Short = Gridspot.RowCount
            ' Clears the new-one badge left by the previous spot. The badge is shown again only
            ' when one of the checks below returns a message.
            Lblimg.Visible = False
            TextNewOne.Visible = False
            Dim verificaLotw As Boolean = False
            ' The LoTW lookup runs before the row exists, and its result is applied to the new row
            ' further down.
            If CheckLotwCol.Checked = True Then
                Dim ObjAward As New ClassAward
                verificaLotw = ObjAward.IsUserLOTW(rowS(1).Trim)
            End If
            '----------Call verifiche-----------------------

            With Gridspot
                .Rows.Add()
                ' Rows.Add appends at the end, so the new row is RowCount - 1.
                nRow = .RowCount - 1
                .Rows.Item(nRow).Cells("colfrq").Value = rowS(0)
                .Rows.Item(nRow).Cells("colcall").Value = rowS(1)
                .Rows.Item(nRow).Cells("colnote").Value = rowS(2)
                .Rows.Item(nRow).Cells("colutc").Value = rowS(3)
                .Rows.Item(nRow).Cells("coldxde").Value = rowS(4)
                .Rows.Item(nRow).Cells("colcountry").Value = rowS(5)
                .Rows.Item(nRow).Cells("colbshort").Value = rowS(6)
                .Rows.Item(nRow).Cells("colblong").Value = rowS(7)
                ' The country cell keeps the display text in Value and the DXCC code in Tag.
                .Rows.Item(nRow).Cells("colcountry").Tag = ParDxcc.CODEDXCC
                .Rows.Item(nRow).Cells("colband").Value = rowS(8)
            End With
            TextNewOne.Visible = False
            If CheckNotify.Checked = True Then
                Dim Testo As String = String.Empty
                ' The balloon text is built from labels that are filled outside this method,
                ' joined with CR LF, with no break after the last line. The tip asks for a 2000 ms
                ' timeout.
                Testo &= LblCountry.Text & Chr(13) + Chr(10)
                Testo &= LblFREQ.Text & Chr(13) + Chr(10)
                Testo &= LblNote.Text & Chr(13) + Chr(10)
                Testo &= LblUTC.Text

                NotifyIcon.ShowBalloonTip(2000, "New Dx Spot   : " + LabelSpot.Text, Testo, ToolTipIcon.Info)
            End If

            If CheckMarker.Checked Then
                ' Reverse search finds the most recent "DX de <spotter>" line. A match at offset 0
                ' is coloured too; only -1 means not found.
                Dim index As Integer = TextClusterRX.Find(("DX de " & rowS(4)), RichTextBoxFinds.Reverse)
                If index >= 0 Then
                    ' The coloured length comes from the caller's SelectedString, not from the
                    ' searched "DX de" text. So the caller decides how much of the line is
                    ' highlighted.
                    TextClusterRX.Select(index, SelectedString.Length)

                    ' Color is a structure, so Nothing compares as the empty colour. When no
                    ' marker colour has been chosen, Fuchsia is used.
                    If Mcolor = Nothing Then Mcolor = Color.Fuchsia
                    TextClusterRX.SelectionColor = Mcolor
                    ' Collapses the selection after colouring, so the found text keeps its colour
                    ' but is no longer selected.
                    TextClusterRX.SelectionLength = 0
                End If
            End If
            ' LabelSpot.Text is recorded for every spot that reaches this point, whatever the
            ' new-one checks below return.
            ListAnnunci.Add(LabelSpot.Text)

            If verificaLotw = True And CheckLotwCol.Checked = True Then
                Gridspot.Rows(nRow).Cells("collotw").Style.BackColor = Color.Fuchsia
                Gridspot.Rows.Item(nRow).Cells("collotw").Value = "Yes"
            End If
            ' A single NewOne holder is reused by the DXCC, WPX and WAZ checks.
            Dim NewOneMex = New ClassBBlogger.NewOne

            ' The checks run in the order DXCC, unconfirmed DXCC, WPX, WAZ, and the first one that
            ' returns a message writes the badge and returns. For example, a spot that is both a
            ' new DXCC and a new prefix shows only the DXCC message.
            If CheckDx.Checked Then
                NewOneMex = CheckForNewOneDXCC(ParDxcc, rowS(0))
                If NewOneMex.Message IsNot Nothing Then
                    Lblimg.Visible = True
                    ' The badge is sized at about 9 pixels per character and 25 high. A
                    ' 20-character message gives a 180 x 25 box.
                    TextNewOne.Size = New Size(NewOneMex.Message.Length * 9, 25)
                    TextNewOne.Visible = True
                    TextNewOne.Text = NewOneMex.Message
                    TextNewOne.ForeColor = NewOneMex.ForeColor
                    TextNewOne.BackColor = NewOneMex.BackColor
                    TextNewOne.SelectAll()
                    ' Stores only the text after the first colon, trimmed, so a message "X: Y"
                    ' puts "Y" in colnewone. With no colon, IndexOf gives -1, the start becomes 0
                    ' and the whole message is kept.
                    Gridspot.Rows.Item(nRow).Cells("colnewone").Value = NewOneMex.Message.Substring(NewOneMex.Message.IndexOf(":") + 1).Trim
                    Gridspot.Rows(nRow).Cells("colcall").Style.BackColor = NewOneMex.BackColor
                    ' Early exits still run the callsign/comment highlight and the band mirror, as
                    ' the fall-through path at the end does. Skipping these calls would leave a
                    ' flagged spot out of GridBands.
                    VerificaRicercaInfo(rowS, nRow)
                    UpdateGridBandRealTime(nRow)
                    Return
                End If
                ' Reached only when the new-one DXCC check produced no message.
                Dim NewMex = CheckForDXCCnotConfirmed(ParDxcc, rowS(0))
                If NewMex.Message IsNot Nothing Then
                    Lblimg.Visible = True
                    TextNewOne.Size = New Size(NewMex.Message.Length * 9, 25)
                    TextNewOne.Visible = True
                    TextNewOne.Text = NewMex.Message
                    TextNewOne.ForeColor = NewMex.ForeColor
                    TextNewOne.BackColor = NewMex.BackColor
                    TextNewOne.SelectAll()
                    Gridspot.Rows.Item(nRow).Cells("colnewone").Value = NewMex.Message.Substring(NewMex.Message.IndexOf(":") + 1).Trim
                    Gridspot.Rows(nRow).Cells("colcall").Style.BackColor = NewMex.BackColor
                    VerificaRicercaInfo(rowS, nRow)
                    UpdateGridBandRealTime(nRow)
                    Return
                End If
            End If

            ' The prefix check is reached only when the DXCC checks are off or found nothing. It
            ' uses the WPX prefix from the same DXCC record.
            If CheckWpx.Checked Then
                NewOneMex = CheckForNewOneWpx(ParDxcc.WPX, rowS(0))
                If NewOneMex.Message IsNot Nothing Then
                    Lblimg.Visible = True
                    TextNewOne.Size = New Size(NewOneMex.Message.Length * 9, 25)
                    TextNewOne.Visible = True
                    TextNewOne.Text = NewOneMex.Message
                    TextNewOne.ForeColor = NewOneMex.ForeColor
                    TextNewOne.BackColor = NewOneMex.BackColor
                    TextNewOne.SelectAll()
                    Gridspot.Rows.Item(nRow).Cells("colnewone").Value = NewOneMex.Message.Substring(NewOneMex.Message.IndexOf(":") + 1).Trim
                    Gridspot.Rows(nRow).Cells("colcall").Style.BackColor = NewOneMex.BackColor
                    VerificaRicercaInfo(rowS, nRow)
                    UpdateGridBandRealTime(nRow)
                    Return
                End If
            End If

            ' The zone check passes the CQ zone and runs last, so it shows only when every earlier
            ' enabled check returned no message.
            If CheckWaz.Checked Then
                NewOneMex = CheckForNewOneWaz(ParDxcc.CQ_ZONE, rowS(0))
                If NewOneMex.Message IsNot Nothing Then
                    Lblimg.Visible = True
                    TextNewOne.Size = New Size(NewOneMex.Message.Length * 9, 25)
                    TextNewOne.Visible = True
                    TextNewOne.Text = NewOneMex.Message
                    TextNewOne.ForeColor = NewOneMex.ForeColor
                    TextNewOne.BackColor = NewOneMex.BackColor
                    TextNewOne.SelectAll()
                    Gridspot.Rows.Item(nRow).Cells("colnewone").Value = NewOneMex.Message.Substring(NewOneMex.Message.IndexOf(":") + 1).Trim
                    Gridspot.Rows(nRow).Cells("colcall").Style.BackColor = NewOneMex.BackColor
                    VerificaRicercaInfo(rowS, nRow)
                    UpdateGridBandRealTime(nRow)
                    Return
                End If
            End If
            ' Plain spots with no new-one message still get the highlight check and the band
            ' mirror.
            VerificaRicercaInfo(rowS, nRow)
            UpdateGridBandRealTime(nRow)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A callsign match takes precedence over a comment match; ElseIf means at most one of them is
    ''' applied. Either match paints the whole row pink, starts TimerTalk and overwrites colnewone,
    ''' replacing any new-one text written earlier. The per-cell back colour already set on colcall
    ''' still shows, because a cell's own Style overrides the row's DefaultCellStyle.
    ''' </summary>
    Private Sub VerificaRicercaInfo(ByVal rowS() As String, ByVal Riga As Short)
        Try
            ' AndAlso keeps the grid search from running when the callsign option is off.
            If CheckCallsign.Checked AndAlso FiltroCallsign(rowS(1)) Then
                Gridspot.Rows(Riga).DefaultCellStyle.BackColor = Color.LightPink
                TimerTalk.Start()
                Lbltalknew.Text = "Selected Call >> " & rowS(1) & " - " & rowS(0)
                Lbltalknew.BackColor = Color.LightPink
                Lbltalknew.ForeColor = Color.Black
                Gridspot.Rows.Item(Riga).Cells("colnewone").Value = "Selected Call"
            ElseIf CheckComment.Checked AndAlso FiltroComment(rowS(2)) Then
                Gridspot.Rows(Riga).DefaultCellStyle.BackColor = Color.LightPink
                TimerTalk.Start()
                Lbltalknew.Text = "Selected Reference >> " & rowS(2) & " - " & rowS(0)
                Lbltalknew.BackColor = Color.LightPink
                Lbltalknew.ForeColor = Color.Black
                Gridspot.Rows.Item(Riga).Cells("colnewone").Value = "Selected Reference"
            End If
        Catch ex As Exception
        End Try
    End Sub 'Allerta
    ''' <summary>
    ''' Appends one line to LogCluster_&lt;yyyyMMdd&gt;.txt under logPath, creating the file if it
    ''' is missing. The name is rebuilt on every call, so a new file starts when the local date
    ''' changes. Any I/O error, such as a missing folder, is swallowed and the line is lost.
    ''' </summary>
    Private Sub LoggerSpotsOnFile(ByVal Partext As String)
        Try
            Using w As IO.StreamWriter = IO.File.AppendText(logPath & "\LogCluster_" & Now.ToString("yyyyMMdd") & ".txt")
                w.WriteLine(Partext)
                w.Flush()
                w.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies a Gridspot row into GridBands only when its band text equals varTextBand, the band
    ''' currently chosen for the second grid.
    ''' </summary>
    Private Sub UpdateGridBandRealTime(ByVal ParRiga As Short)
        Try
            ' nRow indexes the row added here, read again after Rows.Add (auto-clear).
            Dim nRow As Short = GridBands.RowCount
            ' The cell Value is an Object compared late-bound with "", so an empty or Nothing band
            ' exits. The method also exits when no band is selected.
            If Gridspot.Rows(ParRiga).Cells("colband").Value = "" Or varTextBand = "" Then Exit Sub
            If Gridspot.Rows(ParRiga).Cells("colband").Value = varTextBand Then
                ' The clone only provides a row object for GridBands. Every value is then copied
                ' by name into the columns ending in 2, and a missing column throws into the empty
                ' Catch, leaving the copy partial.
                Dim clonedRow As DataGridViewRow = CType(Gridspot.Rows(ParRiga).Clone, DataGridViewRow)
                With GridBands
                    .Rows.Add(clonedRow)
                    ' The row added is the last one, read again after Rows.Add.
                    nRow = .RowCount - 1
                    .Rows.Item(nRow).Cells("colfrq2").Value = Gridspot.Rows(ParRiga).Cells("colfrq").Value
                    .Rows.Item(nRow).Cells("colcall2").Value = Gridspot.Rows(ParRiga).Cells("colcall").Value
                    .Rows.Item(nRow).Cells("colnote2").Value = Gridspot.Rows(ParRiga).Cells("colnote").Value
                    .Rows.Item(nRow).Cells("colutc2").Value = Gridspot.Rows(ParRiga).Cells("colutc").Value
                    .Rows.Item(nRow).Cells("coldxde2").Value = Gridspot.Rows(ParRiga).Cells("coldxde").Value
                    .Rows.Item(nRow).Cells("colcountry2").Value = Gridspot.Rows(ParRiga).Cells("colcountry").Value
                    .Rows.Item(nRow).Cells("colbshort2").Value = Gridspot.Rows(ParRiga).Cells("colbshort").Value
                    .Rows.Item(nRow).Cells("colblong2").Value = Gridspot.Rows(ParRiga).Cells("colblong").Value
                    .Rows.Item(nRow).Cells("colcountry2").Tag = Gridspot.Rows(ParRiga).Cells("colcountry").Value
                    ' The LoTW and new-one cells are copied as well, because UpdateGridSpot calls
                    ' this method only after writing them.
                    .Rows.Item(nRow).Cells("collotw2").Value = Gridspot.Rows(ParRiga).Cells("collotw").Value
                    .Rows.Item(nRow).Cells("colnewone2").Value = Gridspot.Rows(ParRiga).Cells("colnewone").Value
                End With

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enter sends the command and stores it in bufferTx under keys 1..Count, and Up/Down walk that
    ''' history with bufferCount as the cursor. After an add the cursor sits at Count + 1, one past
    ''' the newest entry, so the first Up shows the newest. A lookup of a key that is not there, for
    ''' example with an empty history, ends in the Catch, which clears the input box.
    ''' </summary>
    Private Sub TextClusterTX_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextClusterTX.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then

                Dim Partext As String = TextClusterTX.Text.Trim

                ' Any command containing "SH" in any case, such as "sh/dx", resets the other view
                ' flags through AnnullaViste and switches to the SH view.
                If Partext.ToUpper.Contains("SH") = True Then
                    AnnullaViste()
                    vistaSHSPOT = True
                End If
                ' TextShSpot is cleared for every command sent, not only for SH ones.
                TextShSpot.Clear()
                InvioComandi(Partext)


                ' A command already in the history is not stored again and the cursor stays where
                ' it was. An empty line is sent and, the first time, stored like any other.
                If bufferTx.ContainsValue(Partext) = False Then
                    ' The key Count + 1 keeps the keys contiguous from 1, which the Up/Down
                    ' arithmetic relies on.
                    bufferTx.Add(bufferTx.Count + 1, Partext)
                    bufferCount = bufferTx.Count + 1
                End If
                TextClusterTX.Clear()
            ElseIf e.KeyCode = Keys.Up Then

                ' Worked case: with three stored commands the cursor is 4, so Up moves to 3, then
                ' 2, then 1. A further Up goes to 0 and is clamped back to 1.
                If bufferCount > bufferTx.Count Then
                    bufferCount -= 1
                    TextClusterTX.Text = bufferTx(bufferCount).ToString.Trim
                    TextClusterTX.SelectionStart = TextClusterTX.Text.Length
                    Exit Sub
                End If
                bufferCount -= 1
                If bufferCount < 1 Then
                    bufferCount = 1
                End If
                TextClusterTX.Text = bufferTx(bufferCount).ToString.Trim
                TextClusterTX.SelectionStart = TextClusterTX.Text.Length

            ElseIf e.KeyCode = Keys.Down Then
                ' At the other end, Down from 3 goes to 4 and is clamped to Count, so the newest
                ' entry stays shown.
                If bufferCount < 1 Then
                    bufferCount += 1
                    TextClusterTX.Text = bufferTx(bufferCount).ToString.Trim
                    TextClusterTX.SelectionStart = TextClusterTX.Text.Length
                    Exit Sub
                End If
                bufferCount += 1
                If bufferCount > bufferTx.Count Then
                    bufferCount = bufferTx.Count
                End If
                TextClusterTX.Text = bufferTx(bufferCount).ToString.Trim
                TextClusterTX.SelectionStart = TextClusterTX.Text.Length
            End If
        Catch ex As Exception
            TextClusterTX.Clear()
        End Try

    End Sub
#End Region

#Region "Filters"

    ''' <summary>
    ''' Looks up the spotter's DXCC record for today, takes the first result, and returns True when
    ''' that continent's box is ticked. Items 0 to 6 are AF, AN, AS, EU, NA, OC and SA. There is no
    ''' Try here, so an empty lookup result throws to the caller.
    ''' </summary>
    Private Function FiltroWac(ByVal parDxde As String) As Boolean
        Dim dp As ClassDXCC.DXCC
        Dim resultado = New ClassAward
        Dim ok As Boolean = False
        dp = BBL.ObjDxcc.GetDXCC_Info(parDxde, Now.Date)(0)
        If CheckWacFilter.GetItemChecked(0) And dp.CONT = "AF" Then ok = True
        If CheckWacFilter.GetItemChecked(1) And dp.CONT = "AN" Then ok = True
        If CheckWacFilter.GetItemChecked(2) And dp.CONT = "AS" Then ok = True
        If CheckWacFilter.GetItemChecked(3) And dp.CONT = "EU" Then ok = True
        If CheckWacFilter.GetItemChecked(4) And dp.CONT = "NA" Then ok = True
        If CheckWacFilter.GetItemChecked(5) And dp.CONT = "OC" Then ok = True
        If CheckWacFilter.GetItemChecked(6) And dp.CONT = "SA" Then ok = True
        dp = Nothing
        Return ok
    End Function

    ''' <summary>
    ''' Takes a frequency in MHz and returns True only when it falls inside a listed band whose item
    ''' is ticked. Items 0 to 29 go from the lowest band to the highest. Values outside every band
    ''' return False. Example: 14.074 matches the 14.0 To 14.35 case, so item 8 decides.
    ''' </summary>
    Private Function FiltroBanda(ByVal frequency As Single) As Boolean
        Dim ok As Boolean
        ' Case ranges are inclusive at both ends.
        Select Case frequency
            Case 0.135 To 0.138
                '"2190 Mt"
                If CheckBandFilter.GetItemChecked(0) Then ok = True
            Case 0.472 To 0.479
                '"630 Mt"
                If CheckBandFilter.GetItemChecked(1) Then ok = True
            Case 0.501 To 0.504
                '"560 Mt"
                If CheckBandFilter.GetItemChecked(2) Then ok = True
            Case 1.8 To 2
                '"160 Mt"
                If CheckBandFilter.GetItemChecked(3) Then ok = True
            Case 3.5 To 4
                '"80 Mt"
                If CheckBandFilter.GetItemChecked(4) Then ok = True
            Case 5.26 To 5.41
                '"60 Mt"
                If CheckBandFilter.GetItemChecked(5) Then ok = True
            Case 7 To 7.3
                '"40 Mt"
                If CheckBandFilter.GetItemChecked(6) Then ok = True
            Case 10.0 To 10.15
                '"30 Mt"
                If CheckBandFilter.GetItemChecked(7) Then ok = True
            Case 14.0 To 14.35
                '"20 Mt"
                If CheckBandFilter.GetItemChecked(8) Then ok = True
            Case 18.068 To 18.168
                '"17 Mt"
                If CheckBandFilter.GetItemChecked(9) Then ok = True
            Case 21.0 To 21.45
                '"15 Mt"
                If CheckBandFilter.GetItemChecked(10) Then ok = True
            Case 24.89 To 24.99
                '"12 Mt"
                If CheckBandFilter.GetItemChecked(11) Then ok = True
            Case 28.0 To 29.7
                '"10 Mt"
                If CheckBandFilter.GetItemChecked(12) Then ok = True
            Case 40.0 To 45.0
                '"8 Mt"
                If CheckBandFilter.GetItemChecked(13) Then ok = True
            Case 50.0 To 54
                '"6 Mt"
                If CheckBandFilter.GetItemChecked(14) Then ok = True
            Case 70.0 To 71
                '"4 Mt"
                If CheckBandFilter.GetItemChecked(15) Then ok = True
            Case 144 To 148
                '2 Mt
                If CheckBandFilter.GetItemChecked(16) Then ok = True
            Case 222 To 225
                '1.25 Mt
                If CheckBandFilter.GetItemChecked(17) Then ok = True
            Case 420 To 450
                '70 cm
                If CheckBandFilter.GetItemChecked(18) Then ok = True
            Case 902 To 928
                '33 cm
                If CheckBandFilter.GetItemChecked(19) Then ok = True
            Case 1240 To 1300
                '23 cm
                If CheckBandFilter.GetItemChecked(20) Then ok = True
            Case 2300 To 2450
                '13cm
                If CheckBandFilter.GetItemChecked(21) Then ok = True
            Case 3300 To 3500
                '9 cm
                If CheckBandFilter.GetItemChecked(22) Then ok = True
            Case 5650 To 5925
                '6cm
                If CheckBandFilter.GetItemChecked(23) Then ok = True
            Case 10000 To 10500
                '3cm
                If CheckBandFilter.GetItemChecked(24) Then ok = True
            Case 24000 To 24250
                '12 mm
                If CheckBandFilter.GetItemChecked(25) Then ok = True
            Case 47000 To 47200
                '6 mm
                If CheckBandFilter.GetItemChecked(26) Then ok = True
            Case 75500 To 81000
                '4 mm
                If CheckBandFilter.GetItemChecked(27) Then ok = True
            Case 119000 To 149000
                '2 mm
                If CheckBandFilter.GetItemChecked(28) Then ok = True
            Case 241000 To 250000
                '1 mm
                If CheckBandFilter.GetItemChecked(29) Then ok = True

        End Select
        Return ok
    End Function

    ''' <summary>
    ''' Works on a frequency in MHz and splits each band into segments. Item 2 passes the segments
    ''' marked CW, items 1 or 3 pass those marked ssb, and item 0 passes those marked phone. A
    ''' frequency in no listed segment falls to Case Else and passes, for example 144.3, 5.3, or a
    ''' value in a gap such as 1.8385.
    ''' </summary>
    Private Function FiltroModo(ByVal frequency As Single) As Boolean
        Dim ok As Boolean
        Select Case frequency
            Case 1.8 To 1.838
                'CW
                If CheckModeFilter.GetItemChecked(2) Then ok = True
            Case 1.839 To 1.843
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True
            Case 1.844 To 1.9
                'if phone
                If CheckModeFilter.GetItemChecked(0) Then ok = True
            Case 3.5 To 3.58
                'CW
                If CheckModeFilter.GetItemChecked(2) Then ok = True
            Case 3.59 To 3.62
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True
            Case 3.63 To 3.85
                'if phone
                If CheckModeFilter.GetItemChecked(0) Then ok = True
            ' Example: 7.045 falls in 7.04 To 7.059, so the spot passes when item 1 or item 3 is
            ' ticked.
            Case 7 To 7.039
                'CW
                If CheckModeFilter.GetItemChecked(2) Then ok = True
            Case 7.04 To 7.059
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True
            Case 7.06 To 7.3
                'if phone
                If CheckModeFilter.GetItemChecked(0) Then ok = True

            ' 10.14 is the upper end of this case and the lower end of the next. Select Case uses
            ' the first case that matches.
            Case 10.1 To 10.14
                'CW
                If CheckModeFilter.GetItemChecked(2) Then ok = True
            Case 10.14 To 10.2
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True

            Case 14 To 14.069
                'CW
                If CheckModeFilter.GetItemChecked(2) Then ok = True
            Case 14.07 To 14.111
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True
            Case 14.112 To 14.35
                'if phone
                If CheckModeFilter.GetItemChecked(0) Then ok = True

            Case 18 To 18.095
                'CW
                If CheckModeFilter.GetItemChecked(2) Then ok = True
            Case 18.096 To 18.11
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True
            Case 18.111 To 18.2
                'if phone
                If CheckModeFilter.GetItemChecked(0) Then ok = True

            Case 21 To 21.069
                'CW
                If CheckModeFilter.GetItemChecked(2) Then ok = True
            Case 21.07 To 21.148
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True
            Case 21.149 To 21.45
                'if phone
                If CheckModeFilter.GetItemChecked(0) Then ok = True

            Case 24.89 To 24.915
                'CW
                If CheckModeFilter.GetItemChecked(2) Then ok = True
            Case 24.916 To 24.92
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True
            Case 24.93 To 24.99
                'if phone
                If CheckModeFilter.GetItemChecked(0) Then ok = True

            Case 28 To 28.069
                'CW
                If CheckModeFilter.GetItemChecked(2) Then ok = True
            Case 28.07 To 28.15
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True
            Case 28.151 To 30.0
                'if phone
                If CheckModeFilter.GetItemChecked(0) Then ok = True

            ' On 6 m the segments alternate between the phone and ssb checks up to 50.601.
            ' Anything above that falls to Case Else and passes.
            Case 50.0 To 50.1
                'CW
                If CheckModeFilter.GetItemChecked(2) Then ok = True
            Case 50.101 To 50.248
                'if phone
                If CheckModeFilter.GetItemChecked(0) Then ok = True
            Case 50.249 To 50.251
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True
            Case 50.252 To 50.599
                'if phone
                If CheckModeFilter.GetItemChecked(0) Then ok = True
            Case 50.6 To 50.601
                'if ssb
                If CheckModeFilter.GetItemChecked(1) Or CheckModeFilter.GetItemChecked(3) Then ok = True
            ' Unknown frequencies are accepted, so turning on the mode filter never hides spots
            ' outside the listed HF and 6 m segments.
            Case Else
                ok = True

        End Select
        Return ok
    End Function

    ''' <summary>
    ''' Returns the band label for a frequency in MHz, or "" when no range matches. Ranges are
    ''' tested from the highest band down, and the first inclusive match wins. Example: 28.5 gives
    ''' "10 Mt" and 5.0 gives "". Some limits differ from FiltroBanda, for instance 70.0 To 70.5
    ''' here against 70.0 To 71 there.
    ''' </summary>
    Private Function FreqToBandShow(ByVal F As Single) As String
        Select Case F
            Case 241000 To 850000
                '1 mm
                Return "1 Mm"
            Case 119800 To 149000
                '2 mm
                Return "2 Mm"
            Case 75500 To 81500
                '4 mm
                Return "4 Mm"
            Case 47000 To 47200
                '6 mm
                Return "6 Mm"
            Case 24000 To 24250
                '12 mm
                Return "12 Mm"
            Case 10000 To 10500
                '3cm
                Return "3 Cm"
            Case 5650 To 5925
                '6cm
                Return "6 Cm"
            Case 3300 To 3500
                '9 cm
                Return "9 Cm"
            Case 2300 To 2450
                '13cm
                Return "13 Cm"
            Case 1240 To 1300
                '23 cm
                Return "23 Cm"
            Case 902 To 928
                '33 cm
                Return "33 Cm"
            Case 420 To 450
                '70 cm
                Return "70 Cm"

            Case 222 To 225
                '1.25 Mt
                Return "125 Cm"
            Case 144 To 148
                'mhz
                Return "2 Mt"
            Case 70.0 To 70.5
                'mhz
                Return "4 Mt"

            Case 50.0 To 54
                Return "6 Mt"
            Case 40.0 To 45.0
                Return "8 Mt"
            Case 28.0 To 29.7
                Return "10 Mt"
            Case 24.89 To 24.99
                Return "12 Mt"

            Case 21.0 To 21.45
                Return "15 Mt"
            Case 18.068 To 18.168
                Return "17 Mt"
            Case 14 To 14.35
                Return "20 Mt"
            Case 10.0 To 10.15
                Return "30 Mt"
            Case 7 To 7.3
                Return "40 Mt"
            Case 5.26 To 5.41
                Return "60 Mt"
            Case 3.5 To 4
                Return "80 Mt"
            Case 1.8 To 2
                Return "160 Mt"
            Case 0.501 To 0.504
                '560 Mt
                Return "560 Mt"
            Case 0.472 To 0.479
                '630 Mt
                Return "630 Mt"
            Case 0.1357 To 0.1378
                '2190 Mt
                Return "2190 Mt"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Case-insensitive wildcard match over the whole trimmed text, where * stands for any run of
    ''' characters and ? for exactly one. Null, empty or blank input on either side returns False.
    ''' Example: "a?c" matches "ABC" but not "AC", and "ab*" matches both "AB" and "ABC".
    ''' </summary>
    Public Function ControllaFiltroConCaratteriJolly(ByVal stringaDaControllare As String, ByVal pattern As String) As Boolean
        If String.IsNullOrWhiteSpace(stringaDaControllare) Or String.IsNullOrWhiteSpace(pattern) Then
            Return False
        End If

        stringaDaControllare = stringaDaControllare.Trim()
        pattern = pattern.Trim()

        Dim patternConvertito As String = ""
        ' Regex.Escape turns * and ? into \* and \?, and only those two escapes are replaced, so
        ' every other character in the pattern is matched literally. ^ and $ anchor the match to
        ' the whole string.
        patternConvertito = "^" & Regex.Escape(pattern).Replace("\*", ".*").Replace("\?", ".") & "$"

        ' Aggiunto supporto per il carattere '*' alla fine del pattern
        If pattern.EndsWith("*") Then
            patternConvertito &= ".*"
        End If

        ' Aggiunto supporto per il carattere '*' all'inizio del pattern
        If pattern.StartsWith("*") Then
            patternConvertito = ".*" & patternConvertito
        End If

        Dim regole As New Regex(patternConvertito, RegexOptions.IgnoreCase)


        Return regole.IsMatch(stringaDaControllare)
    End Function

    ''' <summary>
    ''' Scans the first column of GridSeekcalls and returns True at the first row whose wildcard
    ''' pattern matches the call. Blank or Nothing cells are skipped, because Nothing &lt;&gt; "" is
    ''' False in late-bound comparison. An empty grid returns False. An exception keeps whatever
    ''' result was set before it.
    ''' </summary>
    Private Function FiltroCallsign(ByVal Parcall As String) As Boolean
        FiltroCallsign = False
        Try
            For Each row As DataGridViewRow In GridSeekcalls.Rows
                If row.Cells(0).Value <> "" Then
                    FiltroCallsign = ControllaFiltroConCaratteriJolly(Parcall, row.Cells(0).Value.ToString)
                    If FiltroCallsign = True Then Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Function


#End Region

End Class
