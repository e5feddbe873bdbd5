' Drives a DX cluster session from the form: toolbar, menu and key handlers send text commands
' through InvioComandi, and matching Reception_ routines consume the replies for the directory
' list, the message reader, the message sender, TALK chat, callsign lookup and spot display. The
' vista flags are shared state: AnnullaViste clears them all and each command handler then raises
' just the one for the reply it expects, while some Reception_ routines clear them again once the
' node's prompt comes back. Message text can be previewed and printed page by page from a reusable
' stream. Four functions query the log database to classify a spotted prefix, CQ zone or DXCC
' entity as a new one, new on a band or not yet confirmed, returning a coloured NewOne or Nothing.
Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Text
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports BBlogger.ClassBBlogger

Partial Public Class FormCluster
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Lists only the caller's own messages; like the other DIR handlers it does nothing when not
    ''' connected, empties ListDIR before the reply arrives and swallows any exception.
    ''' </summary>
    Private Sub ToolDIROWN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolDIROWN.Click
        Try
            If Not Connesso Then Exit Sub
            ListDIR.Items.Clear()
            AnnullaViste()
            ' Raised after AnnullaViste so that the directory list is the only view marked as
            ' waiting for this reply.
            vistaDIR = True
            TabControLDIR.SelectedTab = TabDirList
            InvioComandi("DIR/OWN") 'INVIO COMANDO
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as the other DIR handlers, asking the node for new messages.
    ''' </summary>
    Private Sub ToolDIRNEW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolDIRNEW.Click
        Try
            If Not Connesso Then Exit Sub
            ListDIR.Items.Clear()
            AnnullaViste()
            vistaDIR = True
            TabControLDIR.SelectedTab = TabDirList
            InvioComandi("DIR/NEW") 'INVIO COMANDO
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, asking the node for bulletins.
    ''' </summary>
    Private Sub ToolDIRBULL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolDIRBULL.Click
        Try
            If Not Connesso Then Exit Sub
            ListDIR.Items.Clear()
            AnnullaViste()
            vistaDIR = True
            TabControLDIR.SelectedTab = TabDirList
            InvioComandi("DIR/BULL") 'INVIO COMANDO
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sends "DIR 100" to the node, requesting that many entries.
    ''' </summary>
    Private Sub ToolDIR500_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolDIR500.Click
        Try
            If Not Connesso Then Exit Sub
            ListDIR.Items.Clear()
            AnnullaViste()
            vistaDIR = True
            TabControLDIR.SelectedTab = TabDirList
            InvioComandi("DIR 100") 'INVIO COMANDO
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sends the bare "DIR" command, leaving the entry count to the node.
    ''' </summary>
    Private Sub ToolDIR100_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolDIR100.Click
        Try
            If Not Connesso Then Exit Sub
            ListDIR.Items.Clear()
            AnnullaViste()
            vistaDIR = True
            TabControLDIR.SelectedTab = TabDirList
            InvioComandi("DIR") 'INVIO COMANDO
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends each received chunk to the reader pane rather than replacing it, so a multi-line
    ''' message builds up; MenuReadMsg and MenuDeleteMsg clear the pane before their command.
    ''' </summary>
    Private Sub Reception_READMSG(ByVal szInfo As String)
        'DISPLAY RECEIVED INFORMATION
        Try
            If szInfo = "" Then Exit Sub
            Dim Stringa As String = ""
            Stringa = szInfo
            TabControLDIR.SelectedTab = TabREADMSG
            TextREADMSG.Text += Stringa
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens a clicked link with the shell's default handler; a failure to start it is swallowed.
    ''' </summary>
    Private Sub TextREADMSG_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles TextREADMSG.LinkClicked
        Try
            Process.Start(e.LinkText)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Clears every reply flag; callers set the one they need afterwards, or none, as
    ''' SendTalkMessage does.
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
    ''' Prints the reader pane through a maximised preview at 100% zoom; an empty pane prints
    ''' nothing.
    ''' </summary>
    Private Sub ToolPrintVmsg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolPrintVmsg.Click
        Try
            If TextREADMSG.Text = "" Then Exit Sub
            ' ASCII encoding turns any non-ASCII character into '?', so the printout can differ
            ' from the screen for accented text.
            Dim byteArray() As Byte = System.Text.Encoding.ASCII.GetBytes(TextREADMSG.Text)
            Dim mstream As New System.IO.MemoryStream(byteArray)
            ' streamToPrint is a form field because pd_BeginPrint and pd_PrintPage read it between
            ' calls.
            streamToPrint = New System.IO.StreamReader(mstream)
            Dim pd As PrintDocument = New PrintDocument()
            Dim pv As PrintPreviewDialog = New PrintPreviewDialog
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pv.PrintPreviewControl.Zoom = 1
            pv.WindowState = FormWindowState.Maximized
            pv.Document = pd
            ' ShowDialog blocks until the preview closes, so the stream and dialogs are only
            ' released after all printing from the preview is done.
            pv.ShowDialog()
            streamToPrint.Close()
            pv.Dispose()
            pd.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Prints one page per call, continuing from where the shared reader stopped on the previous
    ''' page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        Dim lineCount As Integer = 0
        Dim linesPerPage As Single = 0
        Dim yPos As Single = 0
        Dim leftMargin As Single = ev.MarginBounds.Left
        Dim topMargin As Single = ev.MarginBounds.Top
        Dim line As String = Nothing
        ' Calculate the maximum number of lines on each page.
        linesPerPage = ev.MarginBounds.Height / TextREADMSG.Font.GetHeight(ev.Graphics)
        ' Now, print each line, one at a time.
        While (lineCount < linesPerPage)
            ' Lines per page is a fractional height ratio, e.g. 900 units of margin height with a
            ' 15-unit font height gives 60 lines; the loop stops at that count or at end of text.
            line = streamToPrint.ReadLine()
            ' ReadLine returns Nothing only at end of text, and that value of line decides
            ' HasMorePages below.
            If line Is Nothing Then Exit While
            ' Calculate the vertical position for the next line.
            yPos = topMargin + lineCount * TextREADMSG.Font.GetHeight(ev.Graphics)
            ev.Graphics.DrawString(line, TextREADMSG.Font, Brushes.Black, leftMargin, yPos, New StringFormat())
            lineCount = lineCount + 1
        End While
        ' If there is more text in the input file, print another page.'
        If Not (line Is Nothing) Then ev.HasMorePages = True Else ev.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Runs before each render, so the preview pass and a later print from the preview both start
    ''' from the first line; DiscardBufferedData must come first because the reader buffers ahead of
    ''' the stream position.
    ''' </summary>
    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal ev As PrintEventArgs)
        ' Each print run (preview or printer) starts reading the text from the beginning.
        streamToPrint.DiscardBufferedData()
        streamToPrint.BaseStream.Position = 0
    End Sub
    ''' <summary>
    ''' Starts a send dialogue with the node; To and From must both be filled, though only To goes
    ''' into the command. Private sends address TextmsgTo, otherwise the message goes to ALL.
    ''' </summary>
    Private Sub BtnSendmsg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSendmsg.Click
        Try
            If Not Connesso Or TextmsgTo.Text = "" Or TextMsgFrom.Text = "" Then Exit Sub
            AnnullaViste()
            vistaSENDMSG = True
            Dim stringa As String = ""
            ' Kept disabled until Reception_SENDMSG finishes the dialogue, which stops a second
            ' send from starting mid-exchange.
            BtnSendmsg.Enabled = False
            If CheckMsgPrivate.Checked = True Then
                stringa = "SEND PRIVATE " & TextmsgTo.Text
            Else
                stringa = "SEND NOPRIVATE ALL"
            End If
            InvioComandi(stringa)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Answers the node's prompts in order: subject after "Enter Subject", body after "Enter
    ''' lines", then "/EX" once the node echoes the body back.
    ''' </summary>
    Private Sub Reception_SENDMSG(ByVal szInfo As String)
        'DISPLAY RECEIVED INFORMATION
        Try
            If szInfo = "" Then Exit Sub
            Dim Stringa As String = ""
            Dim StringaSend As String = ""
            Stringa = szInfo
            ' Prompts are tested before the echo check so a prompt line is never mistaken for the
            ' echoed body.
            If Stringa.Contains("Enter Subject") Then
                StringaSend = TextSubJectMsg.Text
            ElseIf Stringa.Contains("Enter lines") Then
                StringaSend = TextMsgSend.Text
            ElseIf Stringa.Contains(TextMsgSend.Text) And TextMsgSend.Text <> "" Then
                StringaSend = "/EX"
                BtnSendmsg.Enabled = True
                TextmsgTo.Text = ""
                TextSubJectMsg.Text = ""
                TextMsgSend.Text = ""
            End If
            If StringaSend <> "" Then InvioComandi(StringaSend)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub MenuReadMsg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuReadMsg.Click
        Try
            If Not Connesso Then Exit Sub
            'Read
            Dim nummsg As Integer = CInt(ListDIR.SelectedItems(0).Tag)
            AnnullaViste()
            vistaREADMSG = True
            TextREADMSG.Clear()
            InvioComandi("READ " & CStr(nummsg))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the selected message, using the same Tag number and guard as MenuReadMsg.
    ''' </summary>
    Private Sub MenuDeleteMsg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDeleteMsg.Click
        Try
            If Not Connesso Then Exit Sub
            'Delete
            Dim nummsg As Integer = CInt(ListDIR.SelectedItems(0).Tag)
            AnnullaViste()
            ' The reader flag is raised so the node's reply to DEL is shown in the reader pane.
            vistaREADMSG = True
            TextREADMSG.Clear()
            InvioComandi("DEL " & CStr(nummsg))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' With an empty list the context menu is detached, so right-clicking shows nothing; otherwise
    ''' a right-click opens MenuMessage at the pointer.
    ''' </summary>
    Private Sub ListDIR_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListDIR.MouseDown
        Try
            If ListDIR.Items.Count = 0 Then
                ListDIR.ContextMenuStrip = Nothing
                Exit Sub
            End If
            If e.Button = MouseButtons.Right Then
                ListDIR.ContextMenuStrip = MenuMessage
                MenuMessage.Show(ListDIR, New Point(e.X, e.Y))
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds a TALK command from the target call, the optional TextPLC field and the message, and
    ''' clears only the message box after sending.
    ''' </summary>
    Private Sub SendTalkMessage()
        Try
            If Not Connesso Or TextTalkmsg.Text = "" Or TextCallTalk.Text = "" Then Exit Sub
            AnnullaViste()

            Dim stringa As String = ""
            ' For target XX1XX and message "hi" with TextPLC empty this gives "TALK XX1XX hi";
            ' with TextPLC "P" it gives "TALK XX1XX P hi".
            If TextPLC.Text = "" Then
                stringa = "TALK " & TextCallTalk.Text & " " & TextTalkmsg.Text
            Else
                stringa = "TALK " & TextCallTalk.Text & " " & TextPLC.Text & " " & TextTalkmsg.Text
            End If
            InvioComandi(stringa)
            TextTalkmsg.Text = ""
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Parses an incoming talk line, logs it at the top of ListTalkRcv with a UTC time stamp and
    ''' alerts the user by tab switch, blinking label, optional sound and optional balloon.
    ''' </summary>
    Private Sub Reception_TALKs(ByVal szInfo As String)
        Try
            If szInfo = "" Then Exit Sub
            Dim Stringa As String = ""
            Dim StringaSend As String = ""
            Stringa = szInfo
            ' Lines mentioning the node's own name are skipped before parsing.
            If Stringa.Contains(CurrentNodePacket.Name) Then Exit Sub
            'PULIZIA STRINGA
            Dim IndexFrom As Integer = Stringa.IndexOf("de") + 3
            Dim IndexSep As Integer = Stringa.IndexOf(":")
            Dim Len As Integer = IndexSep - IndexFrom
            Dim caller As String = Stringa.Substring(IndexFrom, Len)
            If caller <> "" Then
                Dim str As String = ""
                ' The "< caller >" markers are what ListTalkRcv_DoubleClick later parses to
                ' recover the call.
                str = Now.ToUniversalTime.ToString("dd-MM-yyyy HH:mm") & " < " & caller & " > " & Stringa.Substring(IndexSep + 1)
                str = str.Trim
                ListTalkRcv.Items.Insert(0, str)
                TabCluster.SelectedTab = TabTALK
                TimerTalk.Start()
                Lbltalknew.BackColor = Color.Red
                Lbltalknew.ForeColor = Color.White
                Lbltalknew.Text = "New message from " & caller & " !"
                ' Pre-fills the reply target so the user can answer straight away.
                If TextCallTalk.Text <> caller Then TextCallTalk.Text = caller
                If CheckBeep.Checked = True Then
                    Dim soundFile As String = Application.StartupPath & "\sounds\spot.wav"
                    If File.Exists(soundFile) Then
                        ' WaitToComplete blocks the handler until the sound has finished playing.
                        My.Computer.Audio.Play(soundFile, AudioPlayMode.WaitToComplete)
                    End If
                End If
                ' The balloon is requested for 2000 milliseconds.
                If CheckNotify.Checked = True Then NotifyIcon.ShowBalloonTip(2000, "New Message for you", str, ToolTipIcon.Info)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Blinks the label by toggling visibility on each tick; after 60 ticks the counter resets, the
    ''' timer stops and the label is left visible.
    ''' </summary>
    Private Sub TimerTalk_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerTalk.Tick
        Try
            Lbltalknew.Visible = Not (Lbltalknew.Visible)
            tempoTalk += 1
            If tempoTalk = 60 Then
                tempoTalk = 0
                TimerTalk.Stop()
                Lbltalknew.Visible = True
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The connection and empty-text guard sits before Try, so it runs on every key; only Enter
    ''' sends "SH/ST" for the typed call.
    ''' </summary>
    Private Sub TextCallSeek_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextCallSeek.KeyDown
        If Not Connesso Or TextCallSeek.Text = "" Then Exit Sub
        'Get Local Info call
        Try
            If e.KeyCode = Keys.Enter Then
                AnnullaViste()
                vistaCALLSEEK = True
                TextInfoCallSeek.Clear()
                Dim comando As String = "SH/ST " & TextCallSeek.Text
                InvioComandi(comando)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Accumulates the SH/ST reply until the local prompt appears, then trims the text there and
    ''' ends the capture.
    ''' </summary>
    Private Sub Reception_CallSeek(ByVal szInfo As String)
        'DISPLAY RECEIVED INFORMATION
        Try
            ' Lines containing "SH/" are the echoed command and are not shown.
            If szInfo = "" Or szInfo.Contains("SH/") Then Exit Sub
            TextInfoCallSeek.Text += szInfo
            Dim found As String = ""
            Dim localstring As String = CurrentNodePacket.UsrLogin & " de " & CurrentNodePacket.Name
            If szInfo.Contains(localstring) Then
                ' The prompt is "login de node", e.g. "USER de NODE"; text is cut at its first
                ' occurrence in the whole box so the prompt and anything after it are removed.
                TextInfoCallSeek.Text = TextInfoCallSeek.Text.Substring(0, TextInfoCallSeek.Text.IndexOf(localstring))
                vistaCALLSEEK = False
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Clicking the label dismisses the alert by stopping the blink and hiding it.
    ''' </summary>
    Private Sub Lbltalknew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lbltalknew.Click
        TimerTalk.Stop()
        Lbltalknew.Visible = False
        Lbltalknew.Text = ""
    End Sub
    ''' <summary>
    ''' Enter sends the talk message; other keys are ignored here.
    ''' </summary>
    Private Sub TextTalkmsg_KeyDown(sender As Object, e As KeyEventArgs) Handles TextTalkmsg.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then SendTalkMessage()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Typing a reply also dismisses the new-message alert.
    ''' </summary>
    Private Sub TextTalkmsg_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextTalkmsg.TextChanged
        Me.TimerTalk.Stop()
        Me.Lbltalknew.Visible = False
        Me.Lbltalknew.Text = ""
    End Sub
    ''' <summary>
    ''' Recovers the call between "&lt;" and "&gt;" of a logged line, e.g. "... &lt; XX1XX &gt;
    ''' hello" gives "XX1XX"; with no selection the exception is swallowed.
    ''' </summary>
    Private Sub ListTalkRcv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListTalkRcv.DoubleClick
        Try
            Dim index1 As Integer
            Dim index2 As Integer
            Dim strdest As String = ""
            index1 = ListTalkRcv.SelectedItem.ToString.IndexOf("<") + 1
            index2 = ListTalkRcv.SelectedItem.ToString.IndexOf(">")
            strdest = ListTalkRcv.SelectedItem.ToString.Substring(index1, index2 - index1).Trim
            TextCallTalk.Text = strdest
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends show-spot output and resets all views when the user's prompt appears.
    ''' </summary>
    Private Sub Reception_SPOTSH(ByVal szInfo As String)
        'display received info'
        Try
            ' StartsWith is used here, unlike Reception_CallSeek, so only lines beginning with the
            ' echoed command are dropped.
            If szInfo = "" Or szInfo.StartsWith("SH/") Then Exit Sub
            Dim Stringa As String = ""
            If vistaSHSPOT Then
                TabCluster.SelectedTab = TabShSpot
            End If
            Stringa = szInfo
            TextShSpot.Text &= Stringa
            ' Matched case-insensitively against the lowercased text, with the last occurrence
            ' used.
            Dim localstring As String = CurrentNodePacket.UsrLogin.ToLower & " de "
            Dim index As Int16 = CType(TextShSpot.Text.ToLower.LastIndexOf(localstring), Int16)
            ' The prompt must lie beyond its own length: for login "user" the pattern "user de "
            ' is 8 characters, so an index of 8 or less, or -1 when absent, keeps the view open.
            If index > localstring.Length Then AnnullaViste()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns a cyan NewOne when the prefix is absent from the current log, a lime one when it is
    ''' absent on the band, and Nothing when it is worked on the band, the query fails or an
    ''' exception occurs.
    ''' </summary>
    Private Function CheckForNewOneWpx(parWpx As String, ByVal FreqOrBand As String) As ClassBBlogger.NewOne
        Dim strSql As String
        Dim drWp As OleDb.OleDbDataReader
        Dim exSql As SqlState
        Dim mystring As String = String.Empty
        Dim mystringband As String = String.Empty
        Dim BndFound As Boolean
        Dim strBand As String
        Dim NO As New NewOne
        Try
            If parWpx Is Nothing Or FreqOrBand Is Nothing Then Return Nothing
            ' A value such as "20m" is taken as the band itself; anything else goes through Val to
            ' FreqToBand, so "14025" is converted from a frequency and unparseable text becomes 0.
            If FreqOrBand.EndsWith("m") And Not IsNumeric(FreqOrBand) Then
                strBand = FreqOrBand
            Else
                strBand = BBL.FreqToBand(Val(FreqOrBand))
            End If
            drWp = Nothing
            ' Rows are limited to the current log, matched on both MYCALL and LOGNAME of
            ' VistaLogOM.
            strSql = "SELECT BANDA FROM mylog WHERE wpx=" & CTsql(parWpx) & " AND"
            strSql += " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            strSql += " LOGNAME = " & CTsql(VistaLogOM.LOGNAME) & ""
            exSql = OpenReaderDBcluster(strSql, drWp)
            If exSql = SqlState.ExecSqlOK Then
                ' No rows at all means the prefix was never worked in this log.
                If Not drWp.HasRows Then
                    ' marco come novità nuovo wpx e assegno colore
                    NO.Message = parWpx & " : New One WPX (" & parWpx & ")"
                    NO.ForeColor = Color.Black
                    NO.BackColor = Color.Cyan
                    Return NO
                    ' novità assoluta
                End If
                ' Stops at the first row whose band equals the target; DBNull concatenated with ""
                ' compares as an empty string.
                While drWp.Read
                    If drWp.Item("BANDA") & "" = strBand Then
                        BndFound = True
                        mystringband = strBand
                        Exit While
                    End If
                End While
                If mystringband = "" Then
                    NO.Message = parWpx & " : New WPX (" & parWpx & ") in " & strBand
                    NO.ForeColor = Color.Black
                    NO.BackColor = Color.Lime
                    Return NO
                    'novità in banda
                End If
            End If
        Catch ex As Exception
        End Try
        ' Also reached when the prefix is already worked on this band.
        Return Nothing
    End Function
    ''' <summary>
    ''' Same logic as CheckForNewOneWpx for CQ zones, with light cyan for a new zone and light green
    ''' for a zone new on the band.
    ''' </summary>
    Private Function CheckForNewOneWaz(parWaz As String, ByVal FreqOrBand As String) As ClassBBlogger.NewOne
        Dim strSql As String
        Dim drWz As OleDb.OleDbDataReader
        Dim exsql As SqlState
        Dim mystring As String = String.Empty
        Dim mystringband As String = String.Empty
        Dim BndFound As Boolean
        Dim strBand As String
        Dim NO As New NewOne
        Try
            If parWaz Is Nothing Or FreqOrBand Is Nothing Then Return Nothing
            ' A non-numeric zone returns Nothing before querying, which also lets CInt below build
            ' the SQL without quoting.
            If Not IsNumeric(parWaz) Then Return Nothing
            If FreqOrBand.EndsWith("m") And Not IsNumeric(FreqOrBand) Then
                strBand = FreqOrBand
            Else
                strBand = BBL.FreqToBand(Val(FreqOrBand))
            End If
            drWz = Nothing
            strSql = "SELECT BANDA FROM mylog WHERE waz=" & CInt(parWaz) & " AND"
            strSql += " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            strSql += " LOGNAME = " & CTsql(VistaLogOM.LOGNAME) & ""
            exsql = OpenReaderDBcluster(strSql, drWz)
            If exsql = SqlState.ExecSqlOK Then
                If Not drWz.HasRows Then
                    'marco come novita nuovo waz e asegno colore
                    NO.Message = parWaz & " : New One CQ Zone (" & parWaz & ")"
                    NO.ForeColor = Color.Black
                    NO.BackColor = Color.LightCyan
                    Return NO
                    ' novità assoluta
                End If
                While drWz.Read
                    If drWz.Item("BANDA") & "" = strBand Then
                        BndFound = True
                        mystringband = strBand
                        Exit While
                    End If
                End While
                If mystringband = "" Then
                    NO.Message = parWaz & " : New CQ Zone (" & parWaz & ") in " & strBand
                    NO.ForeColor = Color.Black
                    NO.BackColor = Color.LightGreen
                    Return NO
                    'novità in banda
                End If
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Same scheme for DXCC entities: red on yellow when the entity is absent from the log, yellow
    ''' when absent on the band; a CODEDXCC of 0 returns Nothing.
    ''' </summary>
    Private Function CheckForNewOneDXCC(Pardxcc As ClassDXCC.DXCC, ByVal FreqOrBand As String) As ClassBBlogger.NewOne
        Dim strSql As String
        Dim mystringband As String = String.Empty
        Dim BndFound As Boolean
        Dim strBand As String
        Dim drDc As OleDb.OleDbDataReader
        Dim exsql As SqlState
        Dim NO As New NewOne
        Try
            If Pardxcc.CODEDXCC = 0 Or FreqOrBand Is Nothing Then Return Nothing
            Dim mystring As String = String.Empty
            Dim mystringb As String = String.Empty
            If FreqOrBand.EndsWith("m") And Not IsNumeric(FreqOrBand) Then
                strBand = FreqOrBand
            Else
                strBand = BBL.FreqToBand(Val(FreqOrBand))
            End If
            drDc = Nothing
            ' DISTINCT leaves one row per band, so the scan below reads at most one row per worked
            ' band.
            strSql = "SELECT DISTINCT" & " BANDA" & " FROM mylog"
            strSql += " WHERE codeDXCC =" & CInt(Pardxcc.CODEDXCC) & " And "
            strSql += " mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            strSql += " logname=" & CTsql(VistaLogOM.LOGNAME) & ""
            exsql = OpenReaderDBcluster(strSql, drDc)
            If exsql = SqlState.ExecSqlOK Then
                If Not drDc.HasRows Then
                    NO.Message = Pardxcc.COUNTRY & " : New One DXCC !!!"
                    NO.ForeColor = Color.Yellow
                    NO.BackColor = Color.Red
                    Return NO

                End If
                While drDc.Read
                    If drDc.Item("BANDA") & "" = strBand Then
                        BndFound = True
                        mystringb = strBand
                        Exit While
                    End If
                End While
                ' manca in banda
                If mystringb = "" Then
                    NO.Message = Pardxcc.COUNTRY & " : New One DXCC in " & strBand
                    NO.ForeColor = Color.Black
                    NO.BackColor = Color.Yellow
                    Return NO
                End If
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Only reports entities already worked on the band: with no rows it returns Nothing, otherwise
    ''' orange when no QSO on that band has a paper or LoTW confirmation.
    ''' </summary>
    Private Function CheckForDXCCnotConfirmed(Pardxcc As ClassDXCC.DXCC, FreqOrBand As String) As ClassBBlogger.NewOne
        Dim strSql As String
        Dim strband As String = String.Empty
        Dim BndFound, cfmFOUND As String
        Dim mystring As String = String.Empty
        Dim mystringAnno As String = String.Empty
        Dim NO As New NewOne
        Dim drDc As OleDb.OleDbDataReader
        Dim exsql As SqlState
        Try
            If Pardxcc.CODEDXCC = 0 Or FreqOrBand Is Nothing Then Return Nothing
            cfmFOUND = String.Empty
            mystring = ""
            mystringAnno = ""
            BndFound = "N"
            strband = ""
            If FreqOrBand.EndsWith("m") And Not IsNumeric(FreqOrBand) Then
                strband = FreqOrBand
            Else
                strband = BBL.FreqToBand(Val(FreqOrBand))
            End If
            drDc = Nothing
            ' The left join keeps QSOs that have no eqsl row, whose lotwqslr then reads as empty
            ' and counts as unconfirmed.
            strSql = "SELECT DISTINCT"
            strSql += " mylog.QSLR,eqsl.lotwqslr,mylog.datautc"
            strSql += " FROM mylog left join eqsl on eqsl.eid=mylog.id"
            strSql += " WHERE codeDXCC =" & CInt(Pardxcc.CODEDXCC) & " AND"
            strSql += " mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
            strSql += " logname=" & CTsql(VistaLogOM.LOGNAME) & " AND"
            strSql += " mylog.banda=" & CTsql(strband) & ""
            strSql += " order by datautc asc"
            exsql = OpenReaderDBcluster(strSql, drDc)
            If exsql = SqlState.ExecSqlOK Then
                If Not drDc.HasRows Then
                    'MANCA QUESTA NAZIONE ???
                Else
                    While drDc.Read
                        ' Overwritten for each row read; with ascending datautc and no
                        ' confirmation found, it ends as the year of the latest QSO on the band.
                        mystring = CDate(drDc.Item("datautc")).Year
                        mystringAnno = strband
                        ' QSLR "Y" or "D", or lotwqslr "Y", counts as confirmed and stops the
                        ' scan.
                        If (drDc.Item("qslr") & "" = "Y" Or drDc.Item("qslr") & "" = "D") _
                            Or drDc.Item("lotwqslr") & "" = "Y" Then
                            BndFound = "Y"
                            Exit While
                        End If
                    End While
                    ' Still "N" here means every QSO on this band lacks a confirmation.
                    If BndFound = "N" Then
                        NO.Message = Pardxcc.COUNTRY & " : Wkd in " & strband & " in " & mystring & " not yet Cfm"
                        NO.ForeColor = Color.Black
                        NO.BackColor = Color.Orange
                        Return NO
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
End Class
