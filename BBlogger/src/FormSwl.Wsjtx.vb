' Takes contact data from an external helper and a rig control interface and copies it into the
' SWL logging form's fields. timerWsjtxSub polls a temporary file written by the helper, skips
' content it has already processed, and keeps the file as the reference copy. It then has
' CaricaWsjtxClass parse the pipe-separated record into wsjtxClass before copying call, mode,
' frequency, reports, locator, times and comments into the controls. Frequencies read from that
' file, from WM_USER window messages and from CAT polling in SincronizzaBKT all reach the form
' through TraslateFreqBKT, which also picks the band. The timerWsjtx flag is cleared while a file
' is being handled and set again on each exit path after that point.
Imports System.IO
Partial Public Class FormSwl
    Inherits Form


    ''' <summary>
    ''' Custom message number tested in WndProc, where WParam selects the request and LParam carries
    ''' the value.
    ''' </summary>
    Private Const WM_USER As Integer = 1924

    ' *****************
    ' * WSJTX *
    ' *****************

    Private Sub CaricaWsjtxClass(s As String)

        Try
            ' Reset first so that a short or rejected record leaves letta at 0, and timerWsjtxSub
            ' then skips every update block.
            wsjtxClass.letta = 0

            ' Field layout by index: 0 record type, 1 start, 2 end, 3 frequency in Hz, 4 mode, 5
            ' call, 6 locator, 7 sent report, 8 received report, 9 id, 10 TX power, 11 comments,
            ' 12-14 propagation and satellite data. Records with fewer than 8 fields are ignored.
            Dim param As String() = s.Split(New Char() {"|"c})
            If param.Length < 8 Then Exit Sub
            ' Types 1 and 5 both fill the basic fields, and any other type leaves wsjtxClass
            ' untouched.
            If param(0).Trim() = "1" Or param(0).Trim = "5" Then
                ' 1 = solo dati chiamante

                Short.TryParse(param(0), wsjtxClass.letta)

                ' Frequenza
                wsjtxClass.fr = 0
                ' A failed parse leaves fr at 0, which timerWsjtxSub treats as no frequency.
                Long.TryParse(param(3), wsjtxClass.fr)

                ' modo
                wsjtxClass.modo = param(4)

                ' nomativo
                wsjtxClass.nominativo = param(5)


                wsjtxClass.loc = param(6)

                ' rsts
                wsjtxClass.rptSend = param(7)

                ' The id field is optional and becomes empty when the record stops before index 9.
                If param.Length > 9 Then wsjtxClass.id = param(9) Else wsjtxClass.id = ""

            End If

            ' Type 5 reads up to index 14. A record with fewer than 15 fields throws here, and the
            ' catch sets letta back to 0, so the basic fields set above are not applied either.
            If param(0).Trim() = "5" Then
                '  5 = in aggiunta alle precedenti in ricezione valori inizio fine ecc.

                ' orario inizio
                wsjtxClass.inizio = param(1)
                ' orario fine
                wsjtxClass.fine = param(2)

                ' strsr
                wsjtxClass.rptrx = param(8)

                ' Tx Power
                wsjtxClass.txpower = param(10)

                ' comments
                wsjtxClass.comments = param(11)

                wsjtxClass.propagazione = param(12)

                wsjtxClass.satellite = param(13)

                wsjtxClass.satmodo = param(14)
            End If
        Catch ex As Exception
            wsjtxClass.letta = 0
        End Try

    End Sub

    ''' <summary>
    ''' Takes a frequency in Hz. For example, 14074000 becomes 14.074 MHz and is shown as "14.0740",
    ''' with a dot even under a comma-decimal culture. The band from BBL.FreqToBand is selected and
    ''' is added to the list first if FindString finds no item starting with it. An empty band
    ''' changes nothing.
    ''' </summary>
    Private Sub TraslateFreqBKT(ParFreq As Long)
        Try
            Dim banda As String = ""

            Dim f As Double = ParFreq / 1000000
            If f > 0 Then

                TextFreq.Text = Format(f, "#0.0000").Replace(",", ".")
                banda = BBL.FreqToBand(f)

                If banda = "" Then

                Else
                    If CmbBanda.FindString(banda) = -1 Then
                        CmbBanda.Items.Add(banda)
                        CmbBanda.Text = banda
                    Else
                        CmbBanda.Text = banda

                    End If
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub timerWsjtxSub()

        Try

            ' Work runs only on odd seconds, so the file is examined at most every other second.
            If DateTime.Now.Second Mod 2 = 0 Then Exit Sub
            If Not File.Exists(Path.GetTempPath() & "WSJT_I\wsjt_i.tmp") Then Exit Sub

            Dim correct As Boolean = True

            timerWsjtx = False


            Dim TextWsk As String = File.ReadAllText(Path.GetTempPath() & "WSJT_I\wsjt_i.tmp")
            ' An empty file is deleted without being processed.
            If String.IsNullOrWhiteSpace(TextWsk) Then
                File.Delete(Path.GetTempPath() & "WSJT_I\wsjt_i.tmp")
                timerWsjtx = True
                Exit Sub
            End If

            ' Identical content to the last processed record is discarded. Otherwise the old copy
            ' is deleted, because File.Move below throws when the destination exists.
            If File.Exists(Path.GetTempPath() & "WSJT_I\wsjt_i_pre.tmp") Then
                'verifica se contenuto uguale devo uscire
                If File.ReadAllText(Path.GetTempPath() & "WSJT_I\wsjt_i_pre.tmp") = TextWsk Then
                    File.Delete(Path.GetTempPath() & "WSJT_I\wsjt_i.tmp")
                    timerWsjtx = True
                    Exit Sub
                Else
                    File.Delete(Path.GetTempPath() & "WSJT_I\wsjt_i_pre.tmp")
                End If
            End If

            ' The renamed file becomes the reference for the next duplicate check.
            File.Move(Path.GetTempPath() & "WSJT_I\wsjt_i.tmp", Path.GetTempPath() & "WSJT_I\wsjt_i_pre.tmp")

            CaricaWsjtxClass(TextWsk)

            'solo in trasmissione
            If wsjtxClass.letta = 1 Or wsjtxClass.letta = 5 Then

                If Not String.IsNullOrWhiteSpace(wsjtxClass.id) Then chkWsjtx.Text = wsjtxClass.id


                ' Marking the call as modified and calling FindDataCall(False) runs the lookup for
                ' the new station only when the call actually changes.
                If wsjtxClass.nominativo <> TextCall.Text Then
                    TextCall.Text = wsjtxClass.nominativo
                    TextCall.Modified = True
                    FindDataCall(False)
                End If

                If CmbModo.Text <> wsjtxClass.modo Then CmbModo.Text = wsjtxClass.modo


                If wsjtxClass.fr > 0 Then
                    ' The comparison uses ConvertiFrequenza's text, and that text overwrites the
                    ' one written by TraslateFreqBKT, whose call here mainly updates the band.
                    TextWsk = ConvertiFrequenza(wsjtxClass.fr)
                    If TextWsk <> TextFreq.Text Then
                        TraslateFreqBKT(wsjtxClass.fr)
                        TextFreq.Text = TextWsk
                    End If
                End If

                CmbRsts.Text = CovertiRstFT(wsjtxClass.rptSend)

                If Not String.IsNullOrWhiteSpace(wsjtxClass.loc) Then
                    If wsjtxClass.loc <> TextLOC.Text Then
                        ' The locator is replaced when the current text is shorter but not empty, or
                        ' when it is at least as long and its leading part differs.
                        If TextLOC.TextLength >= wsjtxClass.loc.Length Then
                            ' For example, a current locator of "JN45AB" with an incoming "JN45"
                            ' is kept, while an incoming "JN46" replaces it. An empty box is never
                            ' filled.
                            TextWsk = TextLOC.Text.Substring(0, wsjtxClass.loc.Length)
                            If TextWsk <> wsjtxClass.loc Then
                                TextLOC.Text = wsjtxClass.loc
                            End If
                        ElseIf TextLOC.TextLength > 0 Then
                            TextLOC.Text = wsjtxClass.loc
                        End If
                    End If
                End If

                Me.Refresh()

            End If

            If wsjtxClass.letta = 5 Then
                ' timeOnWsjt and the red "M" button mark that date and times now come from the
                ' helper.
                timeOnWsjt = True
                BtnDate.BackColor = Color.Red
                BtnDate.Text = "M"
                ' qso completo inizio
                Dim an As Integer
                Dim ms As Integer
                Dim gi As Integer
                Dim ho As Integer
                Dim xs As Integer
                Dim se As Integer
                ' Start and end must follow the fixed positions yyyy-MM-dd HH:mm:ss. A shorter
                ' string, or a failed parse that leaves a month or day of 0, throws, and the catch
                ' then clears timeOnWsjt.
                Integer.TryParse(wsjtxClass.inizio.Substring(0, 4), an)
                Integer.TryParse(wsjtxClass.inizio.Substring(5, 2), ms)
                Integer.TryParse(wsjtxClass.inizio.Substring(8, 2), gi)
                Integer.TryParse(wsjtxClass.inizio.Substring(11, 2), ho)
                Integer.TryParse(wsjtxClass.inizio.Substring(14, 2), xs)
                Integer.TryParse(wsjtxClass.inizio.Substring(17, 2), se)
                Dim dinizio As New DateTime(an, ms, gi, ho, xs, se)

                ' The same DateTime feeds both pickers, one showing the date and the other the
                ' start time.
                DatePicker.Value = dinizio
                TimePicker.Value = dinizio

                ' qso completo fine
                Integer.TryParse(wsjtxClass.fine.Substring(0, 4), an)
                Integer.TryParse(wsjtxClass.fine.Substring(5, 2), ms)
                Integer.TryParse(wsjtxClass.fine.Substring(8, 2), gi)
                Integer.TryParse(wsjtxClass.fine.Substring(11, 2), ho)
                Integer.TryParse(wsjtxClass.fine.Substring(14, 2), xs)
                Integer.TryParse(wsjtxClass.fine.Substring(17, 2), se)
                Dim dfine As New DateTime(an, ms, gi, ho, xs, se)

                TimePicker2.Value = dfine
                CmbRstr.Text = CovertiRstFT(wsjtxClass.rptRx)

                If Not String.IsNullOrWhiteSpace(wsjtxClass.txpower) Then
                    Dim tx As Decimal
                    Decimal.TryParse(wsjtxClass.txpower, tx)
                End If

                If Not String.IsNullOrWhiteSpace(wsjtxClass.comments) Then
                    TextComment.Text = wsjtxClass.comments
                End If

                Me.Refresh()

                ' For a JTDX id the helper is restarted after a two-second pause. If the restart
                ' fails, the checkbox is cleared and the setting is saved as 0 in the ini file.
                If Not String.IsNullOrWhiteSpace(wsjtxClass.id) AndAlso
                    wsjtxClass.id.ToString().ToUpper() = "JTDX" Then
                    System.Threading.Thread.Sleep(2000) ' 2000 millisecondi = 2 secondi
                    Dim result = AvviaWsjt_iExe()
                    If Not result Then
                        chkWsjtx.Checked = False
                        ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "0")
                    End If
                End If

            End If

            TextCall2.Select()
            If Not correct Then
                MsgBox(BBL.GetResource("WsjtxVerificaQSO"), MsgBoxStyle.MsgBoxSetForeground, BBL.GetResource("WsjtxAttenzione"))
            End If
            ' Clearing letta keeps this record from being applied again on a later tick.
            wsjtxClass.letta = 0
            timerWsjtx = True
        Catch ex As Exception
            ' On any failure the flags are reset so that the next tick can poll again and the date
            ' is no longer marked as coming from the helper.
            wsjtxClass.letta = 0
            timerWsjtx = True
            timeOnWsjt = False
        End Try

    End Sub


    ''' <summary>
    ''' Normalises a report to a sign followed by two digits: "-5" becomes "-05", "7" becomes "+07",
    ''' and "12" becomes "+12". Three-character input such as "-12" is returned unchanged.
    ''' </summary>
    Private Function CovertiRstFT(rst As String) As String
        If String.IsNullOrWhiteSpace(rst) Then Return ""
        If rst.Length = 3 Then Return rst
        If rst.Substring(0, 1) <> "-" Then rst = "+" & rst
        If rst.Length = 3 Then Return rst
        rst = rst.Substring(0, 1) & "0" & rst.Substring(1, 1)
        Return rst

    End Function

    ''' <summary>
    ''' Reads the helper settings from the ini file, filling any blank ones with defaults, and names
    ''' the checkbox after the program. UDP mode passes ip, port, 0 and the message id on the
    ''' command line. Otherwise the log file path is passed in quotes, and a missing file shows a
    ''' message and returns False without starting anything.
    ''' </summary>
    Private Function AvviaWsjt_iExe() As Boolean
        ' wsjt-i;ip;porta; udp wsjt-x
        ' wsjt-i;path; file wsjt-x

        Dim ip As String = LeggeFileIniBBLogger("WSJT_I", "IP")
        Dim port As String = LeggeFileIniBBLogger("WSJT_I", "Port")
        Dim programma As String = LeggeFileIniBBLogger("WSJT_I", "Programma")
        Dim path As String = LeggeFileIniBBLogger("WSJT_I", "Path")
        Dim modo As String = LeggeFileIniBBLogger("WSJT_I", "Modo")
        Dim msgid As String = LeggeFileIniBBLogger("WSJT_I", "MsgID")

        If String.IsNullOrWhiteSpace(ip) Then ip = "127.0.0.1"
        If String.IsNullOrWhiteSpace(port) Then port = "2237"
        If String.IsNullOrWhiteSpace(programma) Then programma = "WSJT-X"
        If String.IsNullOrWhiteSpace(path) Then path = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\WSJT-X\wsjtx_log.adi"
        If String.IsNullOrWhiteSpace(modo) Then modo = "ADIF"
        If String.IsNullOrWhiteSpace(msgid) Then msgid = "5"
        chkWsjtx.Text = programma
        If modo = "UDP" Then
            ' ip porta ricezione, (1 uscita ) msgid
            Process.Start(System.IO.Path.Combine(Application.StartupPath, "WSJT_I", "Wsjt_I.exe"), ip & " " & port & " 0 " & msgid)
        Else
            If Not File.Exists(path) Then
                MsgBox(BBL.GetResource("WsjtxErroreFile"))
                Return False
            End If
            Process.Start(System.IO.Path.Combine(Application.StartupPath, "WSJT_I", "Wsjt_I.exe"), "File """ & path & """")
        End If
        Return True
    End Function

    Private Sub btnSetWsjt_i_Click(sender As Object, e As EventArgs) Handles btnSetWsjt_i.Click
        ' The helper is stopped before the settings dialog opens and restarted afterwards only if
        ' it was enabled before.
        Dim formIcomAuto As Object = New FormSetWsjt_i_swl
        Dim riavviawsjtx = chkWsjtx.Checked
        FermaWsjtx()
        formIcomAuto.ShowDialog()
        formIcomAuto.Dispose()
        If riavviawsjtx Then AvviaWsjtx()
    End Sub

    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            ' Only WM_USER messages are inspected, and values of 0 or below are ignored. Every
            ' message, including these, is still passed on to MyBase.WndProc.
            If m.Msg = WM_USER Then
                Dim parametro As Integer = m.WParam.ToInt32()

                Select Case parametro
                    Case WM_GETFREQUENCY
                        Dim ricevi As Integer = m.LParam.ToInt32()
                        If ricevi > 0 Then TraslateFreqBKT(ricevi)
                    Case WM_GETMODE
                        Dim ricevi As Integer = m.LParam.ToInt32()
                        If ricevi > 0 Then TraslateModeBKT(ricevi)
                End Select


            End If
            MyBase.WndProc(m)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnCat_Click(sender As Object, e As EventArgs) Handles BtnCat.Click
        SincronizzaBKT()
    End Sub

    ''' <summary>
    ''' Each enabled CAT class is queried in turn, so when several are enabled the last one queried
    ''' wins, with the IC-7300 checked last. Activate brings this form to the front so that
    ''' GetForegroundWindow returns its handle for ExtSetHwnd. A frequency or mode of 0 means
    ''' nothing was read and is not applied.
    ''' </summary>
    Private Sub SincronizzaBKT()
        Try
            Dim ricevi As Integer = 0
            Dim modo As Integer = 0

            catRCV = True
            If BBL.usaCATic7000 = True Then
                Activate()
                CATbkt.ClassBKTic7000.ExtSetHwnd(CATbkt.ClassBKTic7000.GetForegroundWindow())
                ricevi = CATbkt.ClassBKTic7000.ExtGetFrequency()
                modo = CATbkt.ClassBKTic7000.ExtGetMode()
            End If
            If BBL.usaCATic706 = True Then
                Activate()
                CATbkt.ClassBKTic706.ExtSetHwnd(CATbkt.ClassBKTic706.GetForegroundWindow())
                ricevi = CATbkt.ClassBKTic706.ExtGetFrequency()
                modo = CATbkt.ClassBKTic706.ExtGetMode()
            End If
            If BBL.usaCATmulti = True Then
                Activate()
                CATbkt.ClassBKTmulti.ExtSetHwnd(CATbkt.ClassBKTmulti.GetForegroundWindow())
                ricevi = CATbkt.ClassBKTmulti.ExtGetFrequency()
                modo = CATbkt.ClassBKTmulti.ExtGetMode()
            End If
            If BBL.usaCATic7100 = True Then
                Activate()
                CATbkt.ClassBKTic7100.ExtSetHwnd(CATbkt.ClassBKTic7100.GetForegroundWindow())
                ricevi = CATbkt.ClassBKTic7100.ExtGetFrequency()
                modo = CATbkt.ClassBKTic7100.ExtGetMode()
            End If
            If BBL.usaCATic7300 = True Then
                Activate()
                CATbkt.ClassBKTic7300.ExtSetHwnd(CATbkt.ClassBKTic7300.GetForegroundWindow())
                ricevi = CATbkt.ClassBKTic7300.ExtGetFrequency()
                modo = CATbkt.ClassBKTic7300.ExtGetMode()
            End If


            If ricevi > 0 Then TraslateFreqBKT(ricevi)
            If modo > 0 Then TraslateModeBKT(modo)
        Catch ex As Exception
        End Try

    End Sub

End Class
