' Handles keyboard shortcuts and the start-up configuration of the digital-mode terminal control,
' and feeds text to the MMVARI modem during transmission. The main window forwards Ctrl, Alt and
' Escape keys through the three public Term* wrappers into FormTermKeyDown. That handler toggles
' the two macro groups, sends macros, switches between TX and RX, saves the QSO and aborts
' auto-CQ. FormTerm_Load pushes fixed modem and display values into MMVARI and XMMVView, then
' reads macros, report type, RX font, bands, sound and PTT settings from the BBterm INI, writing
' defaults back where an entry is empty. While transmitting, MMVARI_OnGetTxChar pulls TxWindow one
' character at a time, using g_dwXmitSelPos as the cursor, and decides from isMacro,
' myMacro.AutoStop, varSaveQso and AutoCqText what happens when the text runs out.
Partial Public Class UCbbterm
    Inherits System.Windows.Forms.UserControl

#Region " CONTROLLI "
    ''' <summary>The main window hands the terminal its Ctrl, Alt and Escape keys (the terminal is a
    ''' tab of the main window, so the keys reach the main window first).</summary>
    Public Sub TermKeyDownCtrl(ByVal e As KeyEventArgs)
        ' The Ctrl and Alt wrappers pass the main window's KeyEventArgs through unchanged, so
        ' modifier state is read exactly as the main window saw it.
        FormTermKeyDown(Me, e)
    End Sub
    Public Sub TermKeyDownAlt(ByVal e As KeyEventArgs)
        FormTermKeyDown(Me, e)
    End Sub
    Public Sub TermKeyDownEsc()
        ' A new KeyEventArgs built from Keys.Escape alone has Control, Shift and Alt all False, so
        ' only the Escape branch at the end of the handler can run.
        FormTermKeyDown(Me, New KeyEventArgs(Keys.Escape))
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: Ctrl+Shift returns first, then any Ctrl combination returns,
    ''' then Alt+T/R, then F12 and Escape. For example, Ctrl+Shift+F1 toggles the group instead of
    ''' sending macro 1.
    ''' </summary>
    Private Sub FormTermKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Control = True And e.Shift = True Then
            ' Each Ctrl+Shift press flips MacroGroup1. True shows buttons 1–10 and hides 11–20,
            ' and False does the reverse, so one group of ten is visible after every toggle.
            MacroGroup1 = Not MacroGroup1
            If MacroGroup1 = True Then

                Macro1.Visible = True
                Macro2.Visible = True
                Macro3.Visible = True
                Macro4.Visible = True
                Macro5.Visible = True
                Macro6.Visible = True
                Macro7.Visible = True
                Macro8.Visible = True
                Macro9.Visible = True
                Macro10.Visible = True

                Macro11.Visible = False
                Macro12.Visible = False
                Macro13.Visible = False
                Macro14.Visible = False
                Macro15.Visible = False
                Macro16.Visible = False
                Macro17.Visible = False
                Macro18.Visible = False
                Macro19.Visible = False
                Macro20.Visible = False
            Else
                Macro1.Visible = False
                Macro2.Visible = False
                Macro3.Visible = False
                Macro4.Visible = False
                Macro5.Visible = False
                Macro6.Visible = False
                Macro7.Visible = False
                Macro8.Visible = False
                Macro9.Visible = False
                Macro10.Visible = False

                Macro11.Visible = True
                Macro12.Visible = True
                Macro13.Visible = True
                Macro14.Visible = True
                Macro15.Visible = True
                Macro16.Visible = True
                Macro17.Visible = True
                Macro18.Visible = True
                Macro19.Visible = True
                Macro20.Visible = True
            End If
            Exit Sub
        End If
        If e.Control = True Then
            ' The F-key gives the slot and the visibility of the first-group button gives the
            ' group. For example, Ctrl+F3 sends macro 3 when Macro3 is shown, otherwise macro 13
            ' (3 + 10).
            Select Case e.KeyCode
                Case Keys.F1
                    If Macro1.Visible = True Then
                        TX_Macro(1)
                    Else
                        TX_Macro(11)
                    End If
                Case Keys.F2
                    If Macro2.Visible = True Then
                        TX_Macro(2)
                    Else
                        TX_Macro(12)
                    End If
                Case Keys.F3
                    If Macro3.Visible = True Then
                        TX_Macro(3)
                    Else
                        TX_Macro(13)
                    End If
                Case Keys.F4
                    If Macro4.Visible = True Then
                        TX_Macro(4)
                    Else
                        TX_Macro(14)
                    End If
                Case Keys.F5
                    If Macro5.Visible = True Then
                        TX_Macro(5)
                    Else
                        TX_Macro(15)
                    End If
                Case Keys.F6
                    If Macro6.Visible = True Then
                        TX_Macro(6)
                    Else
                        TX_Macro(16)
                    End If
                Case Keys.F7
                    If Macro7.Visible = True Then
                        TX_Macro(7)
                    Else
                        TX_Macro(17)
                    End If
                Case Keys.F8
                    If Macro8.Visible = True Then
                        TX_Macro(8)
                    Else
                        TX_Macro(18)
                    End If
                Case Keys.F9
                    If Macro9.Visible = True Then
                        TX_Macro(9)
                    Else
                        TX_Macro(19)
                    End If
                Case Keys.F10
                    If Macro10.Visible = True Then
                        TX_Macro(10)
                    Else
                        TX_Macro(20)
                    End If
            End Select
            ' Leaving here means Ctrl+F12 and Ctrl+Escape never reach the save or clear branches
            ' below. Other Ctrl keys do nothing.
            Exit Sub
        End If
        If e.Alt = True Then
            If e.KeyCode = Keys.T Then
                ' With isMacro cleared, reaching the end of the TX text in MMVARI_OnGetTxChar does
                ' not take the automatic return-to-receive path used for macros.
                isMacro = False

                Trasmissione()
            End If
            If e.KeyCode = Keys.R Then
                isMacro = False
                ' Alt+R asks the modem for receive through bReqRX. The Alt branch does not return,
                ' but T and R cannot match the F12 or Escape checks below.
                MMVARI.bReqRX = True
                Rxwindow.Select()
            End If
        End If
        ' F12 saves with no modifier or with Alt. Only Ctrl is stopped earlier.
        If e.KeyCode = Keys.F12 Then
            SalvaQsoBBterm()
            Exit Sub
        End If
        ' Escape stops the auto-CQ timer and discards unsent text. It also empties AutoCqText so
        ' MMVARI_OnGetTxChar will not start TimerCq again.
        If e.KeyCode = Keys.Escape Then
            TimerCq.Stop()
            TxWindow.Clear()
            MMVARI.bReqRX = True
            Rxwindow.Select()
            AutoCqText = ""
        End If
    End Sub

    ''' <summary>
    ''' Sets the same two localized captions as FormTerm_Load, so a language change can relabel them
    ''' without reloading; keep both places in step.
    ''' </summary>
    Public Sub Loadlanguage()
        MenuClear.Text = BBL.GetResource("String213")
        LblSalvaQso.Text = "F12 " & BBL.GetResource("String156") & " Qso"
    End Sub
#End Region

#Region " LOAD FORM "
    ''' <summary>
    ''' Any exception in the sequence skips all remaining steps and raises BBtermClosed to the host.
    ''' </summary>
    Private Sub FormTerm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LblSalvaQso.Text = "F12 " & BBL.GetResource("String156") & " Qso"
            MenuClear.Text = BBL.GetResource("String213")
            LblAutocq.Visible = False
            ToolBBtermSet2.Visible = True
            'aggiunte per MMVARI
            CmbMode.Items.Add("FSK31")
            CmbMode.Items.Add("GMSK")
            CmbMode.Items.Add("MFSK8")
            CmbMode.Items.Add("MFSK16")
            CmbMode.Items.Add("MFSK32")
            CmbMode.Items.Add("MFSK64")
            CmbMode.Items.Add("PSK31")
            CmbMode.Items.Add("PSK63")
            CmbMode.Items.Add("PSK125")
            CmbMode.Items.Add("QPSK31")
            CmbMode.Items.Add("QPSK63")
            CmbMode.Items.Add("QPSK125")
            CmbMode.Items.Add("RTTY 45b")
            CmbMode.Items.Add("RTTY 75b")
            CmbMode.Items.Add("RTTY FSK-N")
            CmbMode.Items.Add("RTTY FSK-R")
            ' The modem and waterfall values set here are fixed on every load. wWidthFreq = 3000
            ' is later replaced by the INI bandwidth through SettingBandWidth.
            g_dwHandle = MMVARI.dwHandle
            MMVARI.wCharset(0) = 1
            MMVARI.bNET = True
            MMVARI.bATC = True
            MMVARI.nBPF = 0
            XMMVView.bHighQuality = True
            XMMVView.wWidthFreq = 3000
            XMMVView.wType = 1
            MMVARI.wCollectType = 0
            MMVARI.bActive = True
            ' LoadComboBand also calls PulisciBBTerm, and CentraFrequenza runs only after
            ' Load_MMVARI_Setting has applied sound and PTT settings.
            LoadMyMacro()
            LoadRsqType()
            LoadFontRxwindow()
            LoadComboBand()
            Load_MMVARI_Setting()
            ToolTip1.SetToolTip(CheckSaverx, BBL.GetResource("String156") & " Rx buffer in file txt")
            CentraFrequenza()
            OffsetFq.Value = 0
            Rxwindow.Select()
            Dim qslSentTip As String = "Y= qsl via Bureau" & vbCrLf
            qslSentTip += "D= qsl direct" & vbCrLf
            qslSentTip += "I= qsl not to send" & vbCrLf
            qslSentTip += "N= qsl not yet sent" & vbCrLf
            qslSentTip += "O= OQRS On-line QSL Request"
            ToolTip1.SetToolTip(CmbQslS, qslSentTip)

            ' The sub-channel list starts empty on every load.
            ListaCanali = New List(Of FormSubChannel)
            BtnWT.Enabled = False
            ' TipoAFC = True is paired with the "AFC On" caption so the button starts consistent
            ' with the flag.
            TipoAFC = True
            BtnATC.Text = "AFC On"
            Dim band As Short
            'Load setting Current
            band = Val(LeggeFileIniBBTerm("MainConfiguration", "BandWidth"))
            SettingBandWidth(band)
            ' If the stored mode is empty, or leaves the combo text empty, the next line falls
            ' back to "RTTY 45b".
            If LeggeFileIniBBTerm("MainConfiguration", "Mode") <> "" Then CmbMode.Text = LeggeFileIniBBTerm("MainConfiguration", "Mode")
            If CmbMode.Text = "" Then CmbMode.Text = "RTTY 45b"
            ' Any nonzero number checks the box. A missing or non-numeric entry reads as 0 and
            ' leaves it unchecked.
            CheckAutoQso.Checked = IIf(Val(LeggeFileIniBBTerm("MainConfiguration", "AutoDigiQso")) = 0, False, True)

        Catch ex As Exception
            RaiseEvent BBtermClosed()
        End Try
    End Sub
    ''' <summary>
    ''' Each of the 20 slots reads its HEADER. An empty header writes "?" and an empty TEXT to the
    ''' INI but leaves the button caption as it is, so "?" only appears on the next load. An
    ''' exception skips the remaining slots silently.
    ''' </summary>
    Private Sub LoadMyMacro()
        Try
            Dim myMacIniTxt As String = String.Empty
            Macro11.Visible = False
            Macro12.Visible = False
            Macro13.Visible = False
            Macro14.Visible = False
            Macro15.Visible = False
            Macro16.Visible = False
            Macro17.Visible = False
            Macro18.Visible = False
            Macro19.Visible = False
            Macro20.Visible = False
            ' Hiding 11–20 and setting MacroGroup1 True keeps the flag in agreement with what is
            ' shown, so the first Ctrl+Shift brings up group two.
            MacroGroup1 = True
            myMacIniTxt = LeggeFileIniBBTerm("MACRO1", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO1", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO1", "TEXT", "")
            Else
                Macro1.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO2", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO2", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO2", "TEXT", "")
            Else
                Macro2.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO3", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO3", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO3", "TEXT", "")
            Else
                Macro3.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO4", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO4", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO4", "TEXT", "")
            Else
                Macro4.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO5", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO5", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO5", "TEXT", "")
            Else
                Macro5.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO6", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO6", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO6", "TEXT", "")
            Else
                Macro6.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO7", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO7", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO7", "TEXT", "")
            Else
                Macro7.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO8", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO8", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO8", "TEXT", "")
            Else
                Macro8.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO9", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO9", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO9", "TEXT", "")
            Else
                Macro9.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO10", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO10", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO10", "TEXT", "")
            Else
                Macro10.Text = myMacIniTxt
            End If
            '********************* GROUP TWO ************************************
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO11", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO11", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO11", "TEXT", "")
            Else
                Macro11.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO12", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO12", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO12", "TEXT", "")
            Else
                Macro12.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO13", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO13", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO13", "TEXT", "")
            Else
                Macro13.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO14", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO14", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO14", "TEXT", "")
            Else
                Macro14.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO15", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO15", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO15", "TEXT", "")
            Else
                Macro15.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO16", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO16", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO16", "TEXT", "")
            Else
                Macro16.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO17", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO17", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO17", "TEXT", "")
            Else
                Macro17.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO18", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO18", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO18", "TEXT", "")
            Else
                Macro18.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO19", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO19", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO19", "TEXT", "")
            Else
                Macro19.Text = myMacIniTxt
            End If
            myMacIniTxt = String.Empty
            myMacIniTxt = LeggeFileIniBBTerm("MACRO20", "HEADER")
            If myMacIniTxt = String.Empty Then
                ScriviFileIniBBTerm("MACRO20", "HEADER", "?")
                ScriviFileIniBBTerm("MACRO20", "TEXT", "")
            Else
                Macro20.Text = myMacIniTxt
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Called at load and after the settings dialog. A rsqType matching none of the three cases
    ''' changes neither visibility nor defaults.
    ''' </summary>
    Private Sub LoadRsqType()
        rsqType = Val(LeggeFileIniBBTerm("MainConfiguration", "RsqType"))
        TextNumber.Text = LeggeFileIniBBTerm("MainConfiguration", "ContestValue")
        TextRSTs.Text = LeggeFileIniBBTerm("MainConfiguration", "RsqValue")
        Select Case rsqType
            Case ClassBBlogger.RSQ.ONLYRAPPORT
                If TextRSTs.Text = "" Then TextRSTs.Text = "599"
                TextNumber.Visible = False
            Case ClassBBlogger.RSQ.RAPPORT_NUMBER
                If TextRSTs.Text = "" Then TextRSTs.Text = "599"
                TextNumber.Visible = True
                If TextNumber.Text = "" Then
                    TextNumber.Text = "1"
                End If
                ' The serial number is left-padded to three digits: "7" becomes "007", an empty
                ' field becomes "1" and then "001", and "1234" stays as it is.
                If TextNumber.Text.Length < 3 Then TextNumber.Text = New String("0"c, 3 - TextNumber.Text.Length) & TextNumber.Text
            Case ClassBBlogger.RSQ.RAPPORT_NUMBER_UTC
                TextNumber.Visible = True
                If TextRSTs.Text = "" Then TextRSTs.Text = "599"
                If TextNumber.Text = "" Then
                    TextNumber.Text = "1"
                End If
                If TextNumber.Text.Length < 3 Then TextNumber.Text = New String("0"c, 3 - TextNumber.Text.Length) & TextNumber.Text
        End Select

    End Sub
    ''' <summary>
    ''' Rebuilds the band list on each call. Without a callsign, or with a FAVORITEBANDS string
    ''' shorter than 56 characters, every OMBand name is listed with underscores removed, e.g.
    ''' "_2190m" becomes "2190m".
    ''' </summary>
    Public Sub LoadComboBand()
        Dim fb As ClassBBlogger.OMBand = ClassBBlogger.OMBand._2190m
        Dim vv As String() = Nothing
        Dim s As Short
        CmbBand.Items.Clear()
        If VistaLogOM.MYCALL IsNot Nothing Then
            If VistaLogOM.FAVORITEBANDS.Length >= 56 Then
                vv = VistaLogOM.FAVORITEBANDS.Split(";"c)
                ' The field position s is cast to OMBand, so the order of the ';'-separated fields
                ' must follow the enum. The loop stops at Length-2, so the field after the last
                ' ';' is not read.
                For s = 0 To vv.Length - 2
                    ' VB converts the field text to Boolean here, so each field must be a Boolean
                    ' or numeric string.
                    If vv(s) Then
                        fb = CType(s, ClassBBlogger.OMBand)
                        CmbBand.Items.Add(fb.ToString.Replace("_", ""))
                    End If
                Next
            Else
                For Each item As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                    CmbBand.Items.Add(item.Replace("_", ""))
                Next
            End If
        Else
            For Each item As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                CmbBand.Items.Add(item.Replace("_", ""))
            Next
        End If
        If LeggeFileIniBBTerm("MainConfiguration", "Band") = "" Then
            CmbBand.SelectedItem = 0
        Else
            CmbBand.Text = LeggeFileIniBBTerm("MainConfiguration", "Band")
        End If
        ' If no stored band produced a selection, the first listed band is chosen. If the list is
        ' empty, "20m" is added so a band is always selected.
        If CmbBand.Text = "" And CmbBand.Items.Count > 0 Then CmbBand.SelectedIndex = 0
        If CmbBand.Text = "" Then
            CmbBand.Items.Add("20m")
            CmbBand.SelectedIndex = 0
        End If
        ' Runs at the end of every band reload, after the band selection is settled.
        PulisciBBTerm()
    End Sub
    ''' <summary>
    ''' The font is stored as "name#size#style", with style as the integer FontStyle flags. For
    ''' example, "Arial#10#1" gives Arial 10 pt bold. A missing entry is created from the current
    ''' font, and a malformed one leaves the font unchanged because the exception is swallowed.
    ''' </summary>
    Private Sub LoadFontRxwindow()
        Dim FontString As String = String.Empty
        Dim arr() As String = Nothing
        Try
            FontString = String.Empty
            arr = Nothing
            FontString = LeggeFileIniBBTerm("MainConfiguration", "RxwindowFont")
            If FontString <> String.Empty Then
                arr = FontString.Split("#"c)
                Rxwindow.Font = New Font(arr(0), CType(arr(1), Single), CType(CType(arr(2), Integer), FontStyle), GraphicsUnit.Point)
            Else
                ScriviFileIniBBTerm("MainConfiguration", "RxwindowFont", Rxwindow.Font.Name & "#" & Rxwindow.Font.Size & "#" & CInt(Rxwindow.Font.Style))
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The dialog is modal. After it closes, only the modem, font and report settings are reloaded
    ''' from the INI; band, mode and macros are not.
    ''' </summary>
    Private Sub Btnsetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnsetting.Click
        Dim F As New FormSetBBterm
        F.ShowDialog()
        Load_MMVARI_Setting()
        LoadFontRxwindow()
        LoadRsqType()
        F.Dispose()
    End Sub
    Private Sub Load_MMVARI_Setting()
        Try
            Dim pttline As Byte
            Dim pttPort As String = ""
            ' An empty or missing entry reads as 0, so the port is treated as not always open and
            ' the settings after this line are still applied.
            ComAlwaysOpen = CShort(Val(LeggeFileIniBBTerm("MainConfiguration", "ComPortOpen")))
            ' Only the value 1 uses the stored port. If that port entry is empty, strPTTPort keeps
            ' whatever value it already had. Any other value sets "NONE".
            If ComAlwaysOpen = 1 Then
                pttPort = LeggeFileIniBBTerm("MainConfiguration", "Comport")
                If pttPort <> "" Then
                    MMVARI.strPTTPort = pttPort
                End If
            Else
                MMVARI.strPTTPort = "NONE"
            End If
            'PERCORSO PER IMPOSTARE LA SCHEDA AUDIO 
            deviceIDin = LeggeFileIniBBTerm("MainConfiguration", "SoundBlasterInput")
            deviceIDout = LeggeFileIniBBTerm("MainConfiguration", "SoundBlasterOutput")
            ' A missing device becomes "-1". strSoundID is "1" only when the output ID is above 0,
            ' so both "0" and "-1" give "0".
            If deviceIDin = "" Then deviceIDin = "-1"
            If deviceIDout = "" Then deviceIDout = "-1"
            If Val(deviceIDout) > 0 Then
                MMVARI.strSoundID = "1"
            Else
                MMVARI.strSoundID = "0"
            End If

            If LeggeFileIniBBTerm("MainConfiguration", "DigitalOutput") <> "" Then
                ' CShort of a non-numeric value, or one above 32767, throws. The catch then
                ' silently skips every setting after this one.
                MMVARI.wModGain = CShort(LeggeFileIniBBTerm("MainConfiguration", "DigitalOutput"))
            Else
                ScriviFileIniBBTerm("MainConfiguration", "DigitalOutput", 16384)
                MMVARI.wModGain = 16384
            End If
            ' The delay is in seconds: "45" gives 45000 ms. A missing, zero or negative value
            ' gives 30000 ms.
            If Val(LeggeFileIniBBTerm("MainConfiguration", "DELAYAUTOCQ")) > 0 Then
                TimerCq.Interval = CInt(Val(LeggeFileIniBBTerm("MainConfiguration", "DELAYAUTOCQ")) * 1000)
            Else
                TimerCq.Interval = 30000
            End If
            ' Both lines start at 2 but are always overwritten: PTTSET 0 gives DTR = 1 and RTS =
            ' 0, and any other value gives DTR = 0 and RTS = 1.
            pttline = CByte(Val(LeggeFileIniBBTerm("MainConfiguration", "PTTSET")))
            MMVARI.bPTTLines(PTTLINES.RTS) = 2
            MMVARI.bPTTLines(PTTLINES.DTR) = 2
            If pttline = 0 Then
                MMVARI.bPTTLines(PTTLINES.DTR) = 1
                MMVARI.bPTTLines(PTTLINES.RTS) = 0
            Else
                MMVARI.bPTTLines(PTTLINES.DTR) = 0
                MMVARI.bPTTLines(PTTLINES.RTS) = 1
            End If
            XMMVView.wWaterLevel(WATERLAVEL.PHASE) = 5
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The value 0 becomes 3000 and is persisted. Only 400, 800, 1000, 2000 and 3000 check a menu
    ''' item; another value such as 1500 leaves all five unchecked but is still applied to
    ''' wWidthFreq.
    ''' </summary>
    Private Sub SettingBandWidth(ByVal bw As Short)
        Try
            Hz800.Checked = False
            Hz1000.Checked = False
            Hz2000.Checked = False
            Hz3000.Checked = False
            Hz400.Checked = False
            If bw = 0 Then
                bw = 3000
                ScriviFileIniBBTerm("MainConfiguration", "BandWidth", "3000")
            End If
            Select Case bw
                Case 3000
                    Hz3000.Checked = True
                Case 2000
                    Hz2000.Checked = True
                Case 1000
                    Hz1000.Checked = True
                Case 800
                    Hz800.Checked = True
                Case 400
                    Hz400.Checked = True
            End Select
            XMMVView.wWidthFreq = bw
        Catch ex As Exception
        End Try

    End Sub
