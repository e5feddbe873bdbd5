' Turns the terminal's text boxes and combo boxes into logger actions: saving the current contact,
' sending spots on double-click or Enter, and refreshing the callsign status whenever the call
' changes. The shared varQSO record is filled field by field before each save or spot, while
' UserBBTerm follows the call, name and QTH as they are typed. Timers drive the automatic CQ,
' which flips between transmit and receive on each tick, the blinking auto-CQ label and the UTC
' clock used in contest reports. Sub-channel windows 1 to 20 are kept in ListaCanali and
' identified by their title "SubChannel n", and each index addresses the matching slot of the
' MMVARI per-channel arrays.
Imports AxMMVARILib
Imports System.Runtime.InteropServices
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports MailKit
Imports MimeKit
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports MailKit.Net.Pop3
Imports System.Security.Principal
Imports System.Threading
Imports System.Data.OleDb
Imports System
Partial Public Class UCbbterm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Saves the contact on screen through BBL.SaveDigiQso. The whole save runs inside the Catch
    ''' block, so it happens only when reading Visible on the "FormQSO" entry throws, as it does
    ''' when no open form has that name and Item returns Nothing. While that form is open, nothing
    ''' is saved here.
    ''' </summary>
    Sub SalvaQsoBBterm()
        Try
            Dim formQsoAPerto As Boolean = Application.OpenForms.Item("FormQSO").Visible
        Catch ex As Exception
            ' A blank call ends the save with nothing written, and so does a missing MyLogger.
            If TextCALL.Text.Trim() = "" Then Exit Sub

            If MyLogger Is Nothing Then Exit Sub

            With varQSO
                ' Blank reports default to 599. Otherwise Val keeps only the leading number, so
                ' "57x" becomes 57.
                If TextRSTs.Text = "" Then
                    .RSTs = "599"
                Else
                    .RSTs = Val(TextRSTs.Text)
                End If
                If TextRSTr.Text = "" Then
                    .RSTr = "599"
                Else
                    .RSTr = Val(TextRSTr.Text)
                End If
                .CALLSIGN = TextCALL.Text.Trim()
                .NAMEOM = TextNAME.Text.Trim()
                ' Any mode text containing RTTY is stored as plain "RTTY", the same normalisation
                ' used by the spot handlers and the worked-before lookup.
                If CmbMode.Text.Contains("RTTY") Then
                    .MODO = "RTTY"
                Else
                    .MODO = CmbMode.Text
                End If

                .BANDA = CmbBand.Text
                .QTH = TextQTH.Text.Trim()
                ' The frequency in MHz is the dial frequency plus channel 0's audio carrier: a
                ' 14070000 Hz dial with a 1500 Hz carrier gives 14071500 / 1000000 = 14.0715.
                Dim FreqVal As Double = (MMVARI.wRxCarrier(0) + XMMVView.dwFreqHz) / 1000000
                .FREQ = BBL.FrequencyToString(FreqVal.ToString())
                .LOCATOR = TextLOCATOR.Text
                ' The contact is stamped as starting now and ending one minute later, both
                ' converted to UTC.
                .DATAUTC_ON = Now.ToUniversalTime()
                .DATAUTC_OFF = Now.AddMinutes(1).ToUniversalTime()
                .COMMENT = TextCOMMENT.Text
                .QSLs = CmbQslS.Text
                Dim strcontest As String
                ' Val drops anything that is not numeric, and the result is left-padded with zeros
                ' to three digits, so "7" becomes "007" while "1234" stays unchanged.
                strcontest = Val(TextNumber.Text)
                If strcontest.Length < 3 Then
                    strcontest = New String("0", 3 - strcontest.Length) & strcontest
                End If
                ' The padded number is written to the ini file before the counter below is
                ' advanced, so the stored value is the number sent in this contact.
                ScriviFileIniBBTerm("MainConfiguration", "ContestValue", strcontest)
                ' For the two contest report types, the sent serial is appended to the comment
                ' before saving; the UTC variant also appends the clock text kept by
                ' TimerUtc_Tick. The on-screen serial then goes up by one and is padded again, so
                ' 007 becomes 008. Other report types leave both the comment and the counter
                ' untouched.
                Select Case rsqType
                    Case ClassBBlogger.RSQ.RAPPORT_NUMBER
                        varQSO.COMMENT &= " CONTEST REPORT " & strcontest
                        TextNumber.Text = Val(TextNumber.Text) + 1
                        If TextNumber.Text.Length < 3 Then
                            TextNumber.Text = New String("0", 3 - TextNumber.Text.Length) & TextNumber.Text
                        End If
                    Case ClassBBlogger.RSQ.RAPPORT_NUMBER_UTC
                        varQSO.COMMENT &= " CONTEST REPORT " & strcontest & " " & TextUtc.Text
                        TextNumber.Text = Val(TextNumber.Text) + 1
                        If TextNumber.Text.Length < 3 Then
                            TextNumber.Text = New String("0", 3 - TextNumber.Text.Length) & TextNumber.Text
                        End If
                End Select


                BBL.SaveDigiQso(varQSO)
                ' The score labels are refreshed only for logs kept with a score, and they are
                ' read after the save.
                If VistaLogOM.WithScore Then
                    LblCallWkd.Text = VistaLogOM.ScoreCalls
                    LblPoints.Text = VistaLogOM.ScorePoints
                End If
                PulisciBBTerm()
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Keeps UserBBTerm's name in step with every keystroke, including the clearing done when the
    ''' call changes.
    ''' </summary>
    Private Sub TextNameTerm_TextChanged(sender As Object, e As EventArgs) Handles TextNAME.TextChanged
        UserBBTerm.NAMEOM = TextNAME.Text.Trim()

    End Sub

    Private Sub TextQth_TextChanged(sender As Object, e As EventArgs) Handles TextQTH.TextChanged
        UserBBTerm.ADDRESS = TextQTH.Text.Trim()

    End Sub

    ''' <summary>
    ''' Sends a spot built from the call, band, mode, frequency, comment and QSL choice. The name,
    ''' QTH and locator already held in varQSO are not reset here. Errors are shown to the user,
    ''' unlike the Enter key path below.
    ''' </summary>
    Private Sub TextCALL_DoubleClick(sender As Object, e As EventArgs) Handles TextCALL.DoubleClick
        Try
            'se la call è vuota lascio perdere
            If TextCALL.Text = "" Then Exit Sub
            UserBBTerm.CALLSIGN = TextCALL.Text.Trim()
            varQSO.CALLSIGN = TextCALL.Text.Trim()
            varQSO.BANDA = CmbBand.Text
            If CmbMode.Text.Contains("RTTY") Then
                varQSO.MODO = "RTTY"
            Else
                varQSO.MODO = CmbMode.Text
            End If

            Dim FreqVal As Double = (MMVARI.wRxCarrier(0) + XMMVView.dwFreqHz) / 1000000
            varQSO.FREQ = BBL.FrequencyToString(FreqVal.ToString())
            varQSO.COMMENT = TextCOMMENT.Text
            varQSO.QSLs = CmbQslS.Text

            BBL.InviaSpotQso(varQSO, True, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the call box sends the same kind of spot as a double-click, but with False as the
    ''' second argument, and any error is ignored.
    ''' </summary>
    Private Sub TextCALL_KeyDown(sender As Object, e As KeyEventArgs) Handles TextCALL.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                UserBBTerm.CALLSIGN = TextCALL.Text.Trim()

                varQSO.CALLSIGN = TextCALL.Text.Trim()
                varQSO.BANDA = CmbBand.Text
                If CmbMode.Text.Contains("RTTY") Then
                    varQSO.MODO = "RTTY"
                Else
                    varQSO.MODO = CmbMode.Text
                End If

                ' The MHz value is turned into text by the assignment itself and then formatted by
                ' FrequencyToString.
                Dim FreqVal As String = (MMVARI.wRxCarrier(0) + Val(XMMVView.dwFreqHz)) / 1000000
                varQSO.FREQ = BBL.FrequencyToString(FreqVal)       'MHz
                varQSO.COMMENT = TextCOMMENT.Text
                varQSO.QSLs = CmbQslS.Text

                BBL.InviaSpotQso(varQSO, False, True)

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each change of the call starts a fresh contact: the name, QTH, locator and user details are
    ''' cleared, the received report goes back to 599, the status colours return to neutral, and the
    ''' worked-before lookup runs again. Clearing TextNAME and TextQTH also fires their TextChanged
    ''' handlers, which clear UserBBTerm's name and address.
    ''' </summary>
    Private Sub TextCallTerm_TextChanged(sender As Object, e As EventArgs) Handles TextCALL.TextChanged

        UserBBTerm.CALLSIGN = TextCALL.Text.Trim()
        TextNAME.Text = String.Empty
        TextQTH.Text = String.Empty
        ' Expedition logs prefill the comment with the log's expedition text instead of leaving it
        ' blank.
        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.EXPEDITIONER Then
            TextCOMMENT.Text = VistaLogOM.EXPCOMMENT
        Else
            TextCOMMENT.Text = String.Empty
        End If

        UserBBTerm.Saluti = String.Empty
        TextLOCATOR.Text = String.Empty
        UserBBTerm.MYSURNAME = String.Empty
        UserBBTerm.ADDRESS = String.Empty
        UserBBTerm.CAP = String.Empty
        TextRSTr.Text = "599"
        LblInfo.Text = String.Empty

        LblInfo.BackColor = Color.White
        TextCALL.BackColor = Color.White
        LblEpc.BackColor = Color.LightGray
        LblLotw.BackColor = Color.LightGray
        LblEqsl.BackColor = Color.LightGray
        LblEpc.ForeColor = Color.Gray
        LblLotw.ForeColor = Color.Gray
        LblEqsl.ForeColor = Color.Gray

        AlreadyConnected()


    End Sub
    ''' <summary>
    ''' Looks the call up only once it is longer than three characters, so "IK0" is skipped and
    ''' "IK0A" is checked. The info label and the call box are coloured from the returned message
    ''' and colour. The EPC, LoTW and eQSL labels light up only on a match and otherwise keep the
    ''' grey set by the caller. Any error leaves the labels as they were.
    ''' </summary>
    Private Sub AlreadyConnected()
        Try
            If UserBBTerm.CALLSIGN Is Nothing Then Exit Sub
            If UserBBTerm.CALLSIGN.Length > 3 Then
                Dim modo As String = ""
                If CmbMode.Text.Contains("RTTY") Then
                    modo = "RTTY"
                Else
                    modo = CmbMode.Text
                End If
                Dim callInfo As ClassBBlogger.NewOne = BBL.FindCallInformation(UserBBTerm.CALLSIGN, modo, CmbBand.Text, UserBBTerm)
                LblInfo.Text = callInfo.Message
                LblInfo.BackColor = callInfo.BackColor
                TextCALL.BackColor = callInfo.BackColor
                Dim award As New ClassAward
                ' The award checks use the untrimmed text box, while the lookup above uses the
                ' trimmed call held in UserBBTerm.
                If award.IsUserEPC(TextCALL.Text) Then
                    LblEpc.BackColor = Color.Orange
                    LblEpc.ForeColor = Color.Blue
                End If
                If award.IsUserLOTW(TextCALL.Text) Then
                    LblLotw.BackColor = Color.Fuchsia
                    LblLotw.ForeColor = Color.Blue
                End If
                If award.IsUserEQSLAG(TextCALL.Text) Then
                    LblEqsl.BackColor = Color.Yellow
                    LblEqsl.ForeColor = Color.Blue
                End If


            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each expiry flips the radio state. From receive, it loads AutoCqText into the transmit
    ''' window and starts transmitting. From transmit, it requests receive.
    ''' </summary>
    Private Sub Timer1CQ(sender As Object, e As EventArgs) Handles TimerCq.Tick
        'interrompe timer
        TimerCq.Stop()

        'cambio a TRUE il flag che indica se il testo visualizzato proviene da causa macro (TRUE)
        'oppure da input manuale
        isMacro = True


        'Inserisco il testo del timer
        TxWindow.Text = vbCrLf & AutoCqText & vbCrLf

        'commuto in TX se sono in RX altrimenti passo in RX
        If MMVARI.bTX = False Then

            'attivo PTT
            If MMVARI.strPTTPort = "NONE" Then
                ' When no PTT port is set, the port saved under MainConfiguration/Comport is used
                ' if present. An empty entry leaves "NONE" in place.
                Dim strPort As String = LeggeFileIniBBTerm("MainConfiguration", "Comport")
                If strPort <> "" Then
                    MMVARI.strPTTPort = strPort      'COMx OR FILE
                End If
            End If

            ' Both counters are reset before bTX is set to True, so the switch to transmit sees
            ' them already at zero.
            g_dwXmitSelPos = 0

            MMVARI.wBufferCount = 0
            MMVARI.bTX = True
            'passo in TX
        Else
            'passo in RX
            MMVARI.bReqRX = True
            Rxwindow.Select()    'la DC PASSA IL FOCO ALLA TEXTBOX
        End If
    End Sub
    ''' <summary>
    ''' Blinks the auto-CQ label on every tick while AutoCqText holds text. Once it is empty, the
    ''' timer stops itself and the label is hidden.
    ''' </summary>
    Private Sub WatchAutoCqTick(sender As Object, e As EventArgs) Handles WatchAutoCq.Tick
        If AutoCqText <> "" Then
            LblAutocq.Visible = Not (LblAutocq.Visible)
        Else
            WatchAutoCq.Stop()
            LblAutocq.Visible = False
        End If
    End Sub
    Private Sub TimerUtc_Tick(sender As Object, e As EventArgs) Handles TimerUtc.Tick
        Try
            ' TimeOfDay.ToString gives text such as 14:05:33.1234567, which CDate parses back into
            ' a time and Format cuts to "14:05". If anything fails, the previous clock text stays.
            TextUtc.Text = Format(CDate(Now.ToUniversalTime().TimeOfDay.ToString()), "HH:mm")

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The button's caption decides the action: "TX" starts transmission through Trasmissione, and
    ''' any other caption requests receive.
    ''' </summary>
    Private Sub CmdTx_Click(sender As Object, e As EventArgs) Handles CmdTx.Click

        'l'utente ha premunto il tasto per cui il prossimo testo da visualizzare non può essere da macro
        'ma da input utente nella txtbox
        isMacro = False

        ' Commuta i 2 stati
        If CmdTx.Text = "TX" Then

            'attivo PTT e TX
            Trasmissione()
        Else
            ' ricezione
            MMVARI.bReqRX = True

            'la DC PASSA IL FOCO ALLA TEXTBOX
            Rxwindow.Select()
        End If

    End Sub

    ''' <summary>
    ''' Each of these four double-click handlers spots a single field. It blanks the other three of
    ''' QTH, name, comment and locator in varQSO, and the call, band, mode and frequency are left
    ''' from the previous fill. SalvaQsoBBterm reassigns all four fields before saving, so this
    ''' blanking does not reach the log.
    ''' </summary>
    Private Sub TextCOMMENT_DoubleClick(sender As Object, e As EventArgs) Handles TextCOMMENT.DoubleClick

        varQSO.QTH = ""
        varQSO.NAMEOM = ""
        varQSO.COMMENT = TextCOMMENT.Text
        varQSO.LOCATOR = ""
        BBL.InviaSpotQso(varQSO, False, False)
    End Sub

    Private Sub TextLOCATOR_DoubleClick(sender As Object, e As EventArgs) Handles TextLOCATOR.DoubleClick

        varQSO.QTH = ""
        varQSO.NAMEOM = ""
        varQSO.COMMENT = ""
        varQSO.LOCATOR = TextLOCATOR.Text
        BBL.InviaSpotQso(varQSO, False, False)
    End Sub

    Private Sub TextQTH_DoubleClick(sender As Object, e As EventArgs) Handles TextQTH.DoubleClick
        varQSO.QTH = TextQTH.Text
        varQSO.NAMEOM = ""
        varQSO.COMMENT = ""
        varQSO.LOCATOR = ""
        BBL.InviaSpotQso(varQSO, False, False)
    End Sub

    Private Sub TextNameTerm_DoubleClick(sender As Object, e As EventArgs) Handles TextNAME.DoubleClick
        varQSO.QTH = ""
        varQSO.NAMEOM = TextNAME.Text
        varQSO.COMMENT = ""
        varQSO.LOCATOR = ""
        BBL.InviaSpotQso(varQSO, False, False)

    End Sub

    ''' <summary>
    ''' Colours the checkbox text red while it is checked and dim grey otherwise.
    ''' </summary>
    Private Sub CheckSaverx_CheckedChanged(sender As Object, e As EventArgs) Handles CheckSaverx.CheckedChanged
        Dim textColor As Color
        If CheckSaverx.Checked Then
            textColor = Color.Red
        Else
            textColor = Color.DimGray
        End If
        CheckSaverx.ForeColor = textColor
    End Sub

    ''' <summary>
    ''' Opens the sub-channel window for index unless one titled "SubChannel index" is already in
    ''' ListaCanali, so a repeated click on the same entry does nothing. The new channel is enabled
    ''' in MMVARI and starts on channel 0's carrier, mode and speed. AFC is forced off when FSK
    ''' output is in use and otherwise follows TipoAFC. The window's close and assign events go to
    ''' CloseOpenChannel and FrequencyChannel.
    ''' </summary>
    Private Sub AprisubCanale(ByVal index As Short)
        Dim AlreadyOpen As Boolean = False
        Try
            'controllo se è gia presente
            For Each FormSottoCanale As FormSubChannel In ListaCanali
                If FormSottoCanale.Text = "SubChannel " & index Then
                    AlreadyOpen = True
                    Exit For
                End If
            Next

            If AlreadyOpen = False Then
                Dim FormSottoCanale As New BBlogger.FormSubChannel
                AddHandler FormSottoCanale.CanaleChiuso, AddressOf CloseOpenChannel
                AddHandler FormSottoCanale.AssegnaCanale, AddressOf FrequencyChannel


                FormSottoCanale.Text = "SubChannel " & index
                MMVARI.bRxEnabled(index) = 1
                MMVARI.wCharset(index) = 1
                If MMVARI.bCOMFSKINV Or MMVARI.bCOMFSK Then
                    MMVARI.bAFC(index) = 0
                Else
                    MMVARI.bAFC(index) = IIf(TipoAFC, 1, 0)
                End If
                Dim Carrier As Short = MMVARI.wRxCarrier(0)
                MMVARI.wRxCarrier(index) = Carrier
                Dim Speed As Double = MMVARI.dblSpeed(0)
                Dim Mode As String = MMVARI.strMode(0)
                MMVARI.strMode(index) = Mode
                MMVARI.dblSpeed(index) = Speed

                ' The window is listed before it is shown, so its events can find it in
                ' ListaCanali by title.
                ListaCanali.Add(FormSottoCanale)
                FormSottoCanale.Show()
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Menu entries 1 to 20 each open the sub-channel with the same number.
    ''' </summary>
    Private Sub SubCH1_Click(sender As Object, e As EventArgs) Handles SubCH1.Click
        AprisubCanale(1)
    End Sub
    Private Sub SubCH2_Click(sender As Object, e As EventArgs) Handles SubCH2.Click
        AprisubCanale(2)
    End Sub
    Private Sub SubCH3_Click(sender As Object, e As EventArgs) Handles SubCH3.Click
        AprisubCanale(3)
    End Sub
    Private Sub SubCH4_Click(sender As Object, e As EventArgs) Handles SubCH4.Click
        AprisubCanale(4)
    End Sub
    Private Sub SubCH5_Click(sender As Object, e As EventArgs) Handles SubCH5.Click
        AprisubCanale(5)
    End Sub
    Private Sub SubCH12_Click(sender As Object, e As EventArgs) Handles SubCH12.Click
        AprisubCanale(12)
    End Sub
    Private Sub SubCH11_Click(sender As Object, e As EventArgs) Handles SubCH11.Click
        AprisubCanale(11)
    End Sub
    Private Sub SubCH10_Click(sender As Object, e As EventArgs) Handles SubCH10.Click
        AprisubCanale(10)
    End Sub
    Private Sub SubCH9_Click(sender As Object, e As EventArgs) Handles SubCH9.Click
        AprisubCanale(9)
    End Sub
    Private Sub SubCH8_Click(sender As Object, e As EventArgs) Handles SubCH8.Click
        AprisubCanale(8)
    End Sub
    Private Sub SubCH7_Click(sender As Object, e As EventArgs) Handles SubCH7.Click
        AprisubCanale(7)
    End Sub
    Private Sub SubCH6_Click(sender As Object, e As EventArgs) Handles SubCH6.Click
        AprisubCanale(6)
    End Sub
    Private Sub SubCH13_Click(sender As Object, e As EventArgs) Handles SubCH13.Click
        AprisubCanale(13)
    End Sub
    Private Sub SubCH14_Click(sender As Object, e As EventArgs) Handles SubCH14.Click
        AprisubCanale(14)
    End Sub
    Private Sub SubCH15_Click(sender As Object, e As EventArgs) Handles SubCH15.Click
        AprisubCanale(15)
    End Sub
    Private Sub SubCH16_Click(sender As Object, e As EventArgs) Handles SubCH16.Click
        AprisubCanale(16)
    End Sub
    Private Sub SubCH17_Click(sender As Object, e As EventArgs) Handles SubCH17.Click
        AprisubCanale(17)
    End Sub
    Private Sub SubCH18_Click(sender As Object, e As EventArgs) Handles SubCH18.Click
        AprisubCanale(18)
    End Sub
    Private Sub SubCH19_Click(sender As Object, e As EventArgs) Handles SubCH19.Click
        AprisubCanale(19)
    End Sub
    Private Sub SubCH20_Click(sender As Object, e As EventArgs) Handles SubCH20.Click
        AprisubCanale(20)
    End Sub
    ''' <summary>
    ''' Handles a sub-channel's close event: the listed window with the matching title is dropped
    ''' and receiving on that index is disabled. The loop exits right after Remove, so enumeration
    ''' does not continue over the changed list. bNET is set even when no window matches.
    ''' </summary>
    Private Sub CloseOpenChannel(index As Short)
        Try
            MMVARI.bNET = True
            For Each FormSottoCanale As FormSubChannel In ListaCanali
                If FormSottoCanale.Text = "SubChannel " & index Then
                    ListaCanali.Remove(FormSottoCanale)
                    MMVARI.bRxEnabled(index) = 0
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Handles a sub-channel's assign event: the transmit carrier and the main receive carrier both
    ''' move to that channel's carrier, and the view cursor offset is zeroed. Writing parcall into
    ''' the call box fires TextCallTerm_TextChanged, which clears the contact fields and runs the
    ''' lookup for the new call. Nothing happens if the channel is no longer listed.
    ''' </summary>
    Private Sub FrequencyChannel(ByVal index As Short, ByVal parcall As String)

        Try
            For Each FormSottoCanale As FormSubChannel In ListaCanali
                If FormSottoCanale.Text = "SubChannel " & index Then
                    MMVARI.wTxCarrier = MMVARI.wRxCarrier(index)
                    MMVARI.wRxCarrier(0) = MMVARI.wTxCarrier
                    XMMVView.wCursorFreq = 0
                    TextCALL.Text = parcall
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try


    End Sub

    Public Delegate Sub BBtermClosedEventHandler()

End Class
