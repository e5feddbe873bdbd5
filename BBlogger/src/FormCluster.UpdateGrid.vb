' Keeps the cluster window's spot displays current as DX spots arrive. UpdateGridSpot appends a
' parsed spot to Gridspot, can show a balloon tip, recolours the spotter's line in the receive
' box, flags LoTW users, and then runs the new-one checks in a fixed order, stopping at the first
' hit. When it completes, it ends with VerificaRicercaInfo and UpdateGridBandRealTime for the new
' row. UpdateGridBands rebuilds GridBands from the Gridspot rows on the band in varTextBand.
' UpdateStandings paints the five mode labels for one entity on one band, and LoggerSpotsOnFile
' appends text to a daily file under logPath. Each method swallows its exceptions, so a failure
' leaves the display partly updated.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core

Partial Public Class FormCluster
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Receives LabelSpot.Text for every spot added. It must be assigned before UpdateGridSpot
    ''' runs; otherwise the Add throws and the swallowed exception skips the LoTW, new-one and
    ''' filter steps for that spot.
    ''' </summary>
    Private ListAnnunci As ArrayList
    ''' <summary>
    ''' Highlight colour for the spotter's line. Color.Empty means unset, in which case
    ''' UpdateGridSpot stores Fuchsia here on first use.
    ''' </summary>
    Private Mcolor As Drawing.Color
    ''' <summary>
    ''' Band label that UpdateGridBands filters Gridspot on; an empty value matches no row, leaving
    ''' GridBands empty.
    ''' </summary>
    Private varTextBand As String
    ''' <summary>
    ''' Folder for the daily cluster log; a backslash is added before the file name, so this should
    ''' not end with one.
    ''' </summary>
    Private logPath As String

    ''' <summary>
    ''' Colour rules per mode: Cyan when adxcc is "A", set unconditionally so it overrides
    ''' everything; Lime for QSLR "Y" or "D"; Yellow for lotwQSLR "Y"; Red for QSLR "N". Lime and
    ''' Yellow replace only White or Red, and Red replaces only White. So among Lime and Yellow,
    ''' whichever arrives first in row order wins, and Red never hides a better status.
    ''' </summary>
    Private Sub UpdateStandings(ByVal ParCodeDXCC As Short, ByVal ParFreq As String)
        Try

            ' A zero code stops here before any label is reset, so the previous entity's colours
            ' and caption stay on screen.
            If ParCodeDXCC = 0 Then
                Exit Sub
            End If

            ' Val reads only the leading number of the frequency text, so a non-numeric string
            ' becomes 0 before FreqToBand maps it to the band label used for the caption and the
            ' query.
            Dim Varband As String = ModuleGlobal.BBL.FreqToBand(CSng(Val(ParFreq)))
            Dim band6 As Boolean
            Dim tmodo As Object
            Dim rc As DataRow

            band6 = False

            'Search the DXCC in the DB
            GroupStanding.Text = "Situation on : " & Varband
            GroupStanding.Visible = True
            LBLdIGI.Visible = True
            LblCw.Visible = True
            LblPhone.Visible = True
            LBLrTTY.Visible = True
            LblOther.Visible = True

            ' All five labels start White on each call so colours from the previous entity cannot
            ' carry over; White is also the "nothing known yet" state the later branches test for.
            LblPhone.BackColor = System.Drawing.Color.White
            LblCw.BackColor = System.Drawing.Color.White
            LBLrTTY.BackColor = System.Drawing.Color.White
            LBLdIGI.BackColor = System.Drawing.Color.White
            LblOther.BackColor = System.Drawing.Color.White

            ' Concatenating with "" turns the Short code into text, e.g. 248 becomes "248", as the
            ' lookup takes the code as a string.
            Dim dt As DataTable = GetStatusDxccCluster("" & ParCodeDXCC, Varband)

            If dt Is Nothing = False Then
                For Each rc In dt.Rows
                    ' DoEvents lets the window repaint during the loop, but it also lets other
                    ' event handlers run in the middle of it.
                    Application.DoEvents()
                    'here management worked confirmmed unconfirmed notworket for mode and band
                    If rc("adxcc") & "" = "A" Then
                        ' tmodo is declared Object, so the mode tests below are late-bound string
                        ' comparisons.
                        tmodo = rc("MODO")
                        If tmodo = "SSB" Then
                            LblPhone.BackColor = System.Drawing.Color.Cyan
                        ElseIf tmodo = "CW" Then
                            LblCw.BackColor = System.Drawing.Color.Cyan
                        ElseIf tmodo = "RTTY" Then
                            LBLrTTY.BackColor = System.Drawing.Color.Cyan
                        ElseIf tmodo = "PSK31" OrElse tmodo = "PSK63" OrElse tmodo = "PSK125" OrElse tmodo = "BPSK31" OrElse tmodo = "BPSK63" OrElse tmodo = "BPSK125" OrElse tmodo = "QPSK31" OrElse tmodo = "QPSK63" OrElse tmodo = "QPSK125" Then
                            LBLdIGI.BackColor = System.Drawing.Color.Cyan
                        Else
                            LblOther.BackColor = System.Drawing.Color.Cyan
                        End If

                    ElseIf ModuleGlobal.NTV(rc("QSLR"), "") = "Y" Or ModuleGlobal.NTV(rc("QSLR"), "") = "D" Then
                        tmodo = rc("MODO")
                        If tmodo = "SSB" Then
                            ' The White-or-Red guard keeps a Cyan or Yellow already set by an
                            ' earlier row for this mode.
                            If LblPhone.BackColor = System.Drawing.Color.White Or LblPhone.BackColor = System.Drawing.Color.Red Then
                                LblPhone.BackColor = System.Drawing.Color.Lime
                            End If
                        ElseIf tmodo = "CW" Then
                            If LblCw.BackColor = System.Drawing.Color.White Or LblCw.BackColor = System.Drawing.Color.Red Then
                                LblCw.BackColor = System.Drawing.Color.Lime
                            End If
                        ElseIf tmodo = "RTTY" Then
                            If LBLrTTY.BackColor = System.Drawing.Color.White Or LBLrTTY.BackColor = System.Drawing.Color.Red Then
                                LBLrTTY.BackColor = System.Drawing.Color.Lime
                            End If
                        ElseIf tmodo = "PSK31" OrElse tmodo = "PSK63" OrElse tmodo = "PSK125" OrElse tmodo = "BPSK31" OrElse tmodo = "BPSK63" OrElse tmodo = "BPSK125" OrElse tmodo = "QPSK31" OrElse tmodo = "QPSK63" OrElse tmodo = "QPSK125" Then
                            If LBLdIGI.BackColor = System.Drawing.Color.White Or LBLdIGI.BackColor = System.Drawing.Color.Red Then
                                LBLdIGI.BackColor = System.Drawing.Color.Lime
                            End If
                        ElseIf LblOther.BackColor = System.Drawing.Color.White Or LblOther.BackColor = System.Drawing.Color.Red Then
                            LblOther.BackColor = System.Drawing.Color.Lime
                        End If

                    ElseIf ModuleGlobal.NTV(rc("lotwQSLR"), "") = "Y" Then
                        'LOTW yellow WORKED LOTW
                        tmodo = rc("MODO")
                        ' Reached only when adxcc is not "A" and QSLR is neither "Y" nor "D", so a
                        ' paper confirmation for the same row takes precedence over LoTW.
                        If tmodo = "SSB" Then
                            If LblPhone.BackColor = System.Drawing.Color.White Or LblPhone.BackColor = System.Drawing.Color.Red Then
                                LblPhone.BackColor = Color.Yellow
                            End If
                        ElseIf tmodo = "CW" Then
                            If LblCw.BackColor = System.Drawing.Color.White Or LblCw.BackColor = System.Drawing.Color.Red Then
                                LblCw.BackColor = Color.Yellow
                            End If
                        ElseIf tmodo = "RTTY" Then
                            If LBLrTTY.BackColor = System.Drawing.Color.White Or LBLrTTY.BackColor = System.Drawing.Color.Red Then
                                LBLrTTY.BackColor = System.Drawing.Color.Yellow
                            End If
                        ElseIf tmodo = "PSK31" OrElse tmodo = "PSK63" OrElse tmodo = "PSK125" OrElse tmodo = "BPSK31" OrElse tmodo = "BPSK63" OrElse tmodo = "BPSK125" OrElse tmodo = "QPSK31" OrElse tmodo = "QPSK63" OrElse tmodo = "QPSK125" Then
                            If LBLdIGI.BackColor = System.Drawing.Color.White Or LBLdIGI.BackColor = System.Drawing.Color.Red Then
                                LBLdIGI.BackColor = Color.Yellow
                            End If
                        ElseIf LblOther.BackColor = System.Drawing.Color.White Or LblOther.BackColor = System.Drawing.Color.Red Then
                            LblOther.BackColor = Color.Yellow
                        End If
                    ElseIf ModuleGlobal.NTV(rc("QSLR"), "") = "N" Then
                        'not worked red
                        tmodo = rc("MODO")
                        ' Red is painted only over White, so a status set by an earlier row
                        ' survives, while a later confirmed row can still lift Red to Lime or
                        ' Yellow.
                        If tmodo = "SSB" Then
                            If LblPhone.BackColor = System.Drawing.Color.White Then
                                LblPhone.BackColor = System.Drawing.Color.Red
                            End If
                        ElseIf tmodo = "CW" Then
                            If LblCw.BackColor = System.Drawing.Color.White Then
                                LblCw.BackColor = System.Drawing.Color.Red
                            End If
                        ElseIf tmodo = "RTTY" Then
                            If LBLrTTY.BackColor = System.Drawing.Color.White Then
                                LBLrTTY.BackColor = System.Drawing.Color.Red
                            End If
                        ElseIf tmodo = "PSK31" OrElse tmodo = "PSK63" OrElse tmodo = "PSK125" OrElse tmodo = "BPSK31" OrElse tmodo = "BPSK63" OrElse tmodo = "BPSK125" OrElse tmodo = "QPSK31" OrElse tmodo = "QPSK63" OrElse tmodo = "QPSK125" Then
                            If LBLdIGI.BackColor = System.Drawing.Color.White Then
                                LBLdIGI.BackColor = System.Drawing.Color.Red
                            End If
                        ElseIf LblOther.BackColor = System.Drawing.Color.White Then
                            LblOther.BackColor = System.Drawing.Color.Red
                        End If
                    End If
                Next
            End If

            ' If the lookup returned Nothing, this call throws and the empty Catch absorbs it,
            ' leaving the labels White.
            dt.Dispose()

        Catch : End Try
    End Sub

    ''' <summary>
    ''' Rebuilds GridBands from scratch on each call, so it shows only the current band's spots in
    ''' Gridspot order.
    ''' </summary>
    Private Sub UpdateGridBands()
        Try

            GridBands.Rows.Clear()

            ' c is the index of the row about to be added, valid because the grid starts empty
            ' after Clear. As a Short, it overflows past 32,767 matching rows and the copy ends in
            ' the Catch.
            Dim c As Short = 0
            Dim r As DataGridViewRow

            For Each r In Gridspot.Rows
                ' And evaluates every operand; a row whose band cell is Nothing makes ToString
                ' throw, which ends the rebuild with only the rows copied so far.
                If r.Cells("colband").Value.ToString = varTextBand And r.Cells("colband").Value.ToString <> "" And varTextBand <> "" Then

                    ' The clone provides a row shaped like Gridspot's. Values are then copied
                    ' column by column because GridBands uses the "2"-suffixed column names.
                    Dim iR As DataGridViewRow = CType(r.Clone(), DataGridViewRow)

                    With GridBands
                        .Rows.Add(iR)

                        .Rows(c).Cells("colfrq2").Value = r.Cells("colfrq").Value
                        .Rows(c).Cells("colcall2").Value = r.Cells("colcall").Value
                        .Rows(c).Cells("colnote2").Value = r.Cells("colnote").Value
                        .Rows(c).Cells("colutc2").Value = r.Cells("colutc").Value
                        .Rows(c).Cells("coldxde2").Value = r.Cells("coldxde").Value
                        .Rows(c).Cells("colcountry2").Value = r.Cells("colcountry").Value
                        .Rows(c).Cells("colbshort2").Value = r.Cells("colbshort").Value
                        .Rows(c).Cells("colblong2").Value = r.Cells("colblong").Value
                        ' The Tag carries the DXCC code stored by UpdateGridSpot, so the band grid
                        ' keeps the entity code behind the country text.
                        .Rows(c).Cells("colcountry2").Tag = r.Cells("colcountry").Tag

                        .Rows(c).Cells("collotw2").Value = r.Cells("collotw").Value
                        .Rows(c).Cells("colnewone2").Value = r.Cells("colnewone").Value

                        c += 1
                    End With

                End If
            Next

        Catch : End Try
    End Sub

    ''' <summary>
    ''' rowS must hold at least nine fields in this order: frequency, call, note, UTC, spotter,
    ''' country, short and long bearing, band. A shorter array throws, and the spot is partly
    ''' handled or dropped.
    ''' </summary>
    Private Sub UpdateGridSpot(ByVal rowS() As String, ByVal ParDxcc As ClassDXCC.DXCC, ByVal SelectedString As String)
        Try

            ' RowCount before Add equals the index the new row gets, provided the grid has no
            ' trailing new-row placeholder.
            Dim c As Short = Gridspot.RowCount()
            Lblimg.Visible = False
            TextNewOne.Visible = False

            Dim isLotw As Boolean = False

            If CheckLotwCol.Checked = True Then
                Dim objAward As New ClassAward
                ' The call is trimmed before the LoTW lookup; this lookup runs only while the LoTW
                ' column option is checked.
                isLotw = objAward.IsUserLOTW(rowS(1).Trim)
                objAward = Nothing
            End If

            'add spot to grid spot
            With Gridspot
                .Rows.Add()
                .Rows(c).Cells("colfrq").Value = rowS(0)
                .Rows(c).Cells("colcall").Value = rowS(1)
                .Rows(c).Cells("colnote").Value = rowS(2)
                .Rows(c).Cells("colutc").Value = rowS(3)
                .Rows(c).Cells("coldxde").Value = rowS(4)
                .Rows(c).Cells("colcountry").Value = rowS(5)
                .Rows(c).Cells("colbshort").Value = rowS(6)
                .Rows(c).Cells("colblong").Value = rowS(7)
                .Rows(c).Cells("colcountry").Tag = ParDxcc.CODEDXCC
                .Rows(c).Cells("colband").Value = rowS(8)
            End With

            TextNewOne.Visible = False
            'new dx arrived
            'NOTIFY
            If CheckNotify.Checked = True Then
                Dim ToolMessage As String = String.Empty

                ' The balloon text comes from the detail labels rather than from rowS, so those
                ' labels must already show this spot; the tip is requested for 2000 ms.
                ToolMessage &= LblCountry.Text & vbCrLf
                ToolMessage &= LblFREQ.Text & vbCrLf
                ToolMessage &= LblNote.Text & vbCrLf
                ToolMessage &= LblUTC.Text

                Me.NotifyIcon.ShowBalloonTip(2000, "New Dx Spot   : " & LabelSpot.Text, ToolMessage, ToolTipIcon.Info)
            End If

            'modify the color of the line about this entity
            If CheckMarker.Checked = True Then
                ' Reverse search finds the most recent line from this spotter. A match at position
                ' 0 is coloured too; only -1 means not found.
                Dim findIndex As Integer = Me.TextClusterRX.Find("DX de " & rowS(4), RichTextBoxFinds.Reverse)
                If findIndex >= 0 Then
                    ' The selection spans SelectedString's length from the match start, not the
                    ' length of the "DX de" search text, so the colouring covers as much as
                    ' SelectedString does.
                    TextClusterRX.Select(findIndex, SelectedString.Length())

                    If Mcolor = Color.Empty Then
                        Mcolor = Color.Fuchsia
                    End If
                    Me.TextClusterRX.SelectionColor = Mcolor
                    ' Collapsing the selection keeps the colour from spreading to text appended
                    ' later.
                    Me.TextClusterRX.SelectionLength = 0
                End If
            End If

            ListAnnunci.Add(LabelSpot.Text)

            ' LoTW marking runs before the new-one checks, so it applies even when one of them
            ' exits early.
            If isLotw And CheckLotwCol.Checked = True Then
                Gridspot.Rows(c).Cells("collotw").Style.BackColor = Color.Fuchsia
                Gridspot.Rows(c).Cells("collotw").Value = "Yes"
            End If


            ' Applico i colori se la stazione e' un nuovo one a seconda della scelta fatta
            If CheckDx.Checked = True Then
                ' Checks run in priority order: new DXCC, unconfirmed DXCC, then WPX, then WAZ.
                ' The first result with a non-Nothing Message is shown and Exit Sub skips the
                ' rest, so a spot carries at most one of these flags.
                Dim rNew As ClassBBlogger.NewOne = CheckForNewOneDXCC(ParDxcc, rowS(0))
                If rNew.Message Is Nothing = False Then

                    'qui il riquadrino di aavertimento colore sul grid
                    Lblimg.Visible = True
                    ' Width is 9 pixels per character, e.g. a 20-character message gives a 180 by
                    ' 25 box.
                    TextNewOne.Size = New System.Drawing.Size(rNew.Message.Length * 9, 25)
                    TextNewOne.Visible = True
                    TextNewOne.Text = rNew.Message
                    TextNewOne.ForeColor = rNew.ForeColor
                    TextNewOne.BackColor = rNew.BackColor
                    TextNewOne.SelectAll()

                    ' Only the text after the first colon is stored, e.g. "AB: CD" gives "CD".
                    ' Without a colon, IndexOf returns -1, so Substring(0) keeps the whole
                    ' message.
                    Gridspot.Rows(c).Cells("colnewone").Value = rNew.Message.Substring(rNew.Message.IndexOf(":") + 1).Trim()
                    Gridspot.Rows(c).Cells("colcall").Style.BackColor = rNew.BackColor ' colore cella callsign
                    ' This runs after the call cell is coloured; a filter match then paints the
                    ' whole row pink and overwrites colnewone.
                    VerificaRicercaInfo(rowS, c) ' se presente vediamo se c'e una ricerca particolare su call o reference

                    ' Each exit path passes the new row's index here, so the band view receives
                    ' every spot that gets this far.
                    UpdateGridBandRealTime(c)

                    Exit Sub
                End If

                'check for dxcc not confirmed
                Dim rNewT As ClassBBlogger.NewOne = CheckForDXCCnotConfirmed(ParDxcc, rowS(0))
                If rNewT.Message Is Nothing = False Then
                    'qui il riquadrino di aavertimento colore sul grid
                    Lblimg.Visible = True
                    TextNewOne.Size = New System.Drawing.Size(rNewT.Message.Length * 9, 25)
                    TextNewOne.Visible = True
                    TextNewOne.Text = rNewT.Message
                    TextNewOne.ForeColor = rNewT.ForeColor
                    TextNewOne.BackColor = rNewT.BackColor
                    TextNewOne.SelectAll()
                    Gridspot.Rows(c).Cells("colnewone").Value = rNewT.Message.Substring(rNewT.Message.IndexOf(":") + 1).Trim()
                    Gridspot.Rows(c).Cells("colcall").Style.BackColor = rNewT.BackColor ' colore cella callsign
                    VerificaRicercaInfo(rowS, c) ' se presente vediamo se c'e una ricerca particolare su call o reference

                    UpdateGridBandRealTime(c)

                    Exit Sub

                End If
            End If

            If CheckWpx.Checked = True Then
                Dim rNew As ClassBBlogger.NewOne = CheckForNewOneWpx(ParDxcc.WPX, rowS(0))
                If rNew.Message Is Nothing = False Then
                    'qui il riquadrino di aavertimento colore sul grid
                    Lblimg.Visible = True
                    TextNewOne.Size = New System.Drawing.Size(rNew.Message.Length * 9, 25)
                    TextNewOne.Visible = True
                    TextNewOne.Text = rNew.Message
                    TextNewOne.ForeColor = rNew.ForeColor
                    TextNewOne.BackColor = rNew.BackColor
                    TextNewOne.SelectAll()
                    Gridspot.Rows(c).Cells("colnewone").Value = rNew.Message.Substring(rNew.Message.IndexOf(":") + 1).Trim()
                    Gridspot.Rows(c).Cells("colcall").Style.BackColor = rNew.BackColor ' colore cella callsign
                    VerificaRicercaInfo(rowS, c) ' se presente vediamo se c'e una ricerca particolare su call o reference

                    UpdateGridBandRealTime(c)

                    Exit Sub
                End If
            End If

            If CheckWaz.Checked = True Then
                Dim rNew As ClassBBlogger.NewOne = CheckForNewOneWaz(ParDxcc.CQ_ZONE, rowS(0))
                If rNew.Message Is Nothing = False Then
                    'qui il riquadrino di aavertimento colore sul grid
                    Lblimg.Visible = True
                    TextNewOne.Size = New System.Drawing.Size(rNew.Message.Length * 9, 25)
                    TextNewOne.Visible = True
                    TextNewOne.Text = rNew.Message
                    TextNewOne.ForeColor = rNew.ForeColor
                    TextNewOne.BackColor = rNew.BackColor
                    TextNewOne.SelectAll()
                    Gridspot.Rows(c).Cells("colnewone").Value = rNew.Message.Substring(rNew.Message.IndexOf(":") + 1).Trim()
                    Gridspot.Rows(c).Cells("colcall").Style.BackColor = rNew.BackColor ' colore cella callsign
                    VerificaRicercaInfo(rowS, c) ' se presente vediamo se c'e una ricerca particolare su call o reference

                    UpdateGridBandRealTime(c)

                    Exit Sub
                End If
            End If

            ' Reached when every enabled check returned no message, or none is enabled; the
            ' filters and the band update still run.
            VerificaRicercaInfo(rowS, c) ' se presente vediamo se c'e una ricerca particolare su call o reference

            UpdateGridBandRealTime(c)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The callsign filter is tested first and exits on a match, so a spot matching both filters is
    ''' reported only as a selected call. Riga is the Gridspot row index from UpdateGridSpot.
    ''' </summary>
    Private Sub VerificaRicercaInfo(ByVal rowS() As String, ByVal Riga As Short)
        Try
            If CheckCallsign.Checked = True Then
                If FiltroCallsign(rowS(1)) = True Then
                    'change color
                    Gridspot.Rows(CInt(Riga)).DefaultCellStyle.BackColor = Color.LightPink
                    TimerTalk.Start()
                    ' Call and frequency come from rowS positions 1 and 0, the same layout
                    ' UpdateGridSpot writes to the grid.
                    Lbltalknew.Text = "Selected Call >> " & rowS(1).ToString & " - " & rowS(0).ToString
                    Lbltalknew.BackColor = Color.LightPink
                    Lbltalknew.ForeColor = Color.Black
                    'colnewone
                    Gridspot.Rows(CInt(Riga)).Cells("colnewone").Value = "Selected Call"

                    Exit Sub
                End If
            End If

            If CheckComment.Checked = True Then
                'use call
                If FiltroComment(rowS(2)) = True Then
                    'change color
                    Gridspot.Rows(CInt(Riga)).DefaultCellStyle.BackColor = Color.LightPink
                    TimerTalk.Start()
                    ' This shows the note field, position 2 of rowS, which is what FiltroComment
                    ' was tested against.
                    Lbltalknew.Text = "Selected Reference >> " & rowS(2).ToString & " - " & rowS(0).ToString
                    Lbltalknew.BackColor = Color.LightPink
                    Lbltalknew.ForeColor = Color.Black
                    'colnewone
                    Gridspot.Rows(CInt(Riga)).Cells("colnewone").Value = "Selected Reference"

                    Exit Sub
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes one line per call to a file named LogCluster_ plus the local date as year, month and
    ''' day digits, so a new file starts each day.
    ''' </summary>
    Private Sub LoggerSpotsOnFile(ByVal Partext As String)
        Try

            Dim logName As String = logPath & "\LogCluster_" & Now.ToString("yyyyMMdd") & ".txt"
            ' AppendText creates the file when absent but not the folder; a missing folder or
            ' locked file throws, and the text is silently lost.
            Using logFile As StreamWriter = System.IO.File.AppendText(logName)

            logFile.WriteLine(Partext)
            ' Using disposes the writer even if WriteLine fails, so the file handle is released on
            ' every path.
            logFile.Flush()
            logFile.Close()
            End Using

        Catch ex As Exception
        End Try
    End Sub

End Class