#End Region
#Region "EVENTI MMVARI"
    'Evento per la trasmissione del Testo 
    Private Sub MMVARI_OnGetTxChar(ByVal sender As System.Object, ByVal e As AxMMVARILib._DMMVARIEvents_OnGetTxCharEvent) Handles MMVARI.OnGetTxChar
        ' MMVARI raises this each time it wants the next TX character. g_dwXmitSelPos is the index
        ' of that character in TxWindow, and the user's caret is saved so it can be put back after
        ' the temporary selection.
        Dim selStart As Integer = TxWindow.SelectionStart
        TxWindow.SelectionStart = CInt(g_dwXmitSelPos)   ' Point to the next character
        TxWindow.SelectionLength = 1 'Make sure only one character is selected
        ' Verify that the ending character of the selected region != chNUL
        If TxWindow.SelectedText.Length > 0 Then
            ' Call the 'SendText' method and see if it consumes the character.
            MMVARI.SendText(TxWindow.SelectedText)
            ' Advancing the cursor makes the next request pick up the following character.
            g_dwXmitSelPos += 1
            ' Restore the previous selection (which has been modified because we touched
            ' the RichTextBox).
            TxWindow.SelectionStart = selStart
            TxWindow.SelectionLength = 0
        Else
            ' At the end of the text: without AutoStop the macro ends and focus returns to
            ' TxWindow. With AutoStop and varSaveQso, the QSO is saved, the fields are cleared and
            ' the method returns before TimerCq is touched. With AutoStop alone, an active macro
            ' requests receive below.
            If Not myMacro.AutoStop Then
                isMacro = False
                TxWindow.Select()
            Else
                If varSaveQso Then
                    isMacro = False
                    MMVARI.bReqRX = True
                    SalvaQsoBBterm()
                    PulisciTutto()
                    Exit Sub
                End If
            End If
            If isMacro Then
                isMacro = False
                MMVARI.bReqRX = True
                Rxwindow.Select()
            End If
        End If
        ' While AutoCqText is non-empty, TimerCq is started on every character request; Escape
        ' empties it to end the cycle.
        If AutoCqText <> "" Then TimerCq.Start()
    End Sub
    'evendo che avviene quando si preme BeApp o Net in TX e non vine subito resettato il pulsante
    Private Sub MMVARI_OnNET(ByVal sender As System.Object, ByVal e As AxMMVARILib._DMMVARIEvents_OnNETEvent) Handles MMVARI.OnNET
        ' Mirrors the modem's NET state on the toolbar button, with a nonzero bNET showing as
        ' checked.
        ToolNet.Checked = CBool(e.bNET)
    End Sub
#End Region
End Class
