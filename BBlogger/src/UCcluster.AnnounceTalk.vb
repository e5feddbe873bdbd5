' Runs the announce, message directory, mail, talk and call lookup panels of the cluster user
' control. Button and key handlers first check Connesso, then call AnnullaViste, set at most one
' view flag, and pass a text command to InvioComandi. The Reception_ methods take reply text and
' append it to a view or parse it into one. A timer-driven routine plays sound files for queued
' announcements. Read messages are printed through a PrintDocument fed from a shared StreamReader
' field, and a query on mylog checks whether a wpx value is new overall or new on a band.
Imports BBlogger.ClassBBlogger
Imports System.Data.OleDb
Imports System.Threading
Imports System.Timers

Partial Public Class UCcluster
    Inherits System.Windows.Forms.UserControl

#Region "WWV"
#End Region

#Region "announce"

    ''' <summary>
    ''' Announce stops this timer when it starts and starts it again when it ends, so another pass
    ''' cannot begin while the sounds of the current one are still playing.
    ''' </summary>
    Private TimerAnnunci As System.Timers.Timer
    ''' <summary>
    ''' Queue of announcement strings. Announce removes each item after handling it, whether or not
    ''' speech is enabled.
    ''' </summary>
    Private ListAnnunci As ArrayList

    ''' <summary>
    ''' Sound files come from the Sounds folder under the startup path. If the folder is missing,
    ''' nothing is played or removed, but the timer is still restarted. The alert sound plays once
    ''' per pass, not once per item. Any exception ends the pass silently, and the remaining items
    ''' wait for the next one.
    ''' </summary>
    Private Sub Announce(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        TimerAnnunci.Stop()
        Dim szSoundFolder As String = Application.StartupPath & "\Sounds"
        Dim szAudioFile As String = String.Empty
        If IO.Directory.Exists(szSoundFolder) Then
            Try
                If CheckBeep.Checked And ListAnnunci.Count > 0 Then
                    'suono di alert
                    szAudioFile = szSoundFolder & "\spot.wav"
                    If IO.File.Exists(szAudioFile) Then My.Computer.Audio.Play(szAudioFile, AudioPlayMode.WaitToComplete)

                End If
                ' The loop runs over a ToArray copy, so removing each item from ListAnnunci inside
                ' the loop does not break the enumeration.
                For Each Annuncio As String In ListAnnunci.ToArray()
                    If CheckSpeech.Checked Then
                        ' Each character is spelled out by playing the file with that name. For
                        ' example, "XY0ZZ/P" plays X, Y, 0, Z, Z, slash and P. Characters that
                        ' have no matching file are skipped without a sound.
                        For i As Int16 = 0 To Annuncio.Length - 1
                            ' A slash cannot appear in a file name, so it is mapped to slash.wav.
                            If Annuncio.Substring(i, 1) = "/" Then
                                szAudioFile = szSoundFolder & "\slash.wav"

                            Else
                                szAudioFile = szSoundFolder & "\" & Annuncio.Substring(i, 1) & ".wav"
                            End If
                            If IO.File.Exists(szAudioFile) Then My.Computer.Audio.Play(szAudioFile, AudioPlayMode.WaitToComplete)
                        Next
                    End If

                    ListAnnunci.Remove(Annuncio)
                    ' The one-second gap between items also applies when speech is off, so
                    ' clearing the queue always takes about one second per item.
                    Thread.Sleep(1000)
                Next
            Catch ex As Exception

            End Try
        End If
        TimerAnnunci.Start()
    End Sub

    ''' <summary>
    ''' Empty chunks and any chunk that contains "SH/" are ignored. Every other chunk has each @
    ''' changed to a space and is appended, so a long reply builds up across calls.
    ''' </summary>
    Private Sub Reception_ANN(ByVal szInfo As String)
        Try
            If szInfo = "" Or szInfo.Contains("SH/") Then Exit Sub
            Dim szANN As String = ""

            szANN = szInfo.Replace("@", " ")

            TexANN.Text &= szANN

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The four list handlers differ only in the count sent with SH/ANN (10, 100, 500 or 1000).
    ''' Each one empties the announce box before sending, so text appended afterwards starts from a
    ''' clear view.
    ''' </summary>
    Private Sub ToolANN10_Click(sender As Object, e As System.EventArgs) Handles ToolANN10.Click
        Try
            If Not Connesso Then Exit Sub
            TexANN.Clear()

            'annullo le altre viste attive
            AnnullaViste()
            TabAnnounce.SelectedTab = TabListAnn
            vistaANN = True


            InvioComandi("SH/ANN 10")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolANN100_Click(sender As Object, e As System.EventArgs) Handles ToolANN100.Click
        Try
            If Not Connesso Then Exit Sub
            TexANN.Clear()

            'annullo le altre viste attive
            AnnullaViste()
            TabAnnounce.SelectedTab = TabListAnn
            vistaANN = True


            InvioComandi("SH/ANN 100")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolANN1000_Click(sender As Object, e As System.EventArgs) Handles ToolANN1000.Click
        Try
            If Not Connesso Then Exit Sub
            TexANN.Clear()

            'annullo le altre viste attive
            AnnullaViste()
            TabAnnounce.SelectedTab = TabListAnn
            vistaANN = True


            InvioComandi("SH/ANN 1000")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolANN500_Click_1(sender As Object, e As System.EventArgs) Handles ToolANN500.Click
        Try
            If Not Connesso Then Exit Sub
            TexANN.Clear()

            'annullo le altre viste attive
            AnnullaViste()
            TabAnnounce.SelectedTab = TabListAnn
            vistaANN = True


            InvioComandi("SH/ANN 500")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' OptAnnToAll chooses ANN/FULL instead of plain ANN. The input box is emptied only after
    ''' InvioComandi returns, so if the send throws, the text stays in the box for another try.
    ''' </summary>
    Private Sub BtnSendAnn_Click(sender As System.Object, e As System.EventArgs) Handles BtnSendAnn.Click
        Try
            If Not Connesso Then Exit Sub
            If TextNewAnn.Text = "" Then Exit Sub
            'annullo le altre viste attive
            AnnullaViste()
            vistaANN = True
            Dim ComandoANN As String = ""
            If OptAnnToAll.Checked Then
                ComandoANN = "ANN/FULL " & TextNewAnn.Text
            Else
                ComandoANN = "ANN " & TextNewAnn.Text
            End If
            InvioComandi(ComandoANN)

            TextNewAnn.Text = ""
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TexANN_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles TexANN.LinkClicked
        Try
            ApriLink(e.LinkText)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ApriLink(ByVal szLink As String)
        If String.IsNullOrEmpty(szLink) Then Exit Sub
        Dim uriLink As Uri = Nothing
        If Not Uri.TryCreate(szLink, UriKind.Absolute, uriLink) Then
            If Not szLink.StartsWith("www.", StringComparison.OrdinalIgnoreCase) OrElse Not Uri.TryCreate("http://" & szLink, UriKind.Absolute, uriLink) Then Exit Sub
        End If
        If uriLink.Scheme = Uri.UriSchemeHttp OrElse uriLink.Scheme = Uri.UriSchemeHttps OrElse uriLink.Scheme = Uri.UriSchemeMailto Then
            System.Diagnostics.Process.Start(uriLink.AbsoluteUri)
        End If
    End Sub

#End Region

#Region "DIR"

    ''' <summary>
    ''' One reply can hold several lines separated by CR. A line is kept only if it has at least
    ''' six fields (seven with the private marker "p") and the first field has a numeric value above
    ''' zero, so text lines are dropped.
    ''' </summary>
    Private Sub Reception_DIR(ByVal szInfo As String)
        Try
            If szInfo = "" Then Exit Sub
            Dim szLineDir() As String = Nothing
            Dim szMessage() As String = Nothing
            Dim szMessageComplessivo As String = ""
            Dim NewItem As ListViewItem = Nothing
            ' The reply is split on CR only. A leading LF on each piece is removed by the Trim
            ' below.
            szLineDir = szInfo.Split(New Char() {ControlChars.Cr})
            For i As Integer = 0 To szLineDir.Length - 1
                szMessage = Nothing
                szMessageComplessivo = ""
                szMessage = szLineDir(i).Trim.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
                ' Worked example: "12 p a b c d e rest of text" gives row 12 with subitems a to e,
                ' and "rest of text " as the last subitem. Without the p marker, fields 1 to 5
                ' fill the subitems instead. The p itself is never shown.
                If szMessage.Length >= 6 AndAlso (szMessage(1) <> "p" OrElse szMessage.Length >= 7) AndAlso Val(szMessage(0)) > 0 Then
                    NewItem = New ListViewItem
                    NewItem.Text = Val(szMessage(0))
                    ' The Tag holds the numeric message number, which MenuReadMsg_Click and
                    ' MenuDeleteMsg_Click read back with CInt.
                    NewItem.Tag = Val(szMessage(0))
                    If szMessage(1) = "p" Then
                        NewItem.SubItems.Add(szMessage(2))
                        NewItem.SubItems.Add(szMessage(3))
                        NewItem.SubItems.Add(szMessage(4))
                        NewItem.SubItems.Add(szMessage(5))
                        NewItem.SubItems.Add(szMessage(6))
                        For i1 As Integer = 7 To szMessage.Length - 1
                            szMessageComplessivo &= szMessage(i1) & " "
                        Next
                    Else
                        NewItem.SubItems.Add(szMessage(1))
                        NewItem.SubItems.Add(szMessage(2))
                        NewItem.SubItems.Add(szMessage(3))
                        NewItem.SubItems.Add(szMessage(4))
                        NewItem.SubItems.Add(szMessage(5))
                        For i1 As Integer = 6 To szMessage.Length - 1
                            szMessageComplessivo &= szMessage(i1) & " "
                        Next
                    End If

                    NewItem.SubItems.Add(szMessageComplessivo)
                    ListDIR.Items.Add(NewItem)
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The DIR tool handlers differ only in the command string they send. Each one empties ListDIR
    ''' first, so rows added by Reception_DIR do not mix with an earlier listing.
    ''' </summary>
    Private Sub ToolDIROWN_Click(sender As System.Object, e As System.EventArgs) Handles ToolDIROWN.Click
        Try
            If Not Connesso Then Exit Sub
            ListDIR.Items.Clear()

            'annullo le altre viste attive
            AnnullaViste()
            vistaDIR = True
            TabControLDIR.SelectedTab = TabDirList
            InvioComandi("DIR/OWN")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolDIRNEW_Click(sender As System.Object, e As System.EventArgs) Handles ToolDIRNEW.Click
        Try
            If Not Connesso Then Exit Sub
            ListDIR.Items.Clear()

            'annullo le altre viste attive
            AnnullaViste()
            vistaDIR = True
            TabControLDIR.SelectedTab = TabDirList
            InvioComandi("DIR/NEW")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolDIRBULL_Click(sender As System.Object, e As System.EventArgs) Handles ToolDIRBULL.Click
        Try
            If Not Connesso Then Exit Sub
            ListDIR.Items.Clear()

            'annullo le altre viste attive
            AnnullaViste()
            vistaDIR = True
            TabControLDIR.SelectedTab = TabDirList
            InvioComandi("DIR/BULL")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolDIR500_Click(sender As System.Object, e As System.EventArgs) Handles ToolDIR500.Click
        Try
            If Not Connesso Then Exit Sub
            ListDIR.Items.Clear()

            'annullo le altre viste attive
            AnnullaViste()
            vistaDIR = True
            TabControLDIR.SelectedTab = TabDirList
            InvioComandi("DIR 100")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolDIR100_Click(sender As System.Object, e As System.EventArgs) Handles ToolDIR100.Click
        Try
            If Not Connesso Then Exit Sub
            ListDIR.Items.Clear()

            'annullo le altre viste attive
            AnnullaViste()
            vistaDIR = True
            TabControLDIR.SelectedTab = TabDirList
            InvioComandi("DIR")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Every chunk switches to the read tab and is appended, so a multi-part message builds up in
    ''' order. MenuReadMsg_Click clears the box before sending READ.
    ''' </summary>
    Private Sub Reception_READMSG(ByVal szInfo As String)
        Try
            If szInfo = "" Then Exit Sub
            Dim szDirLine As String = ""
            szDirLine = szInfo

            TabControLDIR.SelectedTab = TabREADMSG

            TextREADMSG.Text &= szDirLine

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextREADMSG_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles TextREADMSG.LinkClicked
        Try
            ApriLink(e.LinkText)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears all seven view flags. Each command handler calls this first and then sets at most one
    ''' flag, so no two views are marked at once. SendTalkMessage and Reception_SPOTSH leave every
    ''' flag cleared.
    ''' </summary>
    Private Sub AnnullaViste()
        vistaDIR = False
        vistaWWV = False
        vistaANN = False
        vistaREADMSG = False
        vistaSENDMSG = False
        vistaCALLSEEK = False
        vistaSHSPOT = False
    End Sub

    ''' <summary>
    ''' Shared by ToolPrintVmsg_Click, which creates and closes it, and by pd_BeginPrint and
    ''' pd_PrintPage, which read it. It is only valid while the preview dialog is open.
    ''' </summary>
    Private streamToPrint As System.IO.StreamReader

    Private Sub ToolPrintVmsg_Click(sender As System.Object, e As System.EventArgs) Handles ToolPrintVmsg.Click
        Try
            If TextREADMSG.Text <> "" Then
                ' The text is encoded as ASCII, so characters outside that range print as question
                ' marks.
                Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(TextREADMSG.Text)
                Dim strm As New IO.MemoryStream(byteArray)
                streamToPrint = New IO.StreamReader(strm)
                Dim pd As New Printing.PrintDocument
                Dim preview As New PrintPreviewDialog
                AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
                AddHandler pd.PrintPage, New Printing.PrintPageEventHandler(AddressOf pd_PrintPage)
                preview.PrintPreviewControl.Zoom = 1.0
                preview.WindowState = FormWindowState.Maximized
                preview.Document = pd
                ' ShowDialog blocks until the preview closes, and any printing started from the
                ' preview happens inside this call. That is why the stream is closed only after it
                ' returns.
                preview.ShowDialog()
                streamToPrint.Close()
                preview.Dispose()
                pd.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal ev As Printing.PrintEventArgs)
        ' Each print run (preview or printer) starts reading the text from the beginning.
        streamToPrint.DiscardBufferedData()
        ' DiscardBufferedData is needed because the reader reads ahead. Resetting only the
        ' position would leave old buffered text to be printed first.
        streamToPrint.BaseStream.Position = 0
    End Sub

    ''' <summary>
    ''' Lines per page is the margin height divided by the font line height. For example, 900 and 18
    ''' give 50 lines. Each call draws up to that many lines, continuing from wherever the reader
    ''' stopped on the previous page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As Printing.PrintPageEventArgs)
        Dim linesPerPage As Single = 0
        Dim yPos As Single = 0
        Dim count As Integer = 0
        Dim leftMargin As Single = ev.MarginBounds.Left
        Dim topMargin As Single = ev.MarginBounds.Top
        Dim line As String = Nothing


        ' Calculate the number of lines per page
        linesPerPage = ev.MarginBounds.Height / TextREADMSG.Font.GetHeight(ev.Graphics) 'il font

        ' Print each line of the text.
        While count < linesPerPage
            line = streamToPrint.ReadLine()
            If line Is Nothing Then
                Exit While
            End If
            yPos = topMargin + (count * TextREADMSG.Font.GetHeight(ev.Graphics))
            ev.Graphics.DrawString(line, TextREADMSG.Font, Brushes.Black, leftMargin, yPos, New StringFormat())
            count += 1
        End While


        ' line is Nothing only when the reader has run out. If the loop stopped because the page
        ' was full, another page is requested.
        If Not line Is Nothing Then
            ev.HasMorePages = True
        Else
            ev.HasMorePages = False
        End If
    End Sub

    ''' <summary>
    ''' Both To and From must be filled, although only To is placed in the command. A non-private
    ''' send always goes to ALL. The button stays disabled until Reception_SENDMSG sends /EX.
    ''' </summary>
    Private Sub BtnSendmsg_Click(sender As System.Object, e As System.EventArgs) Handles BtnSendmsg.Click
        Try
            If Not Connesso Or TextmsgTo.Text = "" Or TextMsgFrom.Text = "" Then Exit Sub
            'annullo le altre viste attive
            AnnullaViste()
            vistaSENDMSG = True
            Dim szComando As String = ""
            BtnSendmsg.Enabled = False
            If CheckMsgPrivate.Checked = True Then
                szComando = "SEND PRIVATE " & TextmsgTo.Text
            Else
                szComando = "SEND NOPRIVATE ALL"
            End If
            InvioComandi(szComando)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Answers the send dialogue by the prompt text. "Enter Subject" is answered with the subject,
    ''' and "Enter lines" with the body. A chunk that contains the body text ends the message with
    ''' /EX, then re-enables the button and clears the fields. The branches are tested in that
    ''' order. If the body is empty, no /EX is sent.
    ''' </summary>
    Private Sub Reception_SENDMSG(ByVal szInfo As String)
        Try
            If szInfo = "" Then Exit Sub
            Dim szDirLine As String = ""
            Dim ComandoInvio As String = ""
            szDirLine = szInfo
            If szDirLine.Contains("Enter Subject") Then
                ComandoInvio = TextSubJectMsg.Text
            ElseIf szDirLine.Contains("Enter lines") Then
                ComandoInvio = TextMsgSend.Text
            ElseIf szDirLine.Contains(TextMsgSend.Text) And TextMsgSend.Text <> "" Then
                ComandoInvio = "/EX"
                BtnSendmsg.Enabled = True
                TextmsgTo.Text = ""
                TextSubJectMsg.Text = ""
                TextMsgSend.Text = ""
            End If
            If ComandoInvio <> "" Then InvioComandi(ComandoInvio)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuReadMsg_Click(sender As System.Object, e As System.EventArgs) Handles MenuReadMsg.Click
        Try
            If Not Connesso Then Exit Sub
            ' With no row selected, SelectedItems(0) throws, and the Catch ends the handler before
            ' any command is sent.
            Dim CodeMsg As Integer = CInt(ListDIR.SelectedItems(0).Tag)
            'annullo le altre viste attive
            AnnullaViste()
            vistaREADMSG = True
            TextREADMSG.Clear()
            InvioComandi("READ " & CodeMsg)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuDeleteMsg_Click(sender As System.Object, e As System.EventArgs) Handles MenuDeleteMsg.Click
        Try
            If Not Connesso Then Exit Sub
            Dim CodeMsg As Integer = CInt(ListDIR.SelectedItems(0).Tag)
            'annullo le altre viste attive
            AnnullaViste()
            ' The delete handler sets the read view, so the reply to DEL is shown in the same box
            ' as a read message.
            vistaREADMSG = True
            TextREADMSG.Clear()
            InvioComandi("DEL " & CodeMsg)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The context menu is attached only when the list has rows. Detaching it for an empty list
    ''' stops a right-click from opening it.
    ''' </summary>
    Private Sub ListDIR_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListDIR.MouseDown
        Try
            If ListDIR.Items.Count = 0 Then
                ListDIR.ContextMenuStrip = Nothing
                Exit Sub
            End If
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ListDIR.ContextMenuStrip = MenuMessage
                MenuMessage.Show(ListDIR, New Point(e.X, e.Y))
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "TALK"

    ''' <summary>
    ''' A message, a target call and a connection are all required. When TextPLC is filled, it goes
    ''' between the call and the text; for example, a call of XY0ZZ, an empty TextPLC and the text
    ''' hi give "TALK XY0ZZ hi". Only the message box is cleared, so the next message goes to the
    ''' same call.
    ''' </summary>
    Private Sub SendTalkMessage()
        Try
            If Not Connesso Or TextTalkmsg.Text = "" Or TextCallTalk.Text = "" Then Exit Sub

            'annullo le altre viste attive
            AnnullaViste()
            Dim Szcomando As String = ""
            If TextPLC.Text = "" Then
                Szcomando = "TALK " & TextCallTalk.Text & " " & TextTalkmsg.Text
            Else
                Szcomando = "TALK " & TextCallTalk.Text & " " & TextPLC.Text & " " & TextTalkmsg.Text
            End If

            InvioComandi(Szcomando)
            TextTalkmsg.Text = ""
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Reception_TALKs(ByVal szInfo As String)
        Try
            If szInfo = "" Then Exit Sub
            Dim szDirLine As String = ""
            Dim szMessageTalks As String = ""
            szDirLine = szInfo
            ' Chunks containing the node's own name are dropped before parsing.
            If szDirLine.Contains(CurrentNodePacket.Name) Then Exit Sub
            ' The sender is the text from three characters after the first "de" up to the first
            ' colon. For example, "de XY0ZZ: 73" gives start 3, end 8 and the call XY0ZZ. If the
            ' colon comes before that point, Substring throws and the chunk is dropped.
            Dim startTALKcall As Int32 = szDirLine.IndexOf("de") + 3
            Dim endTALKcall As Int32 = szDirLine.IndexOf(":")
            Dim LengthTalk As Int32 = endTALKcall - startTALKcall
            Dim ICallTalk As String = szDirLine.Substring(startTALKcall, LengthTalk)
            If ICallTalk <> "" Then

                ' The stamp uses UTC. The "< call >" wrapping is what ListTalkRcv_DoubleClick
                ' parses back.
                szMessageTalks = Now.ToUniversalTime.ToString("dd-MM-yyyy HH:mm") & " < " & ICallTalk & " > " & szDirLine.Substring(endTALKcall + 1)

                szMessageTalks = szMessageTalks.Trim
                ' Inserting at index 0 keeps the newest talk at the top of the list.
                ListTalkRcv.Items.Insert(0, szMessageTalks)
                TabCluster.SelectedTab = TabTALK
                TimerTalk.Start()
                Lbltalknew.BackColor = Color.Red
                Lbltalknew.ForeColor = Color.White
                Lbltalknew.Text = "New message from " & ICallTalk & " !"
                If TextCallTalk.Text <> ICallTalk Then
                    TextCallTalk.Text = ICallTalk
                End If

                If CheckBeep.Checked Then

                    Dim szAudioFile As String = Application.StartupPath & "\sounds\spot.wav"
                    If IO.File.Exists(szAudioFile) Then My.Computer.Audio.Play(szAudioFile, AudioPlayMode.WaitToComplete)

                End If
                If CheckNotify.Checked Then
                    NotifyIcon.ShowBalloonTip(2000, "New Message for you", szMessageTalks, ToolTipIcon.Info)
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Counts blink ticks of TimerTalk. It is reset to zero when the label is clicked, when the
    ''' user types a reply, and when 60 ticks are reached.
    ''' </summary>
    Private tempoTalk As Int32

    ''' <summary>
    ''' Each tick toggles the label. After 60 toggles the timer stops and the label is left visible.
    ''' </summary>
    Private Sub TimerTalk_Tick(sender As System.Object, e As System.EventArgs) Handles TimerTalk.Tick
        Try
            Lbltalknew.Visible = Not Lbltalknew.Visible
            tempoTalk += 1

            If tempoTalk = 60 Then
                tempoTalk = 0
                TimerTalk.Stop()
                Lbltalknew.Visible = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TextCallSeek_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextCallSeek.KeyDown
        ' This check runs on every key press, before Enter is tested, so Enter does nothing while
        ' the box is empty or there is no connection.
        If Not Connesso Or TextCallSeek.Text = "" Then Exit Sub
        Try
            If e.KeyCode = Keys.Enter Then

                'annullo le altre viste attive
                AnnullaViste()
                vistaCALLSEEK = True
                TextInfoCallSeek.Clear()
                Dim Szcomando As String = "SH/ST " & TextCallSeek.Text

                InvioComandi(Szcomando)

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Chunks are appended until one contains "&lt;login&gt; de &lt;node name&gt;". The box is then
    ''' cut back to before the first place that text appears, and the call lookup view ends.
    ''' </summary>
    Private Sub Reception_CallSeek(ByVal szInfo As String)
        Try
            If szInfo = "" Or szInfo.Contains("SH/") Then Exit Sub
            Dim szCallSeekLine As String = szInfo
            TextInfoCallSeek.Text &= szCallSeekLine
            Dim Szcomando As String = CurrentNodePacket.UsrLogin & " de " & CurrentNodePacket.Name
            If szInfo.Contains(Szcomando) Then
                TextInfoCallSeek.Text = TextInfoCallSeek.Text.Substring(0, TextInfoCallSeek.Text.IndexOf(Szcomando))
                vistaCALLSEEK = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clicking the label or typing in the talk box both stop the blinking and hide the new-message
    ''' notice.
    ''' </summary>
    Private Sub Lbltalknew_Click(sender As System.Object, e As System.EventArgs) Handles Lbltalknew.Click
        TimerTalk.Stop()
        tempoTalk = 0
        Lbltalknew.Visible = False
        Lbltalknew.Text = ""
    End Sub

    Private Sub TextTalkmsg_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextTalkmsg.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                SendTalkMessage()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextTalkmsg_TextChanged(sender As Object, e As System.EventArgs) Handles TextTalkmsg.TextChanged
        TimerTalk.Stop()
        tempoTalk = 0
        Lbltalknew.Visible = False
        Lbltalknew.Text = ""
    End Sub

    ''' <summary>
    ''' Takes the text between the first "&lt;" and the first "&gt;" of the entry, in the format
    ''' built by Reception_TALKs. If nothing is selected, the exception is caught and TextCallTalk
    ''' is left unchanged.
    ''' </summary>
    Private Sub ListTalkRcv_DoubleClick(sender As Object, e As System.EventArgs) Handles ListTalkRcv.DoubleClick
        Try
            Dim szCallName As String = ""
            Dim startCall As Integer = (ListTalkRcv.SelectedItem.ToString.IndexOf("<")) + 1
            Dim endCall As Integer = ListTalkRcv.SelectedItem.ToString.IndexOf(">")
            szCallName = ListTalkRcv.SelectedItem.ToString.Substring(startCall, endCall - startCall).Trim
            TextCallTalk.Text = szCallName
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Reception_SPOTSH(ByVal szInfo As String)
        Try
            ' This filter uses StartsWith, so here a chunk is dropped only when it begins with
            ' "SH/".
            If szInfo = "" Or szInfo.StartsWith("SH/") Then Exit Sub
            Dim szLine As String = ""
            If vistaSHSPOT Then TabCluster.SelectedTab = TabShSpot
            szLine = szInfo

            TextShSpot.Text &= szLine
            Dim szLastLoginCallName As String = CurrentNodePacket.UsrLogin.ToLower & " de "
            ' The views are reset once the lowercase "<login> de " text appears later in the
            ' accumulated text than its own length. For login abc, "abc de " is 7 characters, so a
            ' match at index 8 resets the views and a match at index 0 does not.
            If CShort(TextShSpot.Text.ToLower.LastIndexOf(szLastLoginCallName)) > szLastLoginCallName.Length Then
                AnnullaViste()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when either argument is Nothing. A non-numeric value ending in m, such as
    ''' 20m, is used as the band directly, and any other value goes through BBL.FreqToBand. When
    ''' there are no rows, the message is "New One WPX" on cyan. When there are rows but none on
    ''' this band, the message is "New WPX in &lt;band&gt;" on lime. Otherwise oNewOne is returned
    ''' as it was initialised.
    ''' </summary>
    Private Function CheckForNewOneWpx(parWpx As String, FreqOrBand As String) As NewOne
        Dim oNewOne As NewOne = Nothing
        Dim reader As OleDbDataReader = Nothing
        Try
            If parWpx Is Nothing Or FreqOrBand Is Nothing Then Return Nothing
            Dim WhereClause As String = String.Empty
            Dim szBandFound As String = String.Empty
            Dim szBand As String = String.Empty
            If FreqOrBand.EndsWith("m") And Not IsNumeric(FreqOrBand) Then
                szBand = FreqOrBand
            Else
                szBand = BBL.FreqToBand(CSng(Val(FreqOrBand)))
            End If

            ' Each value is passed through CTsql before being joined into the SQL text. The rows
            ' are limited to the current MYCALL and LOGNAME from VistaLogOM.
            WhereClause = "SELECT BANDA FROM mylog WHERE wpx=" & CTsql(parWpx) & " AND"
            WhereClause &= " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            WhereClause &= " LOGNAME = " & CTsql(VistaLogOM.LOGNAME)
            If OpenReaderDBcluster(WhereClause, reader) = SqlState.ExecSqlOK Then
                If reader.HasRows Then
                    While reader.Read
                        ' Joining with "" turns a DBNull BANDA into an empty string, so the
                        ' comparison does not throw.
                        If reader("BANDA") & "" = szBand Then
                            szBandFound = szBand
                            Exit While
                        End If
                    End While
                    If szBandFound = "" Then
                        oNewOne.Message = parWpx & " : New WPX (" & parWpx & ") in " & szBand
                        oNewOne.ForeColor = Color.Black
                        oNewOne.BackColor = Color.Lime
                    End If
                Else
                    oNewOne.Message = parWpx & " : New One WPX (" & parWpx & ")"
                    oNewOne.ForeColor = Color.Black
                    oNewOne.BackColor = Color.Cyan
                End If
            End If

        Catch ex As Exception

        Finally
            ' Closing the reader in Finally releases it even when the query or a field read
            ' throws.
            If reader IsNot Nothing Then reader.Close()
        End Try
        Return oNewOne
    End Function

#End Region

End Class
