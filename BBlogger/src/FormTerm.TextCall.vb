' Drives the terminal form's call-sign box, side text fields, timers and sub-channel menu. Editing
' the call clears the fields tied to the previous station and calls AlreadyConnected, which asks
' BBL for call information and colours the info label, the call box and the award labels. Enter or
' a double-click then copies call, band, mode, frequency, comment and QSL choice into the shared
' varQSO and hands it to BBL.InviaSpotQso. Sub-channel forms are kept in ListaCanali and matched
' by their title "SubChannel n", while their receive settings sit in MMVARI arrays at index n,
' with index 0 as the main channel. Timers run the one-shot auto-CQ, the blinking auto-CQ label
' and the UTC clock.
Imports System.Threading
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class FormTerm
    Inherits DockContent

    ''' <summary>
    ''' Sends a spot of the current call on double-click. It differs from the Enter path in three
    ''' ways: an empty box does nothing, exceptions are shown in a message box, and it passes True
    ''' as the second argument to InviaSpotQso.
    ''' </summary>
    Private Sub TextCALL_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextCALL.DoubleClick

        Try
            If TextCALL.Text = "" Then Exit Sub
            UserBBTerm.CALLSIGN = TextCALL.Text.Trim
            varQSO.CALLSIGN = TextCALL.Text.Trim
            varQSO.BANDA = CmbBand.Text
            ' Any mode text containing RTTY is stored as plain RTTY, so every RTTY entry in the
            ' combo maps to one mode; other modes pass through unchanged.
            If CmbMode.Text.Contains("RTTY") = True Then
                varQSO.MODO = "RTTY"
            Else
                varQSO.MODO = CmbMode.Text
            End If
            Dim varfq As Double
            ' The channel-0 receive carrier is added to the dial frequency and the sum is divided
            ' by one million, e.g. 14,070,000 + 1,000 = 14,071,000, giving 14.071.
            varfq = (MMVARI.wRxCarrier(0) + XMMVView.dwFreqHz) / 1000000 'MMVARI.copia vale 0 sottocanale principale
            varQSO.FREQ = BBL.FrequencyToString(varfq)
            varQSO.COMMENT = TextCOMMENT.Text
            varQSO.QSLs = CmbQslS.Text
            BBL.InviaSpotQso(varQSO, True, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Enter sends the same spot as a double-click, but without the empty-text check, and errors
    ''' are discarded; other keys are ignored.
    ''' </summary>
    Private Sub TextCALL_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextCALL.KeyDown


        Try
            If e.KeyCode = Keys.Enter Then
                UserBBTerm.CALLSIGN = TextCALL.Text.Trim
                varQSO.CALLSIGN = TextCALL.Text.Trim
                varQSO.BANDA = CmbBand.Text
                If CmbMode.Text.Contains("RTTY") = True Then
                    varQSO.MODO = "RTTY"
                Else
                    varQSO.MODO = CmbMode.Text
                End If
                ' Here the frequency is the dial frequency plus the receive carrier, as in the
                ' double-click path.
                varQSO.FREQ = BBL.FrequencyToString((MMVARI.wRxCarrier(0) + XMMVView.dwFreqHz) / 1000000)
                varQSO.COMMENT = TextCOMMENT.Text
                varQSO.QSLs = CmbQslS.Text
                BBL.InviaSpotQso(varQSO, False, True)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Every edit of the call resets the data and colours left by the previous station before
    ''' AlreadyConnected runs, so nothing from the last call carries over to the new one.
    ''' </summary>
    Private Sub TextCallTerm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextCALL.TextChanged

        UserBBTerm.CALLSIGN = TextCALL.Text.Trim
        TextNAME.Text = String.Empty
        TextQTH.Text = String.Empty
        ' Expedition logs prefill the comment with the configured expedition text instead of
        ' clearing it.
        If ModuleGlobal.VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.EXPEDITIONER Then
            TextCOMMENT.Text = ModuleGlobal.VistaLogOM.EXPCOMMENT
        Else
            TextCOMMENT.Text = String.Empty
        End If
        UserBBTerm.Saluti = String.Empty
        TextLOCATOR.Text = String.Empty
        UserBBTerm.MYSURNAME = String.Empty 'CognomeOperatoreVisualizzato
        UserBBTerm.ADDRESS = String.Empty
        UserBBTerm.CAP = String.Empty
        ' The received report returns to 599 for each new call.
        TextRSTr.Text = "599"
        LblInfo.Text = String.Empty
        LblInfo.BackColor = Color.White
        TextCALL.BackColor = Color.White
        ' Award labels go back to grey here, and AlreadyConnected recolours only those the new
        ' call qualifies for.
        LblEpc.BackColor = Color.LightGray
        LblLotw.BackColor = Color.LightGray
        LblEqsl.BackColor = Color.LightGray
        LblEpc.ForeColor = Color.Gray
        LblLotw.ForeColor = Color.Gray
        LblEqsl.ForeColor = Color.Gray
        AlreadyConnected()

    End Sub
    ''' <summary>
    ''' Looks up the typed call and paints the result, with the returned NewOne supplying the
    ''' message and the background for both the info label and the call box. Calls of three
    ''' characters or fewer are skipped, e.g. "IK2" returns at once while "IK2A" is looked up. An
    ''' exception stops the painting without any message.
    ''' </summary>
    Private Sub AlreadyConnected()
        Try
            If UserBBTerm.CALLSIGN Is Nothing Then Exit Sub
            If UserBBTerm.CALLSIGN.Length > 3 = False Then Exit Sub
            Dim nuovoutente As ClassBBlogger.NewOne
            Dim modo As String = ""
            If CmbMode.Text.Contains("RTTY") = True Then
                modo = "RTTY"
            Else
                modo = CmbMode.Text
            End If
            nuovoutente = BBL.FindCallInformation(UserBBTerm.CALLSIGN, modo, CmbBand.Text, UserBBTerm)
            LblInfo.Text = nuovoutente.Message
            LblInfo.BackColor = nuovoutente.BackColor
            TextCALL.BackColor = nuovoutente.BackColor
            ' Each award check tests the untrimmed box text and recolours its label only when the
            ' check returns True.
            Dim xAward As New ClassAward
            If xAward.IsUserEPC(TextCALL.Text) = True Then
                LblEpc.BackColor = Color.Orange
                LblEpc.ForeColor = Color.Blue
            End If
            If xAward.IsUserLOTW(TextCALL.Text) = True Then
                LblLotw.BackColor = Color.Fuchsia
                LblLotw.ForeColor = Color.Blue
            End If
            If xAward.IsUserEQSLAG(TextCALL.Text) = True Then
                LblEqsl.BackColor = Color.Yellow
                LblEqsl.ForeColor = Color.Blue
            End If
            xAward = Nothing
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Fires once per start because the timer stops itself first. It puts the auto-CQ text between
    ''' line breaks in the TX window and sets isMacro. If not transmitting, it fills a PTT port of
    ''' NONE from the Comport entry of the ini file when that entry is non-empty. It then zeroes the
    ''' send position and buffer count, and only after that raises bTX. If already transmitting, it
    ''' requests a return to receive.
    ''' </summary>
    Private Sub Timer1CQ(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCq.Tick

        TimerCq.Stop()
        isMacro = True
        TxWindow.Text = vbCrLf & AutoCqText & vbCrLf
        If MMVARI.bTX = False Then
            If MMVARI.strPTTPort = "NONE" Then
                Dim ComPort As String = ModuleGlobal.LeggeFileIniBBTerm("MainConfiguration", "Comport")
                If ComPort <> "" Then
                    MMVARI.strPTTPort = ComPort
                End If
            End If
            g_dwXmitSelPos = 0
            MMVARI.wBufferCount = 0 ' reset buffer capacity
            MMVARI.bTX = True
        Else
            MMVARI.bReqRX = True
            Rxwindow.Select()
        End If
    End Sub
    Private Sub WatchAutoCqTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WatchAutoCq.Tick

        ' Toggles visibility on each tick so the label blinks while an auto-CQ text is set; once
        ' the text is empty, the timer stops and the label is hidden.
        If AutoCqText <> "" Then
            LblAutocq.Visible = Not LblAutocq.Visible
        Else
            WatchAutoCq.Stop()
            LblAutocq.Visible = False
        End If
    End Sub
    Private Sub TimerUtc_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUtc.Tick

        Try
            ' Takes the UTC time of day as text and reformats it, e.g. 13:05:42.1234567 becomes
            ' 13:05; a parse failure leaves the previous value shown.
            TextUtc.Text = Format(CDate(Now.ToUniversalTime.TimeOfDay.ToString), "HH:mm")
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The button caption picks the action: TX starts a transmission, and any other caption asks to
    ''' go back to receive. isMacro is False here, whereas the auto-CQ tick sets it True.
    ''' </summary>
    Private Sub CmdTx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTx.Click

        isMacro = False
        If CmdTx.Text = "TX" Then
            Trasmissione()
        Else
            MMVARI.bReqRX = True
            Rxwindow.Select()
        End If

    End Sub
    ''' <summary>
    ''' Each of the four field double-clicks sends varQSO with only its own field filled and the
    ''' other three cleared, passing False for both flags. Call, band and mode keep whatever the
    ''' last spot stored.
    ''' </summary>
    Private Sub TextCOMMENT_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextCOMMENT.DoubleClick

        varQSO.QTH = ""
        varQSO.NAMEOM = ""
        varQSO.COMMENT = TextCOMMENT.Text
        varQSO.LOCATOR = ""
        BBL.InviaSpotQso(varQSO, False, False)

    End Sub
    Private Sub TextLOCATOR_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextLOCATOR.DoubleClick

        varQSO.QTH = ""
        varQSO.NAMEOM = ""
        varQSO.COMMENT = ""
        varQSO.LOCATOR = TextLOCATOR.Text
        BBL.InviaSpotQso(varQSO, False, False)

    End Sub
    Private Sub TextQTH_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextQTH.DoubleClick

        varQSO.QTH = TextQTH.Text
        varQSO.NAMEOM = ""
        varQSO.COMMENT = ""
        varQSO.LOCATOR = ""
        BBL.InviaSpotQso(varQSO, False, False)

    End Sub
    Private Sub TextNameTerm_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextNAME.DoubleClick

        varQSO.QTH = ""
        varQSO.NAMEOM = TextNAME.Text
        varQSO.COMMENT = ""
        varQSO.LOCATOR = ""
        BBL.InviaSpotQso(varQSO, False, False)

    End Sub
    Private Sub CheckSaverx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckSaverx.CheckedChanged

        If CheckSaverx.Checked = True Then
            CheckSaverx.ForeColor = Color.Red
        Else
            CheckSaverx.ForeColor = Color.DimGray
        End If

    End Sub
    ''' <summary>
    ''' Opens sub-channel index only if no form with the title "SubChannel n" exists. That title is
    ''' the key, and CloseOpenChannel and FrequencyChannel find the form by the same string. A new
    ''' form has its close and assign events wired back to this form, and its MMVARI slot is set up
    ''' before the form is shown.
    ''' </summary>
    Private Sub AprisubCanale(ByVal index As Short)

        Try
            Dim prendofrom As Boolean = False
            For Each formsub As FormSubChannel In ListaCanali
                If formsub.Text = "SubChannel " & index Then
                    prendofrom = True
                    Exit For
                End If
            Next
            If prendofrom = False Then
                Dim subform = New FormSubChannel
                AddHandler subform.CanaleChiuso, New FormSubChannel.CanaleChiusoEventHandler(AddressOf CloseOpenChannel)
                AddHandler subform.AssegnaCanale, New FormSubChannel.AssegnaCanaleEventHandler(AddressOf FrequencyChannel)
                subform.Text = "SubChannel " & index
                MMVARI.bRxEnabled(index) = 1 'CheckBox.Value
                MMVARI.wCharset(index) = 1 'ComboBox.ListIndex
                'VUOL DIRE CHE SIAMO IN FSK/BFSK allora lasciamo disabilitato l'AFC altrimenti perdiamo lo scambio con l'altra statzione
                If MMVARI.bCOMFSKINV = True Or MMVARI.bCOMFSK = True Then
                    MMVARI.bAFC(index) = 0
                Else
                    MMVARI.bAFC(index) = IIf(TipoAFC = True, 1, 0)
                End If
                ' The new channel starts as a copy of channel 0's carrier, mode and speed.
                MMVARI.wRxCarrier(index) = MMVARI.wRxCarrier(0)
                MMVARI.strMode(index) = MMVARI.strMode(0)
                MMVARI.dblSpeed(index) = MMVARI.dblSpeed(0)
                ListaCanali.Add(subform)
                subform.Show()
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The menu items map to channels 1 through 20, each by its own number.
    ''' </summary>
    Private Sub SubCH1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH1.Click

        AprisubCanale(1)

    End Sub
    Private Sub SubCH2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH2.Click

        AprisubCanale(2)

    End Sub
    Private Sub SubCH3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH3.Click

        AprisubCanale(3)

    End Sub
    Private Sub SubCH4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH4.Click

        AprisubCanale(4)

    End Sub
    Private Sub SubCH5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH5.Click

        AprisubCanale(5)

    End Sub
    Private Sub SubCH12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH12.Click

        AprisubCanale(12)

    End Sub
    Private Sub SubCH11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH11.Click

        AprisubCanale(11)

    End Sub
    Private Sub SubCH10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH10.Click

        AprisubCanale(10)

    End Sub
    Private Sub SubCH9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH9.Click

        AprisubCanale(9)

    End Sub
    Private Sub SubCH8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH8.Click

        AprisubCanale(8)

    End Sub
    Private Sub SubCH7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH7.Click

        AprisubCanale(7)

    End Sub
    Private Sub SubCH6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH6.Click

        AprisubCanale(6)

    End Sub
    Private Sub SubCH13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH13.Click

        AprisubCanale(13)

    End Sub
    Private Sub SubCH14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH14.Click

        AprisubCanale(14)

    End Sub
    Private Sub SubCH15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH15.Click

        AprisubCanale(15)

    End Sub
    Private Sub SubCH16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH16.Click

        AprisubCanale(16)

    End Sub
    Private Sub SubCH17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH17.Click

        AprisubCanale(17)

    End Sub
    Private Sub SubCH18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH18.Click

        AprisubCanale(18)

    End Sub
    Private Sub SubCH19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH19.Click

        AprisubCanale(19)

    End Sub
    Private Sub SubCH20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCH20.Click

        AprisubCanale(20)

    End Sub
    ''' <summary>
    ''' Runs when a sub-channel form reports it closed. It sets bNET, drops the first matching form
    ''' from ListaCanali and disables reception in that slot. Leaving the loop right after Remove
    ''' keeps the enumeration from running on over a changed collection.
    ''' </summary>
    Private Sub CloseOpenChannel(ByVal index As Short)

        Try
            MMVARI.bNET = True
            For Each formsub As FormSubChannel In ListaCanali
                If formsub.Text = "SubChannel " & index Then
                    ListaCanali.Remove(formsub)
                    MMVARI.bRxEnabled(index) = 0
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Runs when a sub-channel assigns itself. The transmit carrier and the main receive carrier
    ''' both move to that channel's carrier, and the cursor offset is zeroed. The call is then
    ''' written to TextCALL, which raises TextCallTerm_TextChanged and so the reset and lookup for
    ''' that call.
    ''' </summary>
    Private Sub FrequencyChannel(ByVal index As Short, ByVal parcall As String)

        Try
            For Each formsub As FormSubChannel In ListaCanali
                If formsub.Text = "SubChannel " & index Then
                    MMVARI.wTxCarrier = MMVARI.wRxCarrier(index)
                    MMVARI.wRxCarrier(0) = MMVARI.wTxCarrier 'Tx Rx Split = 0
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
