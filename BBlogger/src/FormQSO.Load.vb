' Drives the QSO entry form's life cycle. Loading reads INI settings, restores the window and
' chooses between a new contact (IDqso = 0) and an existing one; it then configures radio sync,
' WSJT-X, the rotator and the three UDP forwarding slots. Radio frequency and mode come either
' from the CAT button or from WM_USER window messages, and both paths go through TraslateFreqBKT
' and TraslateModeBKT into the band and mode combos. Other code pushes contact data in through
' WriteCallToQso. Closing writes the window geometry and the eQSL message back to the same INI
' file.
Imports System.ComponentModel
Imports System.Net.Sockets
Imports System.Security.Permissions

Partial Public Class FormQSO
    Inherits Form

    ''' <summary>
    ''' Handles WM_USER messages whose WParam names the request and whose LParam carries the value.
    ''' Only positive values reach the translators, so a zero or negative reading leaves the fields
    ''' as they are. Every message, custom or not, is still passed on to the base WndProc.
    ''' </summary>
    <PermissionSet(SecurityAction.Demand, Name:="FullTrust")>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try

            If m.Msg = WM_USER Then
                Dim param = m.WParam
                Dim nIDproc = param.ToInt32
                Dim ParValue As Integer
                Select Case nIDproc

                    Case WM_GETFREQUENCY
                        ' LParam holds the raw frequency, which TraslateFreqBKT scales by one
                        ' million, e.g. 7074000 becomes 7.0740.
                        param = m.LParam
                        ParValue = param.ToInt32
                        If ParValue > 0 Then
                            TraslateFreqBKT(ParValue)
                        End If

                    Case WM_GETMODE
                        ' LParam holds the numeric mode code that TraslateModeBKT maps to a mode
                        ' name.
                        param = m.LParam
                        Dim ParModo As Integer = param.ToInt32
                        If ParModo > 0 Then
                            TraslateModeBKT(ParModo)
                        End If
                End Select
            End If
            MyBase.WndProc(m)

        Catch ex As Exception

        End Try
    End Sub
    '---------------------------------------------------------


    Private qsoudp() As clsQsoUdp = {New clsQsoUdp, New clsQsoUdp, New clsQsoUdp}

    ''' <summary>
    ''' Designer-generated constructor; all runtime setup happens in FormDataLog_Load.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    '-------------------------------------------------------
    'sincro bkt 
    Private Sub BtnCat_Click(sender As Object, e As EventArgs) Handles BtnCat.Click
        SincronizzaBKT()
    End Sub

    ''' <summary>
    ''' Reads frequency and mode from every enabled CAT interface in a fixed order: ic7000, ic706,
    ''' multi, ic7100, ic7300. Each enabled one overwrites the previous readings, so when several
    ''' flags are set the last one in that order wins. A zero reading is skipped at the end, so it
    ''' never clears the form.
    ''' </summary>
    Private Sub SincronizzaBKT()
        Try
            Dim Frequenza As Integer = 0
            Dim Modo As Integer = 0
            ' Sets the shared catRCV flag before any radio value is written into the controls.
            catRCV = True '---------------
            If ModuleGlobal.BBL.usaCATic7000 Then
                ' Activate brings this form to the foreground, so GetForegroundWindow returns this
                ' form's handle and that handle is what ExtSetHwnd receives. The same Activate
                ' step precedes each of the other interfaces below.
                Activate()
                Dim main = BBlogger.CATbkt.ClassBKTic7000.GetForegroundWindow()
                CATbkt.ClassBKTic7000.ExtSetHwnd(main)
                Frequenza = CATbkt.ClassBKTic7000.ExtGetFrequency()
                Modo = CATbkt.ClassBKTic7000.ExtGetMode()
            End If

            '---------------------------

            If ModuleGlobal.BBL.usaCATic706 Then
                Activate()
                Dim main = CATbkt.ClassBKTic706.GetForegroundWindow()
                CATbkt.ClassBKTic706.ExtSetHwnd(main)
                Frequenza = CATbkt.ClassBKTic706.ExtGetFrequency()
                Modo = CATbkt.ClassBKTic706.ExtGetMode()
            End If
            '----------------------------------
            If ModuleGlobal.BBL.usaCATmulti Then
                Activate()
                Dim main = CATbkt.ClassBKTmulti.GetForegroundWindow()
                CATbkt.ClassBKTmulti.ExtSetHwnd(main)
                Frequenza = CATbkt.ClassBKTmulti.ExtGetFrequency()
                Modo = CATbkt.ClassBKTmulti.ExtGetMode()
            End If
            '-----------------------------------
            If ModuleGlobal.BBL.usaCATic7100 Then
                Activate()
                Dim main = CATbkt.ClassBKTic7100.GetForegroundWindow()
                CATbkt.ClassBKTic7100.ExtSetHwnd(main)
                Frequenza = CATbkt.ClassBKTic7100.ExtGetFrequency()
                Modo = CATbkt.ClassBKTic7100.ExtGetMode()
            End If
            '-----------------------------------------
            If ModuleGlobal.BBL.usaCATic7300 Then
                Activate()
                Dim main = CATbkt.ClassBKTic7300.GetForegroundWindow()
                CATbkt.ClassBKTic7300.ExtSetHwnd(main)
                Frequenza = CATbkt.ClassBKTic7300.ExtGetFrequency()
                Modo = CATbkt.ClassBKTic7300.ExtGetMode()
            End If
            '------------------------------------------
            If Frequenza > 0 Then TraslateFreqBKT(Frequenza)
            If Modo > 0 Then TraslateModeBKT(Modo)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Maps a numeric mode code to a mode name: 1 or 2 give SSB, 3 AM, 4 CW, 5 RTTY and 6 FM. Any
    ''' other code also falls back to SSB, so the combo always receives some mode.
    ''' </summary>
    Private Sub TraslateModeBKT(ParModo As Integer)
        Try
            Dim ModoBank As String = ""
            Select Case ParModo
                Case 1, 2
                    ModoBank = "SSB"
                Case 3
                    ModoBank = "AM"
                Case 4
                    ModoBank = "CW"
                Case 5
                    ModoBank = "RTTY"
                Case 6
                    ModoBank = "FM"
                Case Else
                    ModoBank = "SSB"
            End Select
            ' FindString is a case-insensitive prefix match. An existing item such as "SSB" is
            ' therefore found and only the text is set; an unknown name is first added to the
            ' list.
            If Me.CmbModo.FindString(ModoBank) = -1 Then
                CmbModo.Items.Add(ModoBank)
                CmbModo.Text = ModoBank
            Else
                CmbModo.Text = ModoBank
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Converts the radio value to megahertz and fills the frequency box and band combo. For
    ''' example, 14074000 / 1000000 = 14.074, which is shown as "14.0740" and looked up with
    ''' FreqToBand.
    ''' </summary>
    Private Sub TraslateFreqBKT(ParFreq As Long)
        Try
            Dim Banda As String = ""
            Dim Freq As Double = ParFreq / 1000000
            If Freq > 0 Then
                ' The format uses the current culture's decimal separator, so a comma is replaced
                ' to always show a dot, e.g. "14,0740" becomes "14.0740".
                TextFreq.Text = Format(Freq, "#0.0000").Replace(",", ".")
                Banda = ModuleGlobal.BBL.FreqToBand(Freq)
                ' An empty band from FreqToBand (frequency outside every known band) leaves the
                ' band combo untouched.
                If Banda <> "" Then
                    If Me.CmbBanda.FindString(Banda) = -1 Then
                        CmbBanda.Items.Add(Banda)
                        CmbBanda.Text = Banda
                    Else
                        CmbBanda.Text = Banda
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    '=========== ricerca QSO per precarica data log ===================================
    Public Sub WriteCallToQso(ParQSO As ClassBBlogger.QSOLOG, ChangeCall As Boolean)  'richiamato dalla globla

        ' Only a form for a new contact accepts pushed data; a form editing a stored QSO (IDqso >
        ' 0) closes itself instead.
        If IDqso > 0 Then Me.Close() : Exit Sub

        ' With ChangeCall set and a callsign present, the whole contact is replaced. spotRCV stays
        ' True while the fields are filled and the lookup runs, then it is cleared.
        If ParQSO.CALLSIGN <> "" And ChangeCall = True Then

            spotRCV = True
            TextCall.Text = ParQSO.CALLSIGN  'aggiorna la call 
            If ParQSO.MODO <> "" Then
                ' FindStringExact needs a full match, so a mode or band missing from the list is
                ' added before it is selected.
                If CShort(Me.CmbModo.FindStringExact(ParQSO.MODO)) = -1 Then
                    CmbModo.Items.Add(ParQSO.MODO)
                    CmbModo.Text = ParQSO.MODO
                Else
                    CmbModo.Text = ParQSO.MODO
                End If
            End If

            If ParQSO.BANDA <> "" Then
                If CShort(Me.CmbBanda.FindStringExact(ParQSO.BANDA)) = -1 Then
                    CmbBanda.Items.Add(ParQSO.BANDA)
                    CmbBanda.Text = ParQSO.BANDA
                Else
                    CmbBanda.Text = ParQSO.BANDA
                End If
            End If

            ' A frequency without a dot is ignored and the current frequency box is kept.
            If ParQSO.FREQ.Contains(".") = True Then
                TextFreq.Text = ParQSO.FREQ
            End If

            ' Marking the call as modified makes the later FindDataCall run a fresh lookup, just
            ' as the keyboard shortcuts do.
            TextCall.Modified = True
            TextComment.Text = ParQSO.COMMENT
            ' A year after 1948 is taken as a real contact time (an unset DateTime has year 1).
            ' That time switches the form to manual time with the red "M" button, and time off is
            ' set one minute after time on. Otherwise the clock stays automatic.
            If ParQSO.DateQSLr.Year > 1948 Then
                Dim tempDataTimeOn As DateTime = ParQSO.DateQSLr
                timeManuale = True
                BtnDate.BackColor = Color.Red
                BtnDate.Text = "M"
                DatePicker.Value = tempDataTimeOn
                TimePicker.Value() = tempDataTimeOn
                TimePicker2.Value() = tempDataTimeOn.AddMinutes(1)
            Else
                timeManuale = False
            End If


            FindDataCall(False, False)
            spotRCV = False
        End If

        ' Without ChangeCall the callsign stays as it is, and only non-empty comment, locator,
        ' name and QTH values overwrite the fields.
        If ChangeCall = False Then
            If ParQSO.COMMENT <> "" Then TextComment.Text = ParQSO.COMMENT
            If ParQSO.LOCATOR <> "" Then TextLOC.Text = ParQSO.LOCATOR
            If ParQSO.NAMEOM <> "" Then TextNameOM.Text = ParQSO.NAMEOM
            If ParQSO.QTH <> "" Then TextQth.Text = ParQSO.QTH
        End If

    End Sub

    ' chiudere 
    Private Sub FormQSO_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' On close: closes any open QSL picture form; for a new-contact form also stops WSJT-X and
        ' clears the FormNewQSOAperto flag; saves geometry and the eQSL message; and closes the
        ' status windows.
        Try
            BBL.CercaFormAperto("FormQslPicture", Nothing, True)

            If IDqso = 0 Then
                FermaWsjtx()
                FormNewQSOAperto = False
            End If
            ' A minimized window reports a position and size that would not restore usefully, so
            ' geometry is saved only when the window is not minimized.
            If Me.WindowState <> FormWindowState.Minimized Then
                ScriviFileIniBBlogger("MainConfiguration", "QSOFormLoc", Me.Location.X.ToString & "," & Me.Location.Y.ToString)
                ScriviFileIniBBlogger("MainConfiguration", "QSOFormSize", Me.Width.ToString & "," & Me.Height.ToString)
            End If
            If FStatusCALL IsNot Nothing Then FStatusCALL.Close()
            If FStatusDXCC IsNot Nothing Then FStatusDXCC.Close()
            ScriviFileIniBBlogger("MainConfiguration", "EqslMessage", TextMsgEqsl.Text)
        Catch ex As Exception

        End Try
    End Sub

    'tutto maiscolo--------------------------------------
    Private Sub CmbProp_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CmbProp.KeyPress
        ' Uppercases each typed character before the combo receives it, e.g. 'a' becomes 'A'; the
        ' two RST combos below do the same.
        Dim cc = e.KeyChar.ToString.ToUpper.ToCharArray
        e.KeyChar = cc(0)
    End Sub

    Private Sub CmbRsts_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CmbRsts.KeyPress
        Dim cc = e.KeyChar.ToString.ToUpper.ToCharArray
        e.KeyChar = cc(0)
    End Sub


    Private Sub CmbRstr_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CmbRstr.KeyPress
        Dim cc = e.KeyChar.ToString.ToUpper.ToCharArray
        e.KeyChar = cc(0)
    End Sub

    ''' <summary>
    ''' Satellite name and mode are only meaningful for SAT propagation. Choosing anything else
    ''' clears them and disables them, so stale satellite data is not kept.
    ''' </summary>
    Private Sub CmbProp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbProp.SelectedIndexChanged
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

    ''' <summary>
    ''' Escape closes the form and stops further key handling. F7 locks time on, F8, F9, F10 and F11
    ''' open helper windows, and Ctrl+S or F12 saves. The Enter variants force a callsign lookup
    ''' using the sources listed in the TextCall tooltip.
    ''' </summary>
    Private Sub FormDataLog_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Close() : Exit Sub '19/9/2023

        If e.KeyCode = Keys.F7 Then
            timeOnBloccato = True
        ElseIf e.KeyCode = Keys.F9 Then
            OpenStatusCall()
        ElseIf e.KeyCode = Keys.F8 Then
            OpenStatusDxcc()
        ElseIf e.KeyCode = Keys.F10 Then
            ManagerLocale()
        ElseIf e.KeyCode = Keys.F11 Then
            ManagerOnInternet()
        End If
        ' In VB the comparison binds tighter than And, so this reads as Control together with
        ' KeyCode S, or F12 alone.
        If (e.Control And e.KeyCode = Keys.S) Or e.KeyCode = Keys.F12 Then

            LogInDB()
        End If
        If e.Control And e.KeyCode = Keys.Enter Then
            TextCall.Modified = True 'forza qrz
            FindDataCall(False, False)
        End If

        If e.Control And e.KeyCode = Keys.Z Then
            RefreshForNewQso()
        End If

        ' Alt+Enter and Shift+Enter pass different flags to FindDataCall, which match Qrz.com and
        ' HamQth.com in the TextCall tooltip.
        If e.Alt And e.KeyCode = Keys.Enter Then
            TextCall.Modified = True
            FindDataCall(True, False)
        End If
        If e.Shift And e.KeyCode = Keys.Enter Then
            TextCall.Modified = True
            FindDataCall(False, True)
        End If

    End Sub


    ''' <summary>
    ''' Initializes the form. The order matters: the WSJT-X and time flags are reset first, then
    ''' labels are localized, the award controls built and the form cleared. After that the
    ''' new-or-existing branch on IDqso runs, defaults are applied and the INI-driven options are
    ''' set.
    ''' </summary>
    Private Sub FormDataLog_Load(sender As Object, e As EventArgs) Handles Me.Load
        timerWsjtx = False
        timeOnWsjt = False
        timeManuale = False
        wsjtxClass.letta = 0

        BtnForceDxcc.Text = BBL.GetResource("String184")
        BtnSave.Text = BBL.GetResource("String65")
        LblNomeOM.Text = BBL.GetResource("String158")
        BtnSaveCredit.Text = BBL.GetResource("String156")
        Label5.Text = BBL.GetResource("String68")
        Label4.Text = BBL.GetResource("String69")
        Label2.Text = BBL.GetResource("String87")
        Me.Text = BBL.GetResource("String191")
        lblRotore.Text = BBL.GetResource("Rotore")
        lblUDPInvia.Text = BBL.GetResource("QSLInviaA")
        ToolTip1.SetToolTip(BtnMngQrz, BBL.GetResource("ManagerSuQRZ"))

        ' Checks whether the current culture writes times with a colon or a dot and gives both
        ' time pickers the matching separator.
        If Now.ToString.Contains(":") Then
            TimePicker.CustomFormat = "HH:mm"
            TimePicker2.CustomFormat = "HH:mm"
        Else
            TimePicker.CustomFormat = "HH.mm"
            TimePicker2.CustomFormat = "HH.mm"
        End If

        ' The award tab pages leave the tab strip, but they still exist, and the award user
        ' controls are docked inside them below.
        TabLog.TabPages.Remove(TabAward)
        TabLog.TabPages.Remove(TabVintage)
        TabLog.TabPages.Remove(TabMyAward)

        'aggiungi award
        varAwards = New UCvariAwards
        varMyAwards = New UCvariMyAwards
        aw = New ClassAward
        ' The award controls raise upDateQso and upDateMyQso events, which feed back into this
        ' form through these handlers.
        AddHandler varAwards.upDateQso, AddressOf AggiornaInfoQso
        AddHandler varMyAwards.upDateMyQso, AddressOf AggiornaMyInfoQso

        varAwards.Dock = DockStyle.Fill
        varMyAwards.Dock = DockStyle.Fill

        Me.TabAward.Controls.Add(varAwards)
        Me.TabMyAward.Controls.Add(varMyAwards)

        LoadFavorite()
        RefreshForNewQso()
        If VistaLogOM.EQSLUSER <> "" And VistaLogOM.EQSLPSW <> "" Then
            BtnEqsl.Visible = True
        Else
            BtnEqsl.Visible = False
        End If
        BtnHrdNet.Visible = False
        BtnEnzoLog.Visible = False
        BtnClubLog.Visible = False
        ' IDqso = 0 means a new contact: the form is flagged as open, award checks run and the UTC
        ' timer drives the time. Any other value loads a stored QSO with manual time, and the
        ' online-log buttons appear only when their credentials are configured.
        If IDqso = 0 Then  '  new qso
            FormNewQSOAperto = True
            varAwards.nonVerificare = False 'se = false attiva pezzo 736 facendo una fila di query
            timeManuale = False
            TimerUtc.Start()
        Else
            'controlli on line Qth.com
            If VistaLogOM.CodeHRDNet <> "" Then BtnHrdNet.Visible = True
            'Enzlog
            If VistaLogOM.ENZOUSER <> "" Then
                If VistaLogOM.ENZOUSER.Contains("-") Then BtnEnzoLog.Visible = True
            End If
            'clublog
            If VistaLogOM.ClubLogMail <> "" And VistaLogOM.ClubLogPSW <> "" Then BtnClubLog.Visible = True
            'load dati
            timeManuale = True 'disattiva ontimer
            BtnDate.Visible = False 'vecchia
            varAwards.nonVerificare = True 'se = false attiva pezzo 736 facendo una fila di query
            LoadQso()
        End If
        ' Operator and locator fall back first to the stored strMy values, then to the station's
        ' own data from VistaLogOM.
        If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then
            If Not String.IsNullOrWhiteSpace(strMyLocator) Then
                TxtMyLocator.Text = strMyLocator
            Else
                TxtMyLocator.Text = VistaLogOM.LOCATOR
            End If
        End If

        If String.IsNullOrWhiteSpace(TxtOperatore.Text) Then
            If Not String.IsNullOrWhiteSpace(strMyOperator) Then
                TxtOperatore.Text = strMyOperator
            Else
                TxtOperatore.Text = VistaLogOM.MYCALL
            End If
        End If
        Dim N1 As String = "Y= qsl via Bureau" & vbCrLf &
                            "D= qsl direct" & vbCrLf &
                            "N= qsl not received" & vbCrLf &
                            "I= qsl rejected/invalid"

        Dim N2 As String = "Y= qsl via Bureau" & vbCrLf &
                            "D= qsl direct" & vbCrLf &
                            "I= qsl not to send" & vbCrLf &
                            "N= qsl not yet sent" & vbCrLf &
                            "O= OQRS On-line QSL Request"
        ToolTip1.SetToolTip(CmbQslS, N2)
        ToolTip1.SetToolTip(CmbQslr, N1)
        '------------------------------------------------------
        TextCall.Font = New Font(BBL.MyFont.FontFamily, TextCall.Font.Size, TextCall.Font.Style)
        TextManager.Font = New Font(BBL.MyFont.FontFamily, TextManager.Font.Size, TextManager.Font.Style)
        TextCall.Select()
        Dim testoTooltip As String = "Alt + Enter = Qrz.com" & vbCrLf &
          "Shift + Enter = HamQth.com" & vbCrLf &
          "Ctrl + Enter = MyCallbook"
        ToolTip1.SetToolTip(TextCall, testoTooltip)
        '------------------------------------
        Try
            ' Saved geometry is "x,y" and "width,height"; anything not split into exactly two
            ' parts means the form is centred or keeps its size. The string-to-integer conversions
            ' throw on non-numeric text, and the rest of this Try block is then skipped.
            Dim locationqso() = LeggeFileIniBBLogger("MainConfiguration", "QSOFormLoc").Split(",")
            Dim sizeqso() = LeggeFileIniBBLogger("MainConfiguration", "QSOFormSize").Split(",")
            If locationqso.Length = 2 Then
                Dim xpos As Integer = locationqso(0)
                Dim ypos As Integer = locationqso(1)
                Me.Location = New Point(xpos, ypos)
            Else
                Me.StartPosition = FormStartPosition.CenterScreen
            End If
            If sizeqso.Length = 2 Then
                Me.Width = sizeqso(0)
                Me.Height = sizeqso(1)
            End If
            If Cluster Is Nothing Then BtnSpot.Enabled = False
            'gestione eqsl
            TextMsgEqsl.Text = LeggeFileIniBBLogger("MainConfiguration", "EqslMessage")
            'bkt cat 
            CheckSincroBKT.Visible = False
            CheckSincroBKT.Checked = False
            BtnCat.Visible = False
            ' The CAT button appears whenever any CAT interface is enabled. Automatic sync at load
            ' also needs a new contact and the SincroBkt setting.
            If BBL.usaCATic7000 = True Or BBL.usaCATic706 = True Or BBL.usaCATmulti = True Or BBL.usaCATic7100 = True Or BBL.usaCATic7300 = True Then
                BtnCat.Visible = True
                If IDqso = 0 Then
                    CheckSincroBKT.Visible = True
                    ' Val turns the stored text into a number and any non-zero value checks the
                    ' box, e.g. "1" checks it while an empty value gives 0 and leaves it
                    ' unchecked.
                    CheckSincroBKT.Checked = Val(LeggeFileIniBBLogger("MainConfiguration", "SincroBkt"))
                    If CheckSincroBKT.Checked = True And IDqso = 0 Then
                        SincronizzaBKT()
                    End If
                End If

            End If
            If BBL.autoCompleteqso = True Then

                TextCall.AutoCompleteMode = AutoCompleteMode.Suggest
                TextCall.AutoCompleteCustomSource = VistaLogOM.VarUser.ListOfMyFriends
            Else
                TextCall.AutoCompleteMode = AutoCompleteMode.None

            End If
            TextCall.Select()


            If IDqso = 0 Then
                chkClipboard.Visible = True
                ' With the clipboard option on, the clipboard is emptied at load, so only text
                ' copied after the form opened is picked up.
                If LeggeFileIniBBLogger("MainConfiguration", "ClipBoard") = "1" Then
                    My.Computer.Clipboard.Clear()
                    chkClipboard.Checked = True
                Else
                    chkClipboard.Checked = False
                End If

                chkApriQrz.Visible = True
                Dim aqrz = LeggeFileIniBBLogger("MainConfiguration", "Auto-Open-QRZ")
                If aqrz = "1" Then
                    chkApriQrz.Checked = True
                End If
            Else
                chkClipboard.Visible = False
                chkClipboard.Checked = False
                chkApriQrz.Visible = False
                chkApriQrz.Checked = False
            End If
            ' WSJT-X auto-save and WSJT-X startup apply only to new contacts. When WSJT-X starts,
            ' the group and QSL button visibility set in the other branch are not changed here.
            Dim wsjt = LeggeFileIniBBLogger("WSJT_I", "WSJT-XAutoSave")
            If wsjt = "1" And IDqso = 0 Then
                chkWsjtxAutoSave.Checked = True
            Else
                chkWsjtxAutoSave.Checked = False
            End If
            wsjt = LeggeFileIniBBLogger("WSJT_I", "WSJT-X")
            If wsjt = "1" And IDqso = 0 Then
                AvviaWsjtx()
            Else
                If IDqso <> 0 Then
                    gpWsjtx.Visible = False
                    btnVediQsl.Visible = True
                    btnSendQSLPerEmail.Visible = True
                Else
                    gpWsjtx.Visible = True
                    btnVediQsl.Visible = False
                    btnSendQSLPerEmail.Visible = False
                End If
            End If
            SettaRotore()
            CaricaQsoUdp()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Fills the rotator UDP port and IP boxes, defaulting to 12000 and 127.0.0.1. A default is
    ''' written back to the INI file, so later reads find a stored value.
    ''' </summary>
    Public Sub SettaRotore()
        Try
            Dim aux As String = ""
            aux = LeggeFileIniBBLogger("Rotator", "Port")
            If String.IsNullOrEmpty(aux) Then
                aux = "12000"
                ScriviFileIniBBlogger("Rotator", "Port", aux)
            End If
            txtRtrUDP.Text = aux
            aux = LeggeFileIniBBLogger("Rotator", "IP")
            If String.IsNullOrEmpty(aux) Then
                aux = "127.0.0.1"
                ScriviFileIniBBlogger("Rotator", "IP", aux)
            End If
            txtRtrIP.Text = aux


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets up the three UDP forwarding slots; slot 0 pairs with btnUDP1 and the IP1, Port1,
    ''' Format1 and Note1 keys, and so on. A slot can be enabled only with a port of at least 1 and
    ''' a non-blank IP, and it starts sending only if its QSOUDPn flag is "1", which also turns its
    ''' button red.
    ''' </summary>
    Public Sub CaricaQsoUdp()
        Try
            qsoudp(0).InvioAttivo = False
            qsoudp(1).InvioAttivo = False
            qsoudp(2).InvioAttivo = False
            qsoudp(0).ip = LeggeFileIniBBLogger("QSOUDP", "IP1")
            qsoudp(1).ip = LeggeFileIniBBLogger("QSOUDP", "IP2")
            qsoudp(2).ip = LeggeFileIniBBLogger("QSOUDP", "IP3")
            Dim aux As String = LeggeFileIniBBLogger("QSOUDP", "Port1")
            Dim valore As Integer = -1
            ' TryParse writes 0 when parsing fails, overriding the -1 start value, so an empty or
            ' non-numeric port still counts as below 1 and disables the slot, while e.g. "2237"
            ' enables it.
            Integer.TryParse(aux, valore)
            qsoudp(0).port = valore
            If qsoudp(0).port < 1 Or String.IsNullOrWhiteSpace(qsoudp(0).ip) Then
                ' A disabled slot's button takes btnSP's colour, which clears any earlier red
                ' highlight.
                btnUDP1.BackColor = btnSP.BackColor
                btnUDP1.Enabled = False
            Else
                btnUDP1.Enabled = True
                aux = LeggeFileIniBBLogger("MainConfiguration", "QSOUDP1")
                If aux = "1" Then
                    qsoudp(0).InvioAttivo = True
                    btnUDP1.Enabled = True
                    btnUDP1.BackColor = Color.Red
                End If
            End If
            '-----------------------------------
            aux = LeggeFileIniBBLogger("QSOUDP", "Port2")
            valore = -1
            Integer.TryParse(aux, valore)
            qsoudp(1).port = valore
            If qsoudp(1).port < 1 Or String.IsNullOrWhiteSpace(qsoudp(1).ip) Then
                btnUDP2.BackColor = btnSP.BackColor
                btnUDP2.Enabled = False
            Else
                btnUDP2.Enabled = True
                aux = LeggeFileIniBBLogger("MainConfiguration", "QSOUDP2")
                If aux = "1" Then
                    qsoudp(1).InvioAttivo = True
                    btnUDP2.Enabled = True
                    btnUDP2.BackColor = Color.Red
                End If
            End If
            '-----------------------------------
            aux = LeggeFileIniBBLogger("QSOUDP", "Port3")
            valore = -1
            Integer.TryParse(aux, valore)
            qsoudp(2).port = valore
            If qsoudp(2).port < 1 Or String.IsNullOrWhiteSpace(qsoudp(2).ip) Then
                btnUDP3.BackColor = btnSP.BackColor
                btnUDP3.Enabled = False
            Else
                btnUDP3.Enabled = True
                aux = LeggeFileIniBBLogger("MainConfiguration", "QSOUDP3")
                If aux = "1" Then
                    qsoudp(2).InvioAttivo = True
                    btnUDP3.Enabled = True
                    btnUDP3.BackColor = Color.Red
                End If
            End If
            '-----------------------------------
            aux = LeggeFileIniBBLogger("QSOUDP", "Format1")
            ' A format value left blank is treated as "0". A non-numeric one also ends up 0
            ' through TryParse, and a negative one is raised to 0, so formato is never below 0.
            If String.IsNullOrWhiteSpace(aux) Then
                aux = "0"
            End If
            Integer.TryParse(aux, valore)
            If valore < 0 Then
                valore = 0
            End If
            qsoudp(0).formato = valore
            aux = LeggeFileIniBBLogger("QSOUDP", "Format2")
            If String.IsNullOrWhiteSpace(aux) Then
                aux = "0"
            End If
            Integer.TryParse(aux, valore)
            If valore < 0 Then
                valore = 0
            End If
            qsoudp(1).formato = valore
            aux = LeggeFileIniBBLogger("QSOUDP", "Format3")
            If String.IsNullOrWhiteSpace(aux) Then
                aux = "0"
            End If
            Integer.TryParse(aux, valore)
            If valore < 0 Then
                valore = 0
            End If
            qsoudp(2).formato = valore
            qsoudp(0).note = LeggeFileIniBBLogger("QSOUDP", "Note1")
            qsoudp(1).note = LeggeFileIniBBLogger("QSOUDP", "Note2")
            qsoudp(2).note = LeggeFileIniBBLogger("QSOUDP", "Note3")
        Catch ex As Exception

        End Try
    End Sub

End Class
