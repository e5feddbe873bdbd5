Imports System.Threading

Partial Public Class UCcluster
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Set True once the login has been sent. From then on, lines containing "LOGIN" or "CALL" no
    ''' longer trigger another login in ElaborazioneInformazioni.
    ''' </summary>
    Public Connesso As Boolean

    ''' <summary>
    ''' This is the node whose UsrLogin, UsrPsw and typeN drive the login exchange. The edit
    ''' handlers fill it through GetMyPacketNode before reading it.
    ''' </summary>
    Private CurrentNodePacket As ClassBBlogger.Packet
    ''' <summary>
    ''' True from the moment the login is sent until the password or challenge answer goes out, so
    ''' each login answers at most one prompt.
    ''' </summary>
    Private AttesaPassword As Boolean

    ''' <summary>
    ''' Each vista flag, when True, sends incoming lines to its Reception_ handler in
    ''' ElaborazioneInformazioni. The cases are checked in the order ANN, WWV, DIR, READMSG,
    ''' SENDMSG, CALLSEEK, SHSPOT, so the earlier flag wins when several are set.
    ''' </summary>
    Private vistaWWV As Boolean
    Private vistaANN As Boolean
    Private vistaDIR As Boolean
    Private vistaREADMSG As Boolean
    Private vistaSENDMSG As Boolean
    Private vistaCALLSEEK As Boolean
    Private vistaSHSPOT As Boolean
    ''' <summary>
    ''' Band text chosen on the FlowBands buttons. UpdateGridBands copies only the spot rows whose
    ''' band equals it, and an empty value copies none.
    ''' </summary>
    Private varTextBand As String

#Region "riconoscimentostringhe"

    ''' <summary>
    ''' Select Case True takes the first case that is True, so the order of the cases is the order
    ''' of priority: login prompt, password prompt, challenge line, announcements, WWV/WCY, the
    ''' active view, then talk messages.
    ''' </summary>
    Private Sub ElaborazioneInformazioni(ByVal arg As String)
        Try
            Dim Stringa As String = arg
            Select Case True
                ' The match ignores case, and "CALL" is a substring of the other two patterns. So
                ' while not connected, a prompt such as "Call:password" is handled here as the
                ' login prompt, not as the password prompt.
                Case (Stringa.ToUpper.Contains("LOGIN") Or
                      Stringa.ToUpper.Contains("CALL") Or
                      Stringa.ToUpper.Contains("CALLSIGN") Or
                      Stringa.ToUpper.Contains("CALL:PASSWORD")) And
                      Not Connesso

                    'Login
                    Dim toSend As String = ""
                    ' ARCLUSTER nodes that have a password send login and password in one line;
                    ' for example, login "abc" and password "xy" send "abc:xy". Every other node
                    ' type sends the login alone and answers the password prompt later.
                    If (CurrentNodePacket.typeN = "ARCLUSTER") Then
                        If (CurrentNodePacket.UsrPsw = "") Then
                            toSend = CurrentNodePacket.UsrLogin
                        Else
                            toSend = CurrentNodePacket.UsrLogin & ":" & CurrentNodePacket.UsrPsw
                        End If
                    Else
                        toSend = CurrentNodePacket.UsrLogin
                    End If


                    InvioComandi(toSend)

                    ' For CC_CLUSTER the calling thread is blocked for one second after the login
                    ' is sent, before the state below changes.
                    If (CurrentNodePacket.typeN = "CC_CLUSTER") Then
                        Thread.Sleep(1000)
                    End If

                    ' Both flags are set for every node type. So even after a combined
                    ' "login:password", a later password prompt or challenge line is still
                    ' answered once.
                    Connesso = True
                    AttesaPassword = True
                    AnnullaViste()
                    BtnSendmsg.Enabled = True
                    BtnSendAnn.Enabled = True
                    If PreambleEnable.Checked = True Then
                        TimerPreamble.Start()
                    End If




                ' Matches the prompt with or without a space before the colon, in any case. It
                ' still matches after connection, but sends nothing once AttesaPassword is False.
                Case (Stringa.ToUpper.Contains("PASSWORD :") Or
                      Stringa.ToUpper.Contains("PASSWORD:"))

                    If AttesaPassword Then
                        AttesaPassword = False
                        InvioComandi(CurrentNodePacket.UsrPsw)
                        If PreambleEnable.Checked = True Then
                            TimerPreamble.Start()
                        End If
                    End If

                ' Any line ending in "]" stops at this case even when no challenge is awaited, so
                ' such lines never reach the view handlers below.
                Case Stringa.Trim.EndsWith("]")
                    If AttesaPassword Then
                        GetChalllengeCode(Stringa)
                    End If
                ' A "To ALL de" line goes to the announcement handler whatever view is active,
                ' because this case comes before the view cases.
                Case (vistaANN Or Stringa.Contains("To ALL de"))
                    Reception_ANN(Stringa)
                Case (vistaWWV Or Stringa.Contains("WWV de") Or Stringa.Contains("WCY de"))
                    Reception_WWV(Stringa)
                Case vistaDIR
                    ' A reply containing "no messages found", in any case, is shown in a message
                    ' box instead of being parsed as a directory line.
                    If Stringa.ToLower.Contains("no messages found") Then
                        MsgBox(Stringa, MsgBoxStyle.Exclamation)
                    Else
                        Reception_DIR(Stringa)
                    End If

                Case vistaREADMSG
                    Reception_READMSG(Stringa)

                Case vistaSENDMSG
                    ' A reply containing "saved" is shown as a message box rather than passed to
                    ' Reception_SENDMSG.
                    If Stringa.ToLower.Contains("saved") Then
                        MsgBox(Stringa, MsgBoxStyle.Exclamation)
                    Else
                        Reception_SENDMSG(Stringa)
                    End If

                Case vistaCALLSEEK
                    Reception_CallSeek(Stringa)
                Case vistaSHSPOT
                    Reception_SPOTSH(Stringa)
                Case Else
                    ' Talk lines are recognised by the operator's login followed by " de"; lines
                    ' that contain "SKIMMER" are skipped.
                    If (Stringa.Contains(CurrentNodePacket.UsrLogin & " de") And Not Stringa.Contains("SKIMMER")) Then
                        Reception_TALKs(Stringa)
                    End If
                    ' When TextCallTalk is empty, Contains("") is True, so any "not visible on the
                    ' cluster" line is shown.
                    If (Stringa.Contains(TextCallTalk.Text) And Stringa.ToLower.Contains("not visible on the cluster")) Then
                        MsgBox(Stringa, MsgBoxStyle.Exclamation)
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The trimmed line is split on single spaces, and tokens 1 to 5 are read as 1-based positions
    ''' in UsrPsw. A non-numeric token or an out-of-range position throws; the error is shown and
    ''' AttesaPassword stays True, so the next line ending in "]" is tried again.
    ''' </summary>
    Private Sub GetChalllengeCode(ByVal arg As String)
        Dim ChallengeResponse As String = ""
        Try
            ' Estrarre i primi 5 carateri
            ' La richiesta è del tipo
            ' Please enter the 5 letters which are in positions 3 5 7 9 11 of: "qs3CR9SE2OUnV1cN[2126029]" 
            ' quindi estraggo le lettere in posizione 3 5 7 9 11 (stare attento che il primo carattere è 0)
            ' cara0cter1_2_3_4_5_6_7_8_9_10
            ' qs3CR9SE2OUnV1cN[2126029]" 
            ' Trim e SPLit in tokens
            Dim risposta() As String = arg.Trim.Split(" "c)
            ' Exactly seven tokens are required. Repeated spaces produce empty tokens and change
            ' the count, so such a line is ignored.
            If risposta.Length = 7 Then
                For i As Short = 1 To 5
                    ' Each token picks one character. For example, positions 1 3 5 7 9 with the
                    ' password ABCDEFGHIJ give the answer ACEGI.
                    ChallengeResponse = ChallengeResponse & CurrentNodePacket.UsrPsw.Substring(risposta(i) - 1, 1)
                Next
                AttesaPassword = False
                InvioComandi(ChallengeResponse)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

#End Region

#Region "Trade"

    ''' <summary>
    ''' Colours one label per mode to show how entity ParCodeDXCC stands on the band of ParFreq. A
    ''' code of 0 returns at once and leaves the panel as it was.
    ''' </summary>
    Private Sub UpdateStandings(ByVal ParCodeDXCC As Short, ByVal ParFreq As String)

        Try
            If ParCodeDXCC = 0 Then
                Exit Sub
            End If
            ' Val reads the leading number of the frequency text, and FreqToBand turns it into the
            ' band name used for both the caption and the lookup.
            Dim VARBAND As String = BBL.FreqToBand(Val(ParFreq))
            Me.GroupStanding.Text = "Situation on : " & VARBAND
            Me.GroupStanding.Visible = True
            Me.LBLdIGI.Visible = True
            Me.LblCw.Visible = True
            Me.LblPhone.Visible = True
            Me.LBLrTTY.Visible = True
            Me.LblOther.Visible = True
            Me.LblFT8.Visible = True
            Me.LblFT4.Visible = True
            Me.LblJT.Visible = True
            Me.LblAM.Visible = True
            Me.LblFM.Visible = True
            ' Every label starts White on each call, and the colour tests below treat White as
            ' "nothing found yet".
            Me.LblPhone.BackColor = Color.White
            Me.LblCw.BackColor = Color.White
            Me.LBLrTTY.BackColor = Color.White
            Me.LBLdIGI.BackColor = Color.White
            Me.LblOther.BackColor = Color.White
            Me.LblFT8.BackColor = Color.White
            Me.LblFT4.BackColor = Color.White
            Me.LblJT.BackColor = Color.White
            Me.LblAM.BackColor = Color.White
            Me.LblFM.BackColor = Color.White


            Dim dt As DataTable = GetStatusDxccCluster(ParCodeDXCC, VARBAND)

            If dt IsNot Nothing Then
                For Each row As DataRow In dt.Rows

                    ' Pending window messages are processed once per row, so other handlers can
                    ' run while the standings are being filled.
                    Application.DoEvents()
                    Dim Modo As String = row.Item("MODO").ToString
                    ' Within one row only the first matching case applies, so a row with adxcc "A"
                    ' paints Cyan even if it is also confirmed.
                    Select Case True
                        'Workes
                        Case row.Item("adxcc") & "" = "A"
                            ' Modes map to labels as follows: SSB to phone; CW, RTTY, FT8, FT4, AM
                            ' and FM to their own labels; any PSK or QPSK prefix to digital; any
                            ' JT prefix to JT; everything else to other.
                            Select Case Modo
                                Case "SSB"
                                    ' Cyan is set without any test, so it overrides earlier
                                    ' colours. No later row can replace it, because the other
                                    ' cases paint only White or Red labels.
                                    Me.LblPhone.BackColor = Color.Cyan
                                Case "CW"
                                    Me.LblCw.BackColor = Color.Cyan
                                Case "RTTY"
                                    Me.LBLrTTY.BackColor = Color.Cyan
                                Case "FT8"
                                    Me.LblFT8.BackColor = Color.Cyan
                                Case "FT4"
                                    Me.LblFT4.BackColor = Color.Cyan
                                Case "AM"
                                    Me.LblAM.BackColor = Color.Cyan
                                Case "FM"
                                    Me.LblFM.BackColor = Color.Cyan
                                Case Else
                                    If Modo.StartsWith("PSK") OrElse Modo.StartsWith("QPSK") Then
                                        Me.LBLdIGI.BackColor = Color.Cyan
                                    Else
                                        If Modo.StartsWith("JT") Then
                                            Me.LblJT.BackColor = Color.Cyan
                                        Else
                                            Me.LblOther.BackColor = Color.Cyan
                                        End If
                                    End If

                            End Select
                            'Confirmed cluster
                        Case NTV(row.Item("QSLR"), "") = "Y" Or NTV(row.Item("QSLR"), "") = "D"


                            ' Lime replaces only White or Red, so a label that is already Yellow
                            ' or Cyan keeps its colour. Between Lime and Yellow, the first
                            ' matching row wins.
                            Select Case Modo
                                Case "SSB"
                                    If (Me.LblPhone.BackColor = Color.White Or Me.LblPhone.BackColor = Color.Red) Then Me.LblPhone.BackColor = Color.Lime
                                Case "CW"
                                    If (Me.LblCw.BackColor = Color.White Or Me.LblCw.BackColor = Color.Red) Then Me.LblCw.BackColor = Color.Lime
                                Case "RTTY"
                                    If (Me.LBLrTTY.BackColor = Color.White Or Me.LBLrTTY.BackColor = Color.Red) Then Me.LBLrTTY.BackColor = Color.Lime
                                Case "FT8"
                                    If (Me.LblFT8.BackColor = Color.White Or Me.LblFT8.BackColor = Color.Red) Then Me.LblFT8.BackColor = Color.Lime
                                Case "FT4"
                                    If (Me.LblFT4.BackColor = Color.White Or Me.LblFT4.BackColor = Color.Red) Then Me.LblFT4.BackColor = Color.Lime
                                Case "AM"
                                    If (Me.LblAM.BackColor = Color.White Or Me.LblAM.BackColor = Color.Red) Then Me.LblAM.BackColor = Color.Lime
                                Case "FM"
                                    If (Me.LblFM.BackColor = Color.White Or Me.LblFM.BackColor = Color.Red) Then Me.LblFM.BackColor = Color.Lime
                                Case Else
                                    If Modo.StartsWith("PSK") OrElse Modo.StartsWith("QPSK") Then
                                        If (Me.LBLdIGI.BackColor = Color.White Or Me.LBLdIGI.BackColor = Color.Red) Then Me.LBLdIGI.BackColor = Color.Lime
                                    Else
                                        If Modo.StartsWith("JT") Then
                                            If (Me.LblJT.BackColor = Color.White Or Me.LblJT.BackColor = Color.Red) Then Me.LblJT.BackColor = Color.Lime
                                        Else
                                            If (Me.LblOther.BackColor = Color.White Or Me.LblOther.BackColor = Color.Red) Then Me.LblOther.BackColor = Color.Lime
                                        End If
                                    End If
                            End Select
                            'lotw
                        Case NTV(row.Item("lotwQSLR"), "") = "Y"

                            ' Yellow follows the same rule as Lime, replacing only White or Red.
                            Select Case Modo
                                Case "SSB"
                                    If (Me.LblPhone.BackColor = Color.White Or Me.LblPhone.BackColor = Color.Red) Then Me.LblPhone.BackColor = Color.Yellow
                                Case "CW"
                                    If (Me.LblCw.BackColor = Color.White Or Me.LblCw.BackColor = Color.Red) Then Me.LblCw.BackColor = Color.Yellow
                                Case "RTTY"
                                    If (Me.LBLrTTY.BackColor = Color.White Or Me.LBLrTTY.BackColor = Color.Red) Then Me.LBLrTTY.BackColor = Color.Yellow
                                Case "FT8"
                                    If (Me.LblFT8.BackColor = Color.White Or Me.LblFT8.BackColor = Color.Red) Then Me.LblFT8.BackColor = Color.Yellow
                                Case "FT4"
                                    If (Me.LblFT4.BackColor = Color.White Or Me.LblFT4.BackColor = Color.Red) Then Me.LblFT4.BackColor = Color.Yellow
                                Case "AM"
                                    If (Me.LblAM.BackColor = Color.White Or Me.LblAM.BackColor = Color.Red) Then Me.LblAM.BackColor = Color.Yellow
                                Case "FM"
                                    If (Me.LblFM.BackColor = Color.White Or Me.LblFM.BackColor = Color.Red) Then Me.LblFM.BackColor = Color.Yellow
                                Case Else
                                    If Modo.StartsWith("PSK") OrElse Modo.StartsWith("QPSK") Then
                                        If (Me.LBLdIGI.BackColor = Color.White Or Me.LBLdIGI.BackColor = Color.Red) Then Me.LBLdIGI.BackColor = Color.Yellow
                                    Else
                                        If Modo.StartsWith("JT") Then
                                            If (Me.LblJT.BackColor = Color.White Or Me.LblJT.BackColor = Color.Red) Then Me.LblJT.BackColor = Color.Yellow
                                        Else
                                            If (Me.LblOther.BackColor = Color.White Or Me.LblOther.BackColor = Color.Red) Then Me.LblOther.BackColor = Color.Yellow
                                        End If
                                    End If
                            End Select
                            'QSL
                        Case NTV(row.Item("QSLR"), "") = "N"

                            ' Red is set only on a White label. The final colour is therefore Cyan
                            ' if any row is "A", otherwise Lime or Yellow from the first confirmed
                            ' row, otherwise Red if any row has QSLR "N", otherwise White.
                            Select Case Modo
                                Case "SSB"
                                    If Me.LblPhone.BackColor = Color.White Then Me.LblPhone.BackColor = Color.Red
                                Case "CW"
                                    If Me.LblCw.BackColor = Color.White Then Me.LblCw.BackColor = Color.Red
                                Case "RTTY"
                                    If Me.LBLrTTY.BackColor = Color.White Then Me.LBLrTTY.BackColor = Color.Red
                                Case "FT8"
                                    If Me.LblFT8.BackColor = Color.White Then Me.LblFT8.BackColor = Color.Red
                                Case "FT4"
                                    If Me.LblFT4.BackColor = Color.White Then Me.LblFT4.BackColor = Color.Red
                                Case "AM"
                                    If Me.LblAM.BackColor = Color.White Then Me.LblAM.BackColor = Color.Red
                                Case "FM"
                                    If Me.LblFM.BackColor = Color.White Then Me.LblFM.BackColor = Color.Red
                                Case Else
                                    If Modo.StartsWith("PSK") OrElse Modo.StartsWith("QPSK") Then
                                        If Me.LBLdIGI.BackColor = Color.White Then Me.LBLdIGI.BackColor = Color.Red
                                    Else
                                        If Modo.StartsWith("JT") Then
                                            If Me.LblJT.BackColor = Color.White Then Me.LblJT.BackColor = Color.Red
                                        Else
                                            If Me.LblOther.BackColor = Color.White Then Me.LblOther.BackColor = Color.Red
                                        End If
                                    End If
                            End Select

                    End Select

                Next

            End If
            dt.Dispose()
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds GridBands from scratch with the Gridspot rows of the selected band.
    ''' ButtonBandsClick sets varTextBand before calling it.
    ''' </summary>
    Private Sub UpdateGridBands()
        Dim cnt As Short
        Try
            Me.GridBands.Rows.Clear()
            cnt = 0
            For Each RW As DataGridViewRow In Me.Gridspot.Rows
                ' Both the row's band and varTextBand must be non-empty, so an empty selection or
                ' a row without a band copies nothing.
                If Convert.ToString(RW.Cells("colband").Value) = varTextBand And
                    Convert.ToString(RW.Cells("colband").Value) <> "" And varTextBand <> "" Then

                    ' A clone of the source row is added, then each value is set by column name in
                    ' the target's "2" columns. If a column is missing in either grid, the copy
                    ' stops at that row and the rows copied so far stay.
                    Dim nrr As DataGridViewRow = RW.Clone
                    With Me.GridBands
                        .Rows.Add(nrr)
                        ' cnt is the new row's index because the grid was cleared and each Add
                        ' appends one row.
                        .Rows(cnt).Cells("colfrq2").Value = RW.Cells("colfrq").Value
                        .Rows(cnt).Cells("colcall2").Value = RW.Cells("colcall").Value
                        .Rows(cnt).Cells("colnote2").Value = RW.Cells("colnote").Value
                        .Rows(cnt).Cells("colutc2").Value = RW.Cells("colutc").Value
                        .Rows(cnt).Cells("coldxde2").Value = RW.Cells("coldxde").Value
                        .Rows(cnt).Cells("colcountry2").Value = RW.Cells("colcountry").Value
                        .Rows(cnt).Cells("colbshort2").Value = RW.Cells("colbshort").Value
                        .Rows(cnt).Cells("colblong2").Value = RW.Cells("colblong").Value
                        ' The country cell's Tag is carried over along with its value.
                        .Rows(cnt).Cells("colcountry2").Tag = RW.Cells("colcountry").Tag
                        .Rows(cnt).Cells("collotw2").Value = RW.Cells("collotw").Value
                        .Rows(cnt).Cells("colnewone2").Value = RW.Cells("colnewone").Value
                        cnt += 1
                    End With
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
