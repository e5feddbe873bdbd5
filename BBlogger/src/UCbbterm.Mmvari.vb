' Connects a modem control (MMVARI) and its spectrum view (XMMVView) to this control's combo
' boxes, buttons, menus, receive and transmit windows and sub-channel windows. Channel 0 is the
' main channel, and each FormSubChannel in ListaCanali is a numbered slice whose index is read
' from its title. Choosing a mode writes mode, speed and AFC settings to channel 0 and copies them
' to every slice. CentraFrequenza then recomputes the view's base frequency, and OffsetFq shifts
' the view from that base. Received characters are sent to the main or slice windows, and the
' transmit window tracks which characters the modem has already sent.
Imports AxMMVARILib
Imports WeifenLuo.WinFormsUI.Docking
Imports System.IO
Imports BBTerm
Imports System.Data.Odbc
Imports System.Resources
Partial Public Class UCbbterm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Resets both FSK flags and the AFC button first, so each mode starts from the same state
    ''' before its case changes it. A text that matches no case keeps the previous mode and speed.
    ''' FSK31 and GMSK set no speed, so they keep whatever speed the previous mode left.
    ''' </summary>
    Private Sub ComboMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbMode.SelectedIndexChanged
        Try
            MMVARI.bCOMFSK = False
            MMVARI.bCOMFSKINV = False
            BtnATC.Visible = True
            MMVARI.bAFC(0) = IIf(TipoAFC, 1, 0) ' Attiva mancanza carrier
            BtnATC.Text = IIf(TipoAFC, "AFC On", "AFC Off")
            ' Val turns an empty or non-numeric setting into 0, and that 0 is passed to
            ' SettingBandWidth.
            Dim BWidth As Short = Val(LeggeFileIniBBTerm("MainConfiguration", "BandWidth"))
            SettingBandWidth(BWidth)

            Select Case CmbMode.Text
                Case "FSK31"
                    MMVARI.strMode(0) = "FSK"
                    LblModesetting.Text = "[Vhf/Uhf]"
                Case "RTTY 45b"
                    MMVARI.strMode(0) = "rtty-L"
                    LblModesetting.Text = "[LSB]"
                    MMVARI.dblSpeed(0) = 45.45
                ' Both FSK cases hide the AFC button, force AFC off, fix the receive carrier at
                ' 2210 and override the saved bandwidth with 1000. They differ only in which of
                ' the two COM FSK flags is set.
                Case "RTTY FSK-N"
                    BtnATC.Visible = False
                    MMVARI.bAFC(0) = 0
                    MMVARI.wRxCarrier(0) = 2210
                    MMVARI.bCOMFSK = True
                    MMVARI.strMode(0) = "rtty-L"
                    LblModesetting.Text = "[FSK]"
                    MMVARI.dblSpeed(0) = 45.45
                    SettingBandWidth(1000)
                Case "RTTY FSK-R"
                    BtnATC.Visible = False
                    MMVARI.bAFC(0) = 0
                    MMVARI.wRxCarrier(0) = 2210
                    MMVARI.bCOMFSKINV = True
                    MMVARI.strMode(0) = "rtty-L"
                    LblModesetting.Text = "[FSK]"
                    MMVARI.dblSpeed(0) = 45.45
                    SettingBandWidth(1000)
                Case "RTTY 75b"
                    MMVARI.strMode(0) = "rtty-L"
                    LblModesetting.Text = "[LSB]"
                    MMVARI.dblSpeed(0) = 75.0
                Case "PSK31"
                    MMVARI.strMode(0) = "bpsk"
                    MMVARI.dblSpeed(0) = 31.5
                    LblModesetting.Text = "[USB]"
                Case "PSK63"
                    MMVARI.strMode(0) = "bpsk"
                    MMVARI.dblSpeed(0) = 63.0
                    LblModesetting.Text = "[USB]"
                Case "PSK125"
                    MMVARI.strMode(0) = "bpsk"
                    MMVARI.dblSpeed(0) = 126.0
                    LblModesetting.Text = "[USB]"
                Case "QPSK31"
                    MMVARI.strMode(0) = "qpsk-U"
                    MMVARI.dblSpeed(0) = 31.5
                    LblModesetting.Text = "[USB]"
                Case "QPSK63"
                    MMVARI.strMode(0) = "qpsk-U"
                    MMVARI.dblSpeed(0) = 63.0
                    LblModesetting.Text = "[USB]"
                Case "QPSK125"
                    MMVARI.strMode(0) = "qpsk-U"
                    MMVARI.dblSpeed(0) = 126.0
                    LblModesetting.Text = "[USB]"
                Case "MFSK8"
                    MMVARI.strMode(0) = "mfsk-U"
                    MMVARI.dblSpeed(0) = 7.8125
                    LblModesetting.Text = "[USB]"
                Case "MFSK16"
                    MMVARI.strMode(0) = "mfsk-U"
                    MMVARI.dblSpeed(0) = 15.625
                    LblModesetting.Text = "[USB]"
                Case "MFSK32"
                    MMVARI.strMode(0) = "mfsk-U"
                    MMVARI.dblSpeed(0) = 31.25
                    LblModesetting.Text = "[USB]"
                Case "MFSK64"
                    MMVARI.strMode(0) = "mfsk-U"
                    MMVARI.dblSpeed(0) = 62.5
                    LblModesetting.Text = "[USB]"
                Case "GMSK"
                    MMVARI.strMode(0) = "GMSK"
                    LblModesetting.Text = "[USB]"
            End Select
            ' Repeated after the Select so the caption matches TipoAFC even after an FSK case has
            ' hidden the button.
            BtnATC.Text = IIf(TipoAFC, "AFC On", "AFC Off") 'Attiva mancanza carrier
            Dim MySpeed As Double = MMVARI.dblSpeed(0)
            Dim MyMode As String = MMVARI.strMode(0)

            ' Copies channel 0's mode and speed to slices 1 through ListaCanali.Count. This
            ' assumes the slices are numbered consecutively from 1. AFC on the slices follows
            ' TipoAFC, except that it is forced off in either FSK mode.
            For Index As Short = 1 To ListaCanali.Count
                If MMVARI.bCOMFSKINV Or MMVARI.bCOMFSK Then 'Se siamo in Fsk disabilitiamo AFC
                    MMVARI.bAFC(Index) = 0 ' Attiva mancanza carrier
                Else
                    MMVARI.bAFC(Index) = IIf(TipoAFC, 1, 0) ' Attiva mancanza carrier
                End If

                MMVARI.strMode(Index) = MyMode
                MMVARI.dblSpeed(Index) = MySpeed
            Next
            AlreadyConnected()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "BBTerm", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        ' Placed after End Try, so the view is recentred even when applying the mode throws.
        CentraFrequenza()
    End Sub

    ''' <summary>
    ''' Recentres before AlreadyConnected runs, so that call sees the new base frequency.
    ''' </summary>
    Private Sub CmbBanda_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbBand.SelectedIndexChanged
        CentraFrequenza()
        AlreadyConnected()
    End Sub


    ''' <summary>
    ''' Runs on each FFT update from the modem. Exceptions are swallowed, so a failed redraw does
    ''' not stop later updates.
    ''' </summary>
    Private Sub MMVARI_OnDrawFFT(ByVal sender As System.Object, ByVal e As AxMMVARILib._DMMVARIEvents_OnDrawFFTEvent) Handles MMVARI.OnDrawFFT
        Try
            XMMVView.Draw(g_dwHandle)

            XMMVLvl.Draw(g_dwHandle, 0)

            LblSN.Text = "S/N=" & MMVARI.wSN(0) & "dB"

            ' ------------- Aggiorniamo i waterfall dei canali Slices ---------------
            Dim R As Short = 0
            For Each Finestra As FormSubChannel In ListaCanali
                ' Slice titles have the form "SubChannel N". Substring(10) keeps the space and the
                ' number, for example " 3", and Val ignores the leading space and returns 3.
                R = Val(Finestra.Text.Substring(10))
                Finestra.XMMVView.DrawSmallWater(g_dwHandle, R)
                Finestra.LblSN.Text = "S/N=" & MMVARI.wSN(R) & "dB"
            Next
            ' ------------------------------------------------------------------------
            If MMVARI.bCOMFSK Or MMVARI.bCOMFSKINV Then
                ' Writes the carrier back to 2210 on every FFT update while in FSK, so the receive
                ' carrier stays at the value set by the mode change.
                MMVARI.wRxCarrier(0) = 2210
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MMVARI_OnDrawWave(ByVal sender As System.Object, ByVal e As AxMMVARILib._DMMVARIEvents_OnDrawWaveEvent) Handles MMVARI.OnDrawWave
        Try
            XMMVView.DrawWave(g_dwHandle)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Sets the view's base frequency to the band's nominal frequency minus half the displayed
    ''' width, which puts that frequency in the middle of the view. For example, on 40m with
    ''' wWidthFreq of 3000 the base is 7,040,000 - 1,500 = 7,038,500. On several bands the four RTTY
    ''' modes use their own nominal frequency.
    ''' </summary>
    Private Sub CentraFrequenza()

        Select Case CmbBand.Text

            Case "160m"
                XMMVView.dwFreqHz = CInt(1.838E+6 - (XMMVView.wWidthFreq / 2))
            Case "80m"
                Select Case CmbMode.Text
                    Case "RTTY 45b", "RTTY 75b", "RTTY FSK-R", "RTTY FSK-N"
                        XMMVView.dwFreqHz = CInt(3.584E+6 - (XMMVView.wWidthFreq / 2))
                    Case Else
                        XMMVView.dwFreqHz = CInt(3.579E+6 - (XMMVView.wWidthFreq / 2))
                End Select
            Case "40m"
                XMMVView.dwFreqHz = CInt(7.04E+6 - (XMMVView.wWidthFreq / 2))
            Case "30m"
                Select Case CmbMode.Text
                    Case "RTTY 45b", "RTTY 75b", "RTTY FSK-R", "RTTY FSK-N"
                        XMMVView.dwFreqHz = CInt(1.0145E+7 - (XMMVView.wWidthFreq / 2))
                    Case Else
                        XMMVView.dwFreqHz = CInt(1.014E+7 - (XMMVView.wWidthFreq / 2))
                End Select
            Case "20m"
                Select Case CmbMode.Text
                    Case "RTTY 45b", "RTTY 75b", "RTTY FSK-R", "RTTY FSK-N"
                        XMMVView.dwFreqHz = CInt(1.4085E+7 - (XMMVView.wWidthFreq / 2))
                    Case Else
                        XMMVView.dwFreqHz = CInt(1.407E+7 - (XMMVView.wWidthFreq / 2))
                End Select
            Case "17m"
                Select Case CmbMode.Text
                    Case "RTTY 45b", "RTTY 75b", "RTTY FSK-R", "RTTY FSK-N"
                        XMMVView.dwFreqHz = CInt(1.81E+7 - (XMMVView.wWidthFreq / 2))
                    Case Else
                        XMMVView.dwFreqHz = CInt(1.81E+7 - (XMMVView.wWidthFreq / 2))
                End Select
            Case "15m"
                Select Case CmbMode.Text
                    Case "RTTY 45b", "RTTY 75b", "RTTY FSK-R", "RTTY FSK-N"
                        XMMVView.dwFreqHz = CInt(2.1085E+7 - (XMMVView.wWidthFreq / 2))
                    Case Else
                        XMMVView.dwFreqHz = CInt(2.107E+7 - (XMMVView.wWidthFreq / 2))
                End Select
            Case "12m"
                XMMVView.dwFreqHz = CInt(2.4925E+7 - (XMMVView.wWidthFreq / 2))
            Case "10m"
                Select Case CmbMode.Text
                    Case "RTTY 45b", "RTTY 75b", "RTTY FSK-R", "RTTY FSK-N"
                        XMMVView.dwFreqHz = CInt(2.8085E+7 - (XMMVView.wWidthFreq / 2))
                    Case Else
                        XMMVView.dwFreqHz = CInt(2.812E+7 - (XMMVView.wWidthFreq / 2))
                End Select
            Case "6m"
                Select Case CmbMode.Text
                    Case "RTTY 45b", "RTTY 75b", "RTTY FSK-R", "RTTY FSK-N"
                        XMMVView.dwFreqHz = CInt(5.06E+7 - (XMMVView.wWidthFreq / 2))
                    Case Else
                        XMMVView.dwFreqHz = CInt(5.025E+7 - (XMMVView.wWidthFreq / 2))
                End Select
            Case "4m"
                ' 4m sets the base to zero instead of subtracting half the width.
                XMMVView.dwFreqHz = 0
            Case "2m"
                Select Case CmbMode.Text
                    Case "RTTY 45b", "RTTY 75b", "RTTY FSK-R", "RTTY FSK-N"
                        XMMVView.dwFreqHz = CInt(1.446E+8 - (XMMVView.wWidthFreq / 2))
                    Case Else
                        XMMVView.dwFreqHz = CInt(1.44138E+8 - (XMMVView.wWidthFreq / 2))
                End Select
            Case "70cm"
                XMMVView.dwFreqHz = CInt(4.326E+8 - (XMMVView.wWidthFreq / 2))
            Case "23cm"
                XMMVView.dwFreqHz = CInt(1.2966E+6 - (XMMVView.wWidthFreq / 2))
            Case "13cm"
                XMMVView.dwFreqHz = CInt(2.4E+6 - (XMMVView.wWidthFreq / 2))
            Case "6cm"
                XMMVView.dwFreqHz = CInt(5.7E+6 - (XMMVView.wWidthFreq / 2))
            Case "3cm"
                XMMVView.dwFreqHz = CInt(1.0475E+7 - (XMMVView.wWidthFreq / 2))
            Case "12mm"
                XMMVView.dwFreqHz = CInt(2.4025E+7 - (XMMVView.wWidthFreq / 2))
        End Select

        ' The computed base is saved so that OffsetFq adds to the band position and not to an
        ' already shifted value. An unlisted band leaves dwFreqHz unchanged, and that value is
        ' still copied here.
        fqOffset = XMMVView.dwFreqHz

    End Sub

    Private Sub OffsetFq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OffsetFq.ValueChanged
        Try
            ' Always computed from fqOffset, so repeated changes to the offset do not add up.
            ' Conversion errors are ignored and leave the view where it was.
            XMMVView.dwFreqHz = Convert.ToInt32(fqOffset + OffsetFq.Value)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' State 0 means the modem has gone back to receive. States 1 to 3 only change the button
    ''' caption, and any other value shows "Tone".
    ''' </summary>
    Private Sub MMVARI_OnTxState(ByVal sender As System.Object, ByVal e As AxMMVARILib._DMMVARIEvents_OnTxStateEvent) Handles MMVARI.OnTxState
        If e.wState = 0 Then
            ' Releases the PTT port after each transmission unless ComAlwaysOpen is set.
            ' Trasmissione reloads the port from the ini file when it finds "NONE".
            If ComAlwaysOpen = 0 Then
                MMVARI.strPTTPort = "NONE"
            End If
            ' Resets the sent-text boundary so the next transmission counts from the start of the
            ' transmit window.
            g_dwXmitSelPos = 0
            If Not myMacro Is Nothing Then
                If myMacro.ClearWinTx Then
                    TxWindow.Clear()
                End If


            End If

            CmdTx.Text = "TX"
            Rxwindow.SelectionColor = Color.Blue
            ' Adds a blue receive marker with a UTC timestamp, then sets the colour back to black
            ' so received text after it is not blue.
            Rxwindow.AppendText(vbCrLf & "< RX : " & Now.ToUniversalTime() & " >" & vbCrLf)
            Rxwindow.SelectionColor = Color.Black
            Rxwindow.ScrollToCaret()
        ElseIf e.wState = 1 Then
            CmdTx.Text = "RX"
        ElseIf e.wState = 2 Then
            CmdTx.Text = "ReqRX"
        ElseIf e.wState = 3 Then
            CmdTx.Text = "Wait"
        Else
            CmdTx.Text = "Tone"
        End If
    End Sub

    Private Sub mnuDelAllNotches_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelAllNotches.Click
        ' Passes -1 instead of a notch index, for the delete-all menu item. The right-click
        ' handler passes zero-based indexes for single notches.
        MMVARI.DeleteNotch(-1)
    End Sub


    Private Sub mnuSetNotch_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetNotch.Click
        ' g_wPopupFreq is the frequency saved by the right-click that opened this menu.
        MMVARI.AddNotchFreq(g_wPopupFreq)
    End Sub


    Private Sub mnuTxCarrier_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTxCarrier.Click
        MMVARI.wTxCarrier = g_wPopupFreq
    End Sub

    Private Sub TxWindow_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxWindow.DoubleClick
        TxWindow.Clear()
    End Sub


    ''' <summary>
    ''' g_dwXmitSelPos marks how many characters of the transmit window have already been sent.
    ''' While transmitting, a caret inside that sent part is moved to the end, so typing only
    ''' changes unsent text.
    ''' </summary>
    Private Sub TxWindow_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxWindow.KeyDown
        If MMVARI.bTX Then
            If (TxWindow.SelectionStart < g_dwXmitSelPos) Then
                TxWindow.SelectionStart = TxWindow.Text.Length
            End If
        End If

        If (e.KeyValue = Keys.Back) Then
            ' Backspace at or before the boundary cannot remove a local character that is still
            ' unsent, so a backspace is sent to the modem and the boundary moves back one. For
            ' example, with the boundary at 5 and the caret at 5, vbBack is sent and the boundary
            ' becomes 4. It is clamped at 0.
            If (TxWindow.SelectionStart <= g_dwXmitSelPos) Then
                'nothing more to delete
                MMVARI.SendText(vbBack)
                g_dwXmitSelPos = TxWindow.SelectionStart - 1
                If (g_dwXmitSelPos < 0) Then
                    g_dwXmitSelPos = 0
                End If
            Else
            End If
        End If
    End Sub

    Private Sub XMMVView_OnRMouseDown(ByVal sender As Object, ByVal e As _DXMMVViewEvents_OnRMouseDownEvent) Handles XMMVView.OnRMouseDown
        ' A nonzero wMouseNotch means the click was on a notch. It is one-based, so 1 is
        ' subtracted to get the index passed to DeleteNotch. The context menu is removed so no
        ' popup appears after the deletion.
        If (XMMVView.wMouseNotch <> 0) Then
            MMVARI.DeleteNotch(CShort(XMMVView.wMouseNotch - 1))
            XMMVView.ContextMenuStrip = Nothing
        Else
            ' Saves the clicked frequency for the notch and transmit-carrier menu items, then
            ' attaches the popup and shows it at the pointer.
            g_wPopupFreq = e.wFreq
            XMMVView.wCursorFreq = 0
            XMMVView.ContextMenuStrip = Me.mnuPopup
            mnuPopup.Show(Control.MousePosition)
        End If
    End Sub

    ''' <summary>
    ''' nIndex 0 goes to the main receive window. Other indexes go to the slice whose title ends in
    ''' that number, and only while not transmitting.
    ''' </summary>
    Private Sub MMVARI_OnRxChar(ByVal sender As System.Object, ByVal e As AxMMVARILib._DMMVARIEvents_OnRxCharEvent) Handles MMVARI.OnRxChar
        Try
            rxbuffer = rxbuffer & e.strChar

            If e.nIndex = 0 Then
                ' Text is appended only when nothing is selected, so new text does not disturb a
                ' user's selection. Otherwise the character is dropped, because the buffer is
                ' cleared below anyway.
                If (Rxwindow.SelectionLength = 0) Then
                    Rxwindow.AppendText(rxbuffer)
                    Select Case e.strChar
                        Case ControlChars.Lf, ControlChars.Cr, vbCrLf
                            ' Line breaks are written to the file as vbCrLf, whatever the received
                            ' break character was.
                            If CheckSaverx.Checked Then RecordRx(vbCrLf) ' Record Rx abilitato
                            Rxwindow.ScrollToCaret()
                        Case Else
                            If CheckSaverx.Checked Then RecordRx(rxbuffer) ' Record Rx abilitato
                    End Select
                End If
                ' ----------- SubChannel Area ---------------
            ElseIf Not MMVARI.bTX Then
                For Each Finestra As FormSubChannel In ListaCanali
                    If Finestra.Text = "SubChannel " & e.nIndex Then
                        If Finestra.Rxwindow.SelectionLength = 0 Then
                            Finestra.Rxwindow.AppendText(rxbuffer)
                            Select Case e.strChar
                                Case ControlChars.Cr, ControlChars.Lf, vbCrLf ' Ritorno a capo.
                                    Finestra.Rxwindow.ScrollToCaret()
                            End Select
                            Exit For
                        End If
                    End If
                Next
            End If

            ' This line is skipped when an exception is caught, so text left in rxbuffer is sent
            ' again with the next character.
            rxbuffer = String.Empty


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends to one file per local date in BBTermFiles under the startup folder, creating the
    ''' folder if needed. Any I/O error is ignored and the text is not recorded.
    ''' </summary>
    Private Sub RecordRx(ByVal testo As String)
        Try
            Dim myfilename As String
            Dim FolderPath = Application.StartupPath() & "\BBTermFiles\"
            If Not System.IO.Directory.Exists(FolderPath) Then
                ' Se non esiste la folder la creiamo
                Directory.CreateDirectory(FolderPath)

            End If
            myfilename = "Rxbuffer_" & Now.ToString("yyyyMMdd") & ".txt"
            System.IO.File.AppendAllText(FolderPath & myfilename, testo)
        Catch ex As Exception

        End Try
    End Sub

    'Trasmissione 
    Private Sub Trasmissione()
        ' Does nothing if a transmission is already running. A port of "NONE", left after the last
        ' transmission, is replaced from the ini file. An empty setting keeps "NONE".
        If Not MMVARI.bTX Then
            If (MMVARI.strPTTPort = "NONE") Then
                Dim TipoComm As String
                TipoComm = LeggeFileIniBBTerm("MainConfiguration", "Comport")
                If Not TipoComm = "" Then
                    MMVARI.strPTTPort = TipoComm
                End If
            End If
            ' The boundary and modem buffer count are reset before bTX is set, so the new
            ' transmission starts from the beginning of the transmit window.
            g_dwXmitSelPos = 0

            MMVARI.wBufferCount = 0

            MMVARI.bTX = True
        Else

        End If
    End Sub

    Private Sub Hz400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hz400.Click
        ' Each bandwidth choice is saved before it is applied, because a mode change reads this
        ' value back from the ini file. The two FSK modes still force 1000.
        ScriviFileIniBBTerm("MainConfiguration", "BandWidth", "400")
        SettingBandWidth(400)
    End Sub


    Private Sub Hz800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hz800.Click
        ScriviFileIniBBTerm("MainConfiguration", "BandWidth", "800")
        SettingBandWidth(800)
    End Sub

    Private Sub Hz1000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hz1000.Click
        ScriviFileIniBBTerm("MainConfiguration", "BandWidth", "1000")
        SettingBandWidth(1000)
    End Sub


    Private Sub Hz2000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hz2000.Click
        ScriviFileIniBBTerm("MainConfiguration", "BandWidth", "2000")
        SettingBandWidth(2000)
    End Sub

    Private Sub Hz3000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hz3000.Click
        ScriviFileIniBBTerm("MainConfiguration", "BandWidth", "3000")
        SettingBandWidth(3000)
    End Sub


    ''' <summary>
    ''' The disabled button marks the active view: type 0 here and type 1 in BtnWT_Click. Both set
    ''' wCollectType to 0.
    ''' </summary>
    Private Sub BtnFFT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFFT.Click
        Try
            If BtnFFT.Enabled Then
                XMMVView.wType = 0
                MMVARI.wCollectType = 0
                BtnFFT.Enabled = False
                BtnWT.Enabled = True
            Else

            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub BtnWT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnWT.Click
        Try
            If BtnWT.Enabled Then
                XMMVView.wType = 1
                MMVARI.wCollectType = 0
                BtnFFT.Enabled = True
                BtnWT.Enabled = False
            Else

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Toggles AFC on channel 0 only. Slices get the new value at the next mode change.
    ''' </summary>
    Private Sub BtnATC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnATC.Click
        Try
            TipoAFC = Not TipoAFC
            MMVARI.bAFC(0) = IIf(TipoAFC, 1, 0)
            BtnATC.Text = IIf(TipoAFC, "AFC On", "AFC Off") ' Attiva mancanza carrier
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ToolNetClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolNet.Click
        MMVARI.bNET = ToolNet.Checked
    End Sub

    ''' <summary>
    ''' Changes only channel 0's filter. The two menu items are kept mutually exclusive.
    ''' </summary>
    Private Sub IIRToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FiltroIIR.Click
        MMVARI.bRTTYFFT(0) = 0
        FiltroIIR.Checked = True
        FiltroFFT.Checked = False
    End Sub

    Private Sub FFTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FiltroFFT.Click
        MMVARI.bRTTYFFT(0) = 1
        FiltroIIR.Checked = False
        FiltroFFT.Checked = True

    End Sub

End Class
