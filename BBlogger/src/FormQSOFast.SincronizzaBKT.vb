' Keeps a quick QSO entry form in step with the radio and with the logger's INI settings.
' Frequency and mode arrive either by polling a CAT class in SincronizzaBKT or as WM_USER messages
' in WndProc, and both paths go through TraslateFreqBKT and TraslateModeBKT to set TextFreq,
' CmbBanda and CmbModo. Those changes raise the combo events that run ChangeBand and CambioModo,
' which pick default frequency, power and reports and then re-run the duplicate check that colours
' TextCall. The shared flags catRCV, spotRCV and freqOk tell ChangeBand and CambioModo where a
' change came from, so values from the radio or from a spot are not overwritten with defaults. The
' file also loads three UDP destinations from the INI file and saves the user's toggles back to
' it.
Imports System.IO
Imports BBlogger.ClassBBlogger

Partial Public Class FormQSOFast
    Inherits Form

    ''' <summary>
    ''' Fills CmbSat from Satlist.txt in the program folder, one satellite per line, after a blank
    ''' first entry that lets the user pick no satellite; if the file is missing the combo is left
    ''' as it is, and read errors are swallowed.
    ''' </summary>
    Private Sub LoadSat()

        Try
            Dim _pathSat As String
            _pathSat = Application.StartupPath & "\Satlist.txt"
            If IO.File.Exists(_pathSat) Then
                CmbSat.Items.Add("")
                Dim objReader As StreamReader = File.OpenText(_pathSat)

                ' Peek returns -1 only at end of stream, so every line is added, empty lines
                ' included.
                Do While objReader.Peek() >= 0
                    CmbSat.Items.Add(objReader.ReadLine)
                Loop
                objReader.Close()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Picks a frequency after a band change. The integer MHz part of the current TextFreq is
    ''' compared with that of the band's default: if they differ, the frequency belongs to another
    ''' band and is replaced; if they match, it is only replaced when neither a spot nor freqOk says
    ''' to keep it. For example, if TextFreq is "14.2000" and defaultFreq were "7.0500", "14"
    ''' differs from "7", so TextFreq becomes the configured band default if positive, otherwise
    ''' "7.0500".
    ''' </summary>
    Private Sub ChangeBand()
        Try

            ' catRCV is set by SincronizzaBKT, so a band change caused by the radio keeps the
            ' radio's frequency; with no mode chosen there is no default frequency to look up.
            If catRCV Or CmbModo.Text = "" Then Exit Sub
            ' spotRCV is set while WriteCallToQso fills the form, so the duplicate check is
            ' skipped until the whole spot has been written.
            If Not spotRCV Then CheckDoubleQso()

            ' Key is "QsoDefaultFreqBand" plus the band text; an empty or non-numeric value gives
            ' Val = 0 and counts as no configured default.
            Dim FreqDef As String = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultFreqBand" + CmbBanda.Text)

            ' Default for this band and mode from BBL, divided by 1000 before formatting.
            Dim defaultFreq As String = BBL.FrequencyToString(BBL.BandToFrequency(CmbBanda.Text, CmbModo.Text) / 1000)

            If TextFreq.Text.Contains(".") Then
                Dim band1 As String = TextFreq.Text.Substring(0, TextFreq.Text.IndexOf("."))
                ' If defaultFreq has no "." IndexOf returns -1, Substring throws, and the Catch
                ' leaves TextFreq unchanged.
                Dim band2 As String = defaultFreq.Substring(0, defaultFreq.IndexOf("."))

                If band1 <> band2 Then

                    TextFreq.Text = defaultFreq

                    If Val(FreqDef) > 0 Then TextFreq.Text = BBL.FrequencyToString(FreqDef)

                Else
                    If Not spotRCV And Not freqOk Then

                        ' A configured default is used here only if it has a decimal point and is
                        ' above zero.
                        If FreqDef.Contains(".") And Val(FreqDef) > 0 Then

                            TextFreq.Text = BBL.FrequencyToString(FreqDef)

                        Else
                            TextFreq.Text = defaultFreq

                        End If

                    End If

                End If
            Else

                ' With no decimal point in TextFreq there is nothing to compare, so the configured
                ' value is copied as written, without FrequencyToString, or the computed default
                ' is used.
                If FreqDef.Contains(".") Then
                    TextFreq.Text = FreqDef
                Else
                    TextFreq.Text = defaultFreq
                End If


            End If


        Catch ex As Exception

        End Try
        ' Runs after the Try block, so freqOk lasts for one band change; the early Exit Sub above
        ' returns before this line and leaves it set.
        freqOk = False
    End Sub


    ''' <summary>
    ''' Takes frequency and mode pushed by another window as WM_USER messages: WParam says which
    ''' value LParam holds. The frequency is in Hz, since TraslateFreqBKT divides it by 1,000,000,
    ''' and zero or negative values are ignored. MyBase.WndProc runs for the custom messages too, so
    ''' normal window handling continues.
    ''' </summary>
    <System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
    Protected Overrides Sub WndProc(ByRef m As Message)

        Try

            If m.Msg = WM_USER Then
                Dim parametro As Integer = m.WParam.ToInt32 'tipo del modo di comunicazione
                Select Case parametro
                    Case WM_GETFREQUENCY
                        Dim frequenza As Integer = m.LParam.ToInt32 'frequenza
                        If frequenza > 0 Then TraslateFreqBKT(frequenza)
                    Case WM_GETMODE
                        Dim codiceModo As Integer = m.LParam.ToInt32 'modo di comunicazione
                        If codiceModo > 0 Then TraslateModeBKT(codiceModo)
                End Select

            End If

            'Everything else unchanged
            MyBase.WndProc(m)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub BtnCat_Click(sender As Object, e As EventArgs) Handles BtnCat.Click
        SincronizzaBKT()
    End Sub

    ''' <summary>
    ''' Reads frequency and mode from the CAT class chosen in BBL. catRCV is set first so the band
    ''' change raised by TraslateFreqBKT does not swap the radio's frequency for a default. Activate
    ''' is called so GetForegroundWindow is expected to return this form, whose handle is passed to
    ''' ExtSetHwnd. If several flags are on, they are queried in order and the last one's readings
    ''' win, even if zero.
    ''' </summary>
    Private Sub SincronizzaBKT()

        Try
            Dim fre As Integer = 0
            Dim mode As Integer = 0

            catRCV = True
            If BBL.usaCATic7000 Then
                Activate()
                CATbkt.ClassBKTic7000.ExtSetHwnd(CATbkt.ClassBKTic7000.GetForegroundWindow())
                fre = CATbkt.ClassBKTic7000.ExtGetFrequency()
                mode = CATbkt.ClassBKTic7000.ExtGetMode()
            End If

            If BBL.usaCATic706 Then
                Activate()
                CATbkt.ClassBKTic706.ExtSetHwnd(CATbkt.ClassBKTic706.GetForegroundWindow())
                fre = CATbkt.ClassBKTic706.ExtGetFrequency()
                mode = CATbkt.ClassBKTic706.ExtGetMode()
            End If
            If BBL.usaCATmulti Then
                Activate()
                CATbkt.ClassBKTmulti.ExtSetHwnd(CATbkt.ClassBKTmulti.GetForegroundWindow())
                fre = CATbkt.ClassBKTmulti.ExtGetFrequency()
                mode = CATbkt.ClassBKTmulti.ExtGetMode()
            End If

            If BBL.usaCATic7100 Then
                Activate()
                CATbkt.ClassBKTic7100.ExtSetHwnd(CATbkt.ClassBKTic7100.GetForegroundWindow())
                fre = CATbkt.ClassBKTic7100.ExtGetFrequency()
                mode = CATbkt.ClassBKTic7100.ExtGetMode()
            End If

            If BBL.usaCATic7300 Then
                Activate()
                CATbkt.ClassBKTic7300.ExtSetHwnd(CATbkt.ClassBKTic7300.GetForegroundWindow())
                fre = CATbkt.ClassBKTic7300.ExtGetFrequency()
                mode = CATbkt.ClassBKTic7300.ExtGetMode()
            End If

            ' A zero reading means nothing was read; frequency goes first, so the band change it
            ' raises is handled before CambioModo runs for the mode.
            If fre > 0 Then TraslateFreqBKT(fre)
            If mode > 0 Then TraslateModeBKT(mode)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Maps the radio's mode code to a mode name: 1, 2 and any unknown code give SSB, 3 AM, 4 CW, 5
    ''' RTTY, 6 FM.
    ''' </summary>
    Private Sub TraslateModeBKT(ByVal ParModo As Integer)
        Try


            Dim strMode As String = ""

            Select Case ParModo
                Case 1
                    strMode = "SSB"

                Case 2
                    strMode = "SSB"

                Case 3
                    strMode = "AM"

                Case 4
                    strMode = "CW"

                Case 5
                    strMode = "RTTY"

                Case 6
                    strMode = "FM"

                Case Else
                    strMode = "SSB"

            End Select


            ' A mode missing from the list is added so the Text assignment shows it; setting Text
            ' can raise SelectedIndexChanged and so run CambioModo.
            If CmbModo.FindString(strMode, 0) = -1 Then
                CmbModo.Items.Add(strMode)
                CmbModo.Text = strMode

            Else
                CmbModo.Text = strMode
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turns a frequency in Hz into MHz text and the matching band. For example, 14074000 becomes
    ''' 14.074 and then "14.0740"; the comma replace keeps a dot on locales that format decimals
    ''' with a comma.
    ''' </summary>
    Private Sub TraslateFreqBKT(ByVal ParFreq As Long)

        Try


            Dim strBand As String = ""
            Dim fmega As Double

            fmega = ParFreq / 1000000

            If fmega > 0 Then


                TextFreq.Text = Format(fmega, "#0.0000").Replace(",", ".")

                ' An empty band from FreqToBand leaves CmbBanda unchanged; otherwise setting its
                ' Text can raise ChangeBand, which exits early because catRCV is set.
                strBand = BBL.FreqToBand(fmega)

                If strBand <> "" Then
                    If CmbBanda.FindString(strBand, 0) = -1 Then
                        CmbBanda.Items.Add(strBand)
                        CmbBanda.Text = strBand
                    Else
                        CmbBanda.Text = strBand
                    End If

                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies a spotted or looked-up QSO into the form. With ChangeCall and a callsign, it replaces
    ''' call, mode, band, frequency and comment, and holds spotRCV True so the handlers raised by
    ''' these changes neither run the duplicate check nor reset the frequency. Without ChangeCall it
    ''' only fills the non-empty name, QTH, locator and comment.
    ''' </summary>
    Public Sub WriteCallToQso(ByVal ParQSO As QSOLOG, ByVal ChangeCall As Boolean)

        If ParQSO.CALLSIGN <> "" And ChangeCall Then
            spotRCV = True

            TextCall.Text = ParQSO.CALLSIGN
            If ParQSO.MODO <> "" Then
                ' Mode needs an exact match, while band below uses FindString, which matches any
                ' item starting with the text.
                If CShort(CmbModo.FindStringExact(ParQSO.MODO, 0)) = -1 Then
                    CmbModo.Items.Add(ParQSO.MODO)
                    CmbModo.Text = ParQSO.MODO
                Else
                    CmbModo.Text = ParQSO.MODO
                End If

            End If


            If ParQSO.BANDA <> "" Then
                If CShort(CmbBanda.FindString(ParQSO.BANDA, 0)) = -1 Then
                    CmbBanda.Items.Add(ParQSO.BANDA)
                    CmbBanda.Text = ParQSO.BANDA
                Else
                    CmbBanda.Text = ParQSO.BANDA
                End If
            End If

            ' Frequency is taken only in the dotted form the rest of the form uses.
            If ParQSO.FREQ.Contains(".") Then TextFreq.Text = ParQSO.FREQ

            ' Marks the call as edited, as the keyboard shortcuts do before calling FindDataCall.
            TextCall.Modified = True
            TextComment.Text = ParQSO.COMMENT
            ' A year above 1948 counts as a real date, so a default DateTime (year 1) leaves the
            ' clock automatic; a real date switches to manual time, shown by the red "M" button,
            ' with the end time one minute after the start.
            If (ParQSO.DateQSLr.Year > 1948) Then
                Dim daTA = ParQSO.DateQSLr
                timeManuale = True
                BtnDate.BackColor = Color.Red
                BtnDate.Text = "M"
                DatePicker.Value = daTA
                TimePicker.Value = daTA
                TimePicker2.Value = daTA.AddMinutes(1)
            Else
                timeManuale = False
            End If

            ' spotRCV is still True during FindDataCall and is cleared only afterwards.
            FindDataCall(False)
            spotRCV = False

        End If



        If Not ChangeCall Then
            If ParQSO.COMMENT <> "" Then TextComment.Text = ParQSO.COMMENT
            If ParQSO.LOCATOR <> "" Then TextLOC.Text = ParQSO.LOCATOR
            If ParQSO.NAMEOM <> "" Then TextNameOM.Text = ParQSO.NAMEOM
            If ParQSO.QTH <> "" Then TextQth.Text = ParQSO.QTH
        End If


    End Sub

    Private Sub CmbBanda_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBanda.SelectedIndexChanged
        ChangeBand()
    End Sub

    ''' <summary>
    ''' Loads the three UDP destinations. One is usable only if its port is at least 1 and its IP is
    ''' not blank; otherwise its button is greyed to btnReset's colour and disabled. Sending is
    ''' switched on only when its MainConfiguration flag is "1". Every send flag is cleared first,
    ''' so each reload starts from the INI values.
    ''' </summary>
    Public Sub CaricaQsoUdp()
        Try

            qsoudp(0).InvioAttivo = False
            qsoudp(1).InvioAttivo = False
            qsoudp(2).InvioAttivo = False
            qsoudp(0).ip = LeggeFileIniBBLogger("QSOUDP", "IP1")
            qsoudp(1).ip = LeggeFileIniBBLogger("QSOUDP", "IP2")
            qsoudp(2).ip = LeggeFileIniBBLogger("QSOUDP", "IP3")
            Dim porta As String = LeggeFileIniBBLogger("QSOUDP", "Port1")
            Dim porting As Integer = -1
            ' On failure TryParse sets porting to 0, not -1, so a missing or non-numeric port
            ' disables the destination.
            Integer.TryParse(porta, porting)
            qsoudp(0).port = porting

            If qsoudp(0).port < 1 Or String.IsNullOrWhiteSpace(qsoudp(0).ip) Then
                btnUDP1.BackColor = btnReset.BackColor
                btnUDP1.Enabled = False
            Else
                btnUDP1.Enabled = True
                Dim stato As String = LeggeFileIniBBLogger("MainConfiguration", "QSOUDP1")
                If stato = "1" Then
                    qsoudp(0).InvioAttivo = True
                    btnUDP1.Enabled = True
                    btnUDP1.BackColor = Color.Red
                End If


            End If

            porta = LeggeFileIniBBLogger("QSOUDP", "Port2")
            porting = -1
            Integer.TryParse(porta, porting)
            qsoudp(1).port = porting
            If qsoudp(1).port < 1 Or String.IsNullOrWhiteSpace(qsoudp(1).ip) Then
                btnUDP2.BackColor = btnReset.BackColor
                btnUDP2.Enabled = False
            Else
                btnUDP2.Enabled = True
                Dim stato As String = LeggeFileIniBBLogger("MainConfiguration", "QSOUDP2")
                If stato = "1" Then
                    qsoudp(1).InvioAttivo = True
                    btnUDP2.Enabled = True
                    btnUDP2.BackColor = Color.Red
                End If

            End If

            porta = LeggeFileIniBBLogger("QSOUDP", "Port3")
            porting = -1
            Integer.TryParse(porta, porting)
            qsoudp(2).port = porting
            If qsoudp(2).port < 1 Or String.IsNullOrWhiteSpace(qsoudp(2).ip) Then
                btnUDP3.BackColor = btnReset.BackColor
                btnUDP3.Enabled = False
            Else
                btnUDP3.Enabled = True
                Dim stato As String = LeggeFileIniBBLogger("MainConfiguration", "QSOUDP3")
                If stato = "1" Then
                    qsoudp(2).InvioAttivo = True
                    btnUDP3.Enabled = True
                    btnUDP3.BackColor = Color.Red
                End If

            End If

            Dim leggoform As String = LeggeFileIniBBLogger("QSOUDP", "Format1")

            ' Blank, non-numeric and negative formats all end as 0, so formato is never negative.
            If String.IsNullOrWhiteSpace(leggoform) Then leggoform = "0"
            Dim valStato As Integer
            Integer.TryParse(leggoform, valStato)

            If valStato < 0 Then valStato = 0
            qsoudp(0).formato = valStato

            leggoform = LeggeFileIniBBLogger("QSOUDP", "Format2")

            If String.IsNullOrWhiteSpace(leggoform) Then leggoform = "0"
            ' TryParse overwrites valStato, so the previous destination's value does not carry
            ' over.
            Integer.TryParse(leggoform, valStato)

            If valStato < 0 Then valStato = 0
            qsoudp(1).formato = valStato

            leggoform = LeggeFileIniBBLogger("QSOUDP", "Format3")

            If String.IsNullOrWhiteSpace(leggoform) Then leggoform = "0"
            Integer.TryParse(leggoform, valStato)

            If valStato < 0 Then valStato = 0
            qsoudp(2).formato = valStato

            qsoudp(0).note = LeggeFileIniBBLogger("QSOUDP", "Note1")
            qsoudp(1).note = LeggeFileIniBBLogger("QSOUDP", "Note2")
            qsoudp(2).note = LeggeFileIniBBLogger("QSOUDP", "Note3")

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Runs each time the form is activated, so INI changes made elsewhere are picked up; the
    ''' Activate calls in SincronizzaBKT can raise it as well.
    ''' </summary>
    Private Sub FormQSOFast_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        CaricaQsoUdp()
    End Sub

    ''' <summary>
    ''' Shortcuts: Esc closes, Ctrl+S or F12 logs, Ctrl+Enter searches with False, Alt+Enter or
    ''' Shift+Enter with True, Ctrl+Z clears for a new QSO; Exit Sub stops a closed form from
    ''' handling more keys.
    ''' </summary>
    Private Sub FormQSOFast_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        End If
        If (e.Control And e.KeyCode = Keys.S) Or e.KeyCode = Keys.F12 Then LogInDB()

        If (e.Control And e.KeyCode = Keys.Enter) Then
            TextCall.Modified = True
            FindDataCall(False)
        End If

        If (e.Control And e.KeyCode = Keys.Z) Then
            RefreshForNewQso()
        End If

        If e.Alt And e.KeyCode = Keys.Enter Then
            TextCall.Modified = True
            FindDataCall(True)
        End If

        If e.Shift And e.KeyCode = Keys.Enter Then
            TextCall.Modified = True
            FindDataCall(True)
        End If


    End Sub

    Private Sub CheckSincroBKT_Click(sender As Object, e As EventArgs) Handles CheckSincroBKT.Click
        ' Saves the sync choice and reads the radio at once when it is switched on.
        ScriviFileIniBBlogger("MainConfiguration", "SincroBkt", IIf(CheckSincroBKT.Checked, "1", "0"))
        If CheckSincroBKT.Checked Then SincronizzaBKT()
    End Sub

    Private Sub chkClipboard_Click(sender As Object, e As EventArgs) Handles chkClipboard.Click

        If chkClipboard.Checked Then
            ' Turning the option on starts from an empty clipboard.
            My.Computer.Clipboard.Clear()
            ScriviFileIniBBlogger("MainConfiguration", "ClipBoard", "1")
        Else
            ScriviFileIniBBlogger("MainConfiguration", "ClipBoard", "0")
        End If

    End Sub

    Private Sub ChkInternet_CheckedChanged(sender As Object, e As EventArgs) Handles ChkInternet.CheckedChanged
        If ChkInternet.Checked Then
            ScriviFileIniBBlogger("MainConfiguration", "ExpeditionInternetOn", "1")
        Else
            ScriviFileIniBBlogger("MainConfiguration", "ExpeditionInternetOn", "0")
        End If
    End Sub

    Private Sub TxtMyLocator_Leave(sender As Object, e As EventArgs) Handles TxtMyLocator.Leave
        ' A locator under six characters, such as "JN45", is refused and focus returns to the box;
        ' strMyLocator keeps its old value.
        If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Or TxtMyLocator.Text.Length < 6 Then
            MsgBox(BBL.GetResource("NoMyWWL"), MsgBoxStyle.Critical)
            TxtMyLocator.Focus()
            Exit Sub
        Else
            TxtMyLocator.Text = TxtMyLocator.Text.ToUpper
            strMyLocator = TxtMyLocator.Text
        End If
    End Sub

    Private Sub TextCall_TextChanged(sender As Object, e As EventArgs) Handles TextCall.TextChanged

        ' Clearing the callsign resets the form for a new QSO.
        If TextCall.Text = "" Then
            RefreshForNewQso()
        End If


    End Sub


    ''' <summary>
    ''' Toggles sending to the first destination and saves it, so CaricaQsoUdp restores the same
    ''' state at the next activation; the other two buttons work the same way.
    ''' </summary>
    Private Sub btnUDP1_Click(sender As Object, e As EventArgs) Handles btnUDP1.Click
        Try
            Dim stato As String = "1"
            If qsoudp(0).InvioAttivo Then
                btnUDP1.BackColor = btnReset.BackColor
                qsoudp(0).InvioAttivo = False
                stato = "0"
            Else
                btnUDP1.BackColor = Color.Red
                qsoudp(0).InvioAttivo = True
                stato = "1"
            End If
            ScriviFileIniBBlogger("MainConfiguration", "QSOUDP1", stato)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnUDP2_Click(sender As Object, e As EventArgs) Handles btnUDP2.Click
        Try
            Dim stato As String = "1"
            If qsoudp(1).InvioAttivo Then
                btnUDP2.BackColor = btnReset.BackColor
                qsoudp(1).InvioAttivo = False
                stato = "0"
            Else
                btnUDP2.BackColor = Color.Red
                qsoudp(1).InvioAttivo = True
                stato = "1"
            End If
            ScriviFileIniBBlogger("MainConfiguration", "QSOUDP2", stato)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnUDP3_Click(sender As Object, e As EventArgs) Handles btnUDP3.Click
        Try
            Dim stato As String = "1"
            If qsoudp(2).InvioAttivo Then
                btnUDP3.BackColor = btnReset.BackColor
                qsoudp(2).InvioAttivo = False
                stato = "0"
            Else
                btnUDP3.BackColor = Color.Red
                qsoudp(2).InvioAttivo = True
                stato = "1"
            End If
            ScriviFileIniBBlogger("MainConfiguration", "QSOUDP3", stato)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CmbProp_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CmbProp.KeyPress
        ' Upper-cases each typed character; ToUpper of one character gives at least one, so index
        ' 0 always exists.
        Dim characters() As Char = e.KeyChar.ToString().ToUpper().ToCharArray()
        e.KeyChar = characters(0)
    End Sub

    Private Sub CmbProp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbProp.SelectedIndexChanged
        ' Satellite fields are used only for SAT propagation; any other choice clears and locks
        ' them.
        If CmbProp.SelectedItem = "SAT" Then
            CmbSat.Enabled = True
            CmbSatmode.Enabled = True
        Else
            CmbSat.Text = ""
            CmbSatmode.Text = ""
            CmbSat.Enabled = False
            CmbSatmode.Enabled = False

        End If


    End Sub

    Private Sub CmbRsts_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CmbRsts.KeyPress
        Dim characters() As Char = e.KeyChar.ToString().ToUpper().ToCharArray()
        e.KeyChar = characters(0)
    End Sub

    Private Sub CmbRstr_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CmbRstr.KeyPress
        Dim characters() As Char = e.KeyChar.ToString().ToUpper().ToCharArray()
        e.KeyChar = characters(0)
    End Sub

    Private Sub CmbModo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbModo.SelectedIndexChanged
        CambioModo()
    End Sub

    ''' <summary>
    ''' Applies mode defaults. A power saved for this mode by POWER_Leave is applied first; each
    ''' mode family then sets its report, and a family's default power is used only while POWER is
    ''' still 0. For example, CW with no saved power and POWER at 0 gives 50 and reports "599". VOI
    ''' always forces power 0 and INTERNET propagation.
    ''' </summary>
    Private Sub CambioModo()

        Try
            Dim modePower As String = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultPwrMode" + CmbModo.Text)
            If modePower <> "" Then
                ' Val of non-numeric text is 0, which lets the family default below apply.
                POWER.Value = Val(modePower)
            End If

            Select Case CmbModo.Text

                Case "AM", "FM", "SSB", "DV"

                    CmbRstr.Text = "59"
                    CmbRsts.Text = "59"
                    If POWER.Value = 0 Then
                        POWER.Value = 100
                    End If

                Case "ATV", "SSTV"

                    CmbRstr.Text = "595"
                    CmbRsts.Text = "595"
                    If POWER.Value = 0 Then
                        POWER.Value = 25
                    End If

                Case "CW"

                    If POWER.Value = 0 Then POWER.Value = 50
                    CmbRstr.Text = "599"
                    CmbRsts.Text = "599"


                Case "JT44", "JT6M", "JT65", "JT65A", "JT65B", "JT65C", "ROS", "FSK441", "WSPR", "JT9", "FT8", "FT4"

                    If POWER.Value = 0 Then POWER.Value = 25
                    CmbRstr.Text = ""
                    CmbRsts.Text = ""

                Case "VOI"

                    CmbRstr.Text = "59"
                    CmbRsts.Text = "59"
                    POWER.Value = 0
                    CmbProp.Text = "INTERNET"


                Case Else

                    If POWER.Value = 0 Then POWER.Value = 25
                    CmbRstr.Text = "599"
                    CmbRsts.Text = "599"

            End Select

            If Not spotRCV Then CheckDoubleQso()


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Colours TextCall by duplicate status from BBL.CheckCallJustConnected for this log, call,
    ''' mode and band: red for a duplicate, yellow for another band, cyan for another band and mode,
    ''' lime for the same band in another mode; other results and an empty call leave it white.
    ''' </summary>
    Private Sub CheckDoubleQso()


        TextCall.BackColor = Color.White

        If TextCall.Text <> "" Then

            Dim ParQso As New QSOLOG
            ParQso.MYCALL = VistaLogOM.MYCALL
            ParQso.LOGNAME = VistaLogOM.LOGNAME
            ParQso.CALLSIGN = TextCall.Text
            ParQso.MODO = CmbModo.Text
            ParQso.BANDA = CmbBanda.Text
            Dim TipoDuplicato As SqlState = SqlState.ExecSqlUnknow

            TipoDuplicato = BBL.CheckCallJustConnected(ParQso)

            Select Case TipoDuplicato

                Case SqlState.ExecSqlDuplicate

                    TextCall.BackColor = Color.Red

                Case SqlState.ExecSqlDuplicateOnOtherBand

                    TextCall.BackColor = Color.Yellow

                Case SqlState.ExecSqlDuplicateOnOtherBandMode

                    TextCall.BackColor = Color.Cyan

                Case SqlState.ExecSqlDuplicateOnSomeBandOtherMode

                    TextCall.BackColor = Color.Lime

            End Select

            ParQso = Nothing

        End If

    End Sub

    Private Sub TextFreq_KeyDown(sender As Object, e As KeyEventArgs) Handles TextFreq.KeyDown
        ' CheckNumericDigit decides which keys are suppressed; Enter moves on to the callsign.
        e.SuppressKeyPress = CheckNumericDigit(e)
        If e.KeyCode = Keys.Enter Then TextCall.Select()
    End Sub

    Private Sub POWER_Leave(sender As Object, e As EventArgs) Handles POWER.Leave
        ' Stores power per mode under the key that CambioModo reads back.
        ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultPwrMode" + CmbModo.Text, POWER.Value)
    End Sub

End Class
