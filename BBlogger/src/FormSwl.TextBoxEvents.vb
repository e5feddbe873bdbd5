' Runs the event logic of the SWL logging form for IOTA entry, country override, the UTC clock,
' callsign lookups, band/frequency defaults and the WSJT helper toggle. A well-formed IOTA
' reference (six characters with a dash at index 2) makes LoadIOTAislands fill the island list
' through aw and call Get_QTH_IOTA, which writes the IOTA fields into editQso and may copy a
' portable QTH back into TextQth. The shared nDxcc and editQso objects carry the current QSO state
' between handlers. TimerUtc ticks keep the pickers on UTC, poll the clipboard and poll the WSJT
' helper. Most handlers swallow exceptions, so a failed lookup leaves the form as it was.
Imports BBlogger.ClassBBlogger
Imports BBlogger.ClassDXCC
Imports BBMaps
Imports System.IO
Imports System.Data.Common
Imports System.Net.Sockets

Partial Public Class FormSwl
    Inherits System.Windows.Forms.Form

#Region "Dichiarazioni Variabili Globali"

#End Region

    ''' <summary>
    ''' Clearing TxtIota fires TxtIota_TextChanged, which returns at once on empty text, so no
    ''' island lookup runs here.
    ''' </summary>
    Private Sub BtnclearIota_Click(sender As Object, e As EventArgs) Handles BtnclearIota.Click
        LblIslandIota.Text = String.Empty
        TxtIota.Text = String.Empty

    End Sub

    ''' <summary>
    ''' Copies column 0 (reference) and column 1 (group) of the first selected row. Setting TxtIota
    ''' already runs LoadIOTAislands through TextChanged, but LblIslandIota still holds the old
    ''' group at that point. The second call here refreshes editQso.IOTA_GROUP with the new label.
    ''' With no row selected, SelectedRows(0) throws and the exception is swallowed.
    ''' </summary>
    Private Sub DataGridIota_DoubleClick(sender As Object, e As EventArgs) Handles DataGridIota.DoubleClick
        Try
            TxtIota.Text = DataGridIota.SelectedRows(0).Cells(0).Value
            LblIslandIota.Text = DataGridIota.SelectedRows(0).Cells(1).Value
            LoadIOTAislands()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' On leaving the box, a non-empty code must be exactly six characters with the dash at index
    ''' 2: "AB-123" passes, while "AB123" or "A-1234" fails. A failed code shows the localized error
    ''' and is cleared, which fires TextChanged with empty text and does nothing more.
    ''' </summary>
    Private Sub TxtIota_LostFocus(sender As Object, e As EventArgs) Handles TxtIota.LostFocus
        If TxtIota.Text <> "" Then
            If TxtIota.Text.Length <> 6 Or TxtIota.Text.IndexOf("-") <> 2 Then
                MsgBox("IOTA " & TxtIota.Text & vbCr & BBL.GetResource("StrIncorrectcode"), MsgBoxStyle.Critical)
                TxtIota.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on every keystroke: the island list is rebuilt, but it is only filled once the code is
    ''' well-formed. When the grid is bound and the code is complete, the first row whose column 0
    ''' starts with the text becomes the current cell, which scrolls the grid to it.
    ''' </summary>
    Private Sub TxtIota_TextChanged(sender As Object, e As EventArgs) Handles TxtIota.TextChanged
        Try
            If TxtIota.Text = String.Empty Then Exit Sub
            LoadIOTAislands()
            If DataGridIota.DataSource Is Nothing Then
            ElseIf (TxtIota.Text.Length = 6) And (TxtIota.Text.IndexOf("-") = 2) Then
                For x As Int16 = 0 To DataGridIota.Rows.Count - 1
                    If DataGridIota.Rows(x).Cells(0).Value.ToString.StartsWith(TxtIota.Text) Then
                        DataGridIota.CurrentCell = DataGridIota.Item(0, x)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Always resets the combo to a single blank entry first, so the user can pick "no island". A
    ''' malformed code leaves only that blank entry and skips the QTH refresh. A valid code adds
    ''' each name returned by aw in upper case, then recomputes the QTH.
    ''' </summary>
    Private Sub LoadIOTAislands()
        Dim nomeIsole As ArrayList
        Try
            CmbIslands.Items.Clear()
            CmbIslands.Items.Add("")
            If (TxtIota.Text.Length = 6) And (TxtIota.Text.IndexOf("-") = 2) Then
                nomeIsole = New ArrayList
                aw.GetArrayIotaIslandsName(TxtIota.Text, nomeIsole)
                For Each Str As String In nomeIsole
                    CmbIslands.Items.Add(Str.ToUpper)
                Next
                Get_QTH_IOTA()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Stores the current reference and group in editQso. A non-blank island name is resolved to
    ''' its ID through aw; a blank selection clears ISLAND_ID. Get_QTH_IOTA then recomputes the QTH
    ''' for the new choice.
    ''' </summary>
    Private Sub CmbIslands_SelectedIndexChanged(sender As Object, ByVal e As EventArgs) Handles CmbIslands.SelectedIndexChanged
        Try
            editQso.IOTA_REF = TxtIota.Text
            editQso.IOTA_GROUP = LblIslandIota.Text
            If CmbIslands.Text <> "" Then
                editQso.ISLAND_ID = aw.GetIotaIdFromIslandName(CmbIslands.Text)
            Else
                editQso.ISLAND_ID = String.Empty
            End If
            Get_QTH_IOTA()
        Catch e1 As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears editQso.QTH first so a QTH from an earlier lookup cannot survive when the portable
    ''' lookup finds nothing. The group label is filled from aw only when empty, so a group already
    ''' taken from the grid row is kept.
    ''' </summary>
    Private Sub Get_QTH_IOTA()
        Try
            editQso.QTH = ""
            editQso.DXCC = nDxcc.COUNTRY
            editQso.IOTA_REF = TxtIota.Text
            If LblIslandIota.Text = "" Then LblIslandIota.Text = aw.GetIotaIslandGroup(TxtIota.Text)
            editQso.IOTA_GROUP = LblIslandIota.Text
            ClassCallbook.GetaddressForPortable(editQso, True)
            ' TextQth is overwritten when the call is portable (contains "/") and a QTH was found,
            ' or when TextQth is empty. A portable call with a found QTH therefore replaces text
            ' the user typed. A plain call keeps any existing text.
            If (TextCall.Text.Contains("/") And editQso.QTH <> "") Or TextQth.Text = "" Then TextQth.Text = editQso.QTH
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the country picker without blocking, prefilled with the current country and QSO date.
    ''' ButtonDxccClick runs later, when that form raises its OK event.
    ''' </summary>
    Private Sub BtnForceDxcc_Click(sender As Object, e As EventArgs) Handles BtnForceDxcc.Click
        If TextCall.Text <> "" Then
            Dim f As New FormDXcc With {.country = nDxcc.COUNTRY, .dataqso = DatePicker.Value}
            AddHandler f.BtnDxccOkClick, AddressOf ButtonDxccClick
            f.Show()
        End If
    End Sub

    ''' <summary>
    ''' Copies the chosen country into nDxcc, then derives WPX and PREFIX from the callsign rather
    ''' than from the chosen record. Labels, zones, locator and flag are then refreshed from nDxcc.
    ''' </summary>
    Private Sub ButtonDxccClick(ByVal ParDxcc As DXCC)
        With nDxcc
            .CONT = ParDxcc.CONT
            .COUNTRY = ParDxcc.COUNTRY
            .CQ_ZONE = ParDxcc.CQ_ZONE
            .ITU_ZONE = ParDxcc.ITU_ZONE
            .ID_PREF = ParDxcc.ID_PREF
            .CODEDXCC = ParDxcc.CODEDXCC
            ' Any DELETED text containing "Deleted" becomes "*", and that marker triggers the
            ' warning message shown after the With block.
            If ParDxcc.DELETED.Contains("Deleted") Then
                .DELETED = "*"
            Else
                .DELETED = ""
            End If
            ' A null locator becomes an empty string, so TextLOC below never receives Nothing.
            .LOCATOR = If(ParDxcc.LOCATOR, "")
            .VALID_FROM = ParDxcc.VALID_FROM
            .VALID_UNTIL = ParDxcc.VALID_UNTIL
            Dim root As InfoCallOm = BBL.GetOwnCallForDxccWpx(TextCall.Text)

            .WPX = root.HisWPX
            ' Fallback when the callsign yields no WPX: the country prefix plus "0", e.g. prefix
            ' "AB" gives "AB0".
            If .WPX = "" Then .WPX = ParDxcc.PREFIX & "0"
            .PREFIX = root.HisCall
        End With
        If nDxcc.DELETED = "*" Then MsgBox(BBL.GetResource("String8") & " > " & nDxcc.COUNTRY, MsgBoxStyle.Exclamation)
        LblCountry.Text = nDxcc.COUNTRY
        LblCO.Text = nDxcc.CONT
        TxtCQ.Text = nDxcc.CQ_ZONE
        TxtItu.Text = nDxcc.ITU_ZONE
        TextLOC.Text = nDxcc.LOCATOR
        LblPfx.Text = nDxcc.WPX

        ' This handler does not set nDxcc.IOTA, so the value here comes from an earlier lookup. An
        ' empty value leaves TxtIota untouched.
        If nDxcc.IOTA <> "" Then TxtIota.Text = nDxcc.IOTA
        PictFlag.Image = Nothing
        ' The flag resource name is "_" followed by the DXCC code. The image is nulled first so a
        ' failed load leaves no stale flag.
        PictFlag.Image = BBL.LoadFlagCountry("_" & nDxcc.CODEDXCC)
        PictFlag.Refresh()
    End Sub
#Region "Timer e funzioni Timers..."
    ''' <summary>
    ''' When neither timeOnWsjt nor timeManuale is set, the clock follows UTC. When unlocked,
    ''' DatePicker and TimePicker track the current time, and TimePicker's ValueChanged keeps
    ''' TimePicker2 one minute ahead. When timeOnBloccato is set, only TimePicker2 advances and the
    ''' other two stay frozen.
    ''' </summary>
    Private Sub TimerUtc_Tick(sender As Object, e As EventArgs) Handles TimerUtc.Tick
        Try
            If Not timeOnWsjt And Not timeManuale Then
                If Not timeOnBloccato Then
                    DatePicker.Value = Now.ToUniversalTime
                    TimePicker.Value = Now.ToUniversalTime
                    BtnDate.BackColor = Color.Lime
                Else
                    TimePicker2.Value = Now.ToUniversalTime
                End If
                BtnDate.Text = "A"
            End If
            ' The WSJT poll runs only when the current local second is odd, so it skips about half
            ' the ticks.
            If timerWsjtx = True And DateTime.Now.Second Mod 2 <> 0 Then timerWsjtxSub()
            If chkClipboard.Checked Then CheckClipBoard()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clipboard text of 3 to 19 characters that differs from the current call is treated as a
    ''' callsign. The clipboard is cleared first so the same text is not picked up again on the next
    ''' tick. Modified = True makes the change count as a user edit before FindDataCall runs.
    ''' </summary>
    Private Sub CheckClipBoard()
        Dim textClip As String = My.Computer.Clipboard.GetText
        If Not String.IsNullOrWhiteSpace(textClip) Then
            If textClip.Length > 2 And textClip.Length < 20 Then
                If textClip <> TextCall.Text Then
                    My.Computer.Clipboard.Clear()
                    TextCall.Text = textClip
                    TextCall.Modified = True
                    FindDataCall(False)
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Stopping the timer marks manual mode with a red "M". Restarting it leaves the "A" label and
    ''' lime colour to the next tick, which sets them only when neither WSJT nor manual time is
    ''' active.
    ''' </summary>
    Private Sub BtnDate_Click(sender As Object, e As EventArgs) Handles BtnDate.Click
        If TimerUtc.Enabled Then
            BtnDate.BackColor = Color.Red
            BtnDate.Text = "M"
            TimerUtc.Stop()
        Else
            TimerUtc.Start()
        End If
    End Sub

    ''' <summary>
    ''' Keeps TimePicker2 one minute after TimePicker, e.g. 10:15 gives 10:16. This also fires when
    ''' the timer moves TimePicker.
    ''' </summary>
    Private Sub TimePicker_ValueChanged(sender As Object, e As EventArgs) Handles TimePicker.ValueChanged
        TimePicker2.Value = TimePicker.Value.AddMinutes(1)
    End Sub

    ''' <summary>
    ''' Opens the status form without blocking; LblCountry_TextChanged later keeps an open instance
    ''' in step with the current country.
    ''' </summary>
    Private Sub BtnStatusDxcc_Click(sender As Object, e As EventArgs) Handles BtnStatusDxcc.Click
        If TextCall.Text <> "" Then
            Dim FStatus As New FormStatusDxcc With {.VarDxcc = nDxcc.CODEDXCC,
             .Text = nDxcc.COUNTRY}
            FStatus.Show()
        End If
    End Sub

#Region "TextBox Events..."

    ''' <summary>
    ''' A user edit resets the background, removing the duplicate colour set by CheckDoubleQso. An
    ''' emptied call resets the whole form for a new QSO.
    ''' </summary>
    Private Sub TextCall_ModifiedChanged(sender As Object, e As EventArgs) Handles TextCall.ModifiedChanged
        If TextCall.Modified Then
            TextCall.BackColor = Color.White
        End If
        If TextCall.Text = "" Then RefreshForNewQso()
    End Sub

#End Region

    ''' <summary>
    ''' Searches the local manager data. Both exit paths restore the cursor, and only a non-empty
    ''' result replaces TextManager, so a manager typed by hand is kept when nothing is found.
    ''' </summary>
    Private Sub BtnManager_Click(sender As Object, e As EventArgs) Handles BtnManager.Click
        Try
            Cursor = Cursors.WaitCursor
            If TextCall.Text = String.Empty Then
                Cursor = Cursors.Default
                Exit Sub
            End If
            Dim nomi As String = BBL.SearchLocalManager(TextCall.Text)
            If nomi <> "" Then TextManager.Text = nomi
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same flow as the local search, but the lookup goes through ClassWeb.
    ''' </summary>
    Private Sub BtnManagerNet_Click(sender As Object, e As EventArgs) Handles BtnManagerNet.Click
        Try
            Cursor = Cursors.WaitCursor
            If TextCall.Text = String.Empty Then
                Cursor = Cursors.Default
                Exit Sub
            End If
            Dim nomi As String = ClassWeb.SearchManagerOnLine(TextCall.Text)
            If nomi <> "" Then TextManager.Text = nomi
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Needs at least a four-character locator. The base address is read from the INI file; the
    ''' default is written back on first use so it can be edited there. The locator is appended and
    ''' opened through the shell.
    ''' </summary>
    Private Sub BtnLocator_Click(sender As Object, e As EventArgs) Handles BtnLocator.Click
        Try
            If TextLOC.Text.Length < 4 Then Exit Sub
            Cursor = Cursors.WaitCursor
            Dim sito As String = LeggeFileIniBBLogger("MainConfiguration", "LinkToLookUpGrid")
            If sito = "" Then
                sito = "https://www.levinecentral.com/ham/grid_square.php?Grid="
                ScriviFileIniBBlogger("MainConfiguration", "LinkToLookUpGrid", sito)
            End If
            Process.Start(sito & TextLOC.Text)
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' timeOnWsjt is cleared only when LogInDB reports success, so the clock goes back to following
    ''' UTC on the next tick.
    ''' </summary>
    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        Cursor = Cursors.WaitCursor
        If LogInDB(True) Then timeOnWsjt = False
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Texts shorter than two characters are ignored, including the empty text set when the form is
    ''' cleared. An open FormStatusDxcc is found by name and receives the code and country from
    ''' nDxcc, not from the label.
    ''' </summary>
    Private Sub LblCountry_TextChanged(sender As Object, e As EventArgs) Handles LblCountry.TextChanged
        Try
            If LblCountry.Text.Length < 2 Then Exit Sub
            If Not IsNothing(Application.OpenForms("FormStatusDxcc")) Then
                If Application.OpenForms("FormStatusDxcc").IsHandleCreated Then
                    Dim frm As FormStatusDxcc = Application.OpenForms("FormStatusDxcc")
                    frm.VarDxcc = nDxcc.CODEDXCC
                    frm.Text = nDxcc.COUNTRY
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Swaps TextCall with TextCall2 and the sent report with the received one, after clearing
    ''' every field tied to the old station. It then sets isReversed and reruns FindDataCall, so
    ''' country, QTH and bearings are rebuilt for the swapped call.
    ''' </summary>
    Private Sub ReversaHrd()
        TextCall.BackColor = Color.White
        TextQth.Text = String.Empty
        TextManager.Text = String.Empty
        TextComment.Text = String.Empty
        TextNameOM.Text = String.Empty
        CmbQslR.Text = "N"
        CmbQslS.Text = BBL.QslsDefault
        LblCO.Text = String.Empty
        LblCountry.Text = String.Empty
        TxtCQ.Text = String.Empty
        TxtItu.Text = String.Empty
        LblPfx.Text = String.Empty
        'Distanze e rotore
        Dim tempString As String = TextCall.Text
        Dim TempString2 As String = TextCall2.Text
        TextCall.Text = TempString2
        TextCall2.Text = tempString
        PictFlag.Image = Nothing
        LblInfoSub.Text = String.Empty
        LblbearingShort.Text = String.Empty
        LblTimeDx.Text = String.Empty
        LblIslandIota.Text = String.Empty
        TxtIota.Text = String.Empty
        LblbearingShort.Visible = False
        LblTimeDx.Visible = False
        TextCall.Modified = True
        'Signal
        tempString = CmbRsts.Text
        Dim tempRstr As String = CmbRstr.Text
        CmbRsts.Text = tempRstr
        CmbRstr.Text = tempString
        isReversed = True
        FindDataCall(False)
    End Sub
    Private Sub BtnReverse_Click(sender As Object, e As EventArgs) Handles BtnReverse.Click
        ReversaHrd()
    End Sub

    ''' <summary>
    ''' Skipped when IDqso &gt; 0, so editing a saved record never recolours the call. Colour and
    ''' QSL default are reset before the query so an earlier result does not linger. The result
    ''' picks the colour: ExecSqlDuplicate gives red (and sets QSL sent to "I" when noQslSomeCBM is
    ''' set), OtherBand gives yellow, OtherBandMode gives lime, and SomeBandOtherMode gives cyan.
    ''' </summary>
    Private Sub CheckDoubleQso()
        If IDqso > 0 Then Exit Sub
        Dim QsoSearch As New QSOLOG With {.MYCALL = VistaLogOM.MYCALL, .LOGNAME = VistaLogOM.LOGNAME, .CALLSIGN = TextCall.Text,
            .MODO = CmbModo.Text, .BANDA = CmbBanda.Text, .CODEDXCC = nDxcc.CODEDXCC}
        TextCall.BackColor = Color.White
        CmbQslS.Text = BBL.QslsDefault
        Dim RitornoDbState As ClassBBlogger.SqlState = ClassBBlogger.SqlState.ExecSqlUnknow
        RitornoDbState = BBL.CheckCallJustConnected(QsoSearch)
        Select Case RitornoDbState
            Case ClassBBlogger.SqlState.ExecSqlDuplicate
                TextCall.BackColor = Color.Red
                If BBL.noQslSomeCBM = True Then CmbQslS.Text = "I"
            Case SqlState.ExecSqlDuplicateOnOtherBand
                TextCall.BackColor = Color.Yellow
            Case SqlState.ExecSqlDuplicateOnOtherBandMode
                TextCall.BackColor = Color.Lime
            Case SqlState.ExecSqlDuplicateOnSomeBandOtherMode
                TextCall.BackColor = Color.Cyan
        End Select
        QsoSearch = Nothing
    End Sub

    ''' <summary>
    ''' Every locator edit, including the clearing in ReversaHrd, reruns ElaboraLocator.
    ''' </summary>
    Private Sub TextLOC_TextChanged(sender As Object, e As EventArgs) Handles TextLOC.TextChanged
        ElaboraLocator()
    End Sub

    ''' <summary>
    ''' Requires the network. aw maps the reference to a page key, and an empty key stops silently.
    ''' The page address is the INI base (default saved on first use), then the key, then ".html".
    ''' </summary>
    Private Sub BtnIotaWeb_Click(sender As Object, e As EventArgs) Handles BtnIotaWeb.Click
        If TxtIota.Text <> "" Then
            Try
                Dim sito As String = ""
                If My.Computer.Network.IsAvailable Then
                    Dim IotaLink As String = aw.GetIotaPageRsgb(TxtIota.Text)
                    If IotaLink = "" Then Exit Sub
                    sito = LeggeFileIniBBLogger("MainConfiguration", "LinkToRSGBIOTA_2018")
                    If sito = "" Then
                        sito = "https://www.iota-world.org/islands-on-the-air/iota-groups-islands/group/"
                        ScriviFileIniBBlogger("MainConfiguration", "LinkToRSGBIOTA_2018", sito)
                    End If
                    'Richiama la pagina RSGB dell’isola IOTA assegnata
                    Process.Start(sito & IotaLink & ".html")
                Else
                    MsgBox(BBL.GetResource("MsgNoRete"), MsgBoxStyle.Critical)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub Textqrb_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Textqrb.KeyPress
        ' solo Numeri
        If Char.IsDigit(e.KeyChar) = False And e.KeyChar <> vbBack Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Computes short and long azimuth and distance from a locator of at least four characters,
    ''' passing an empty second argument. The label text is never empty after the assignment, so it
    ''' is always shown; shorter locators hide it.
    ''' </summary>
    Private Sub Label28_Click_1(sender As Object, e As EventArgs) Handles Label28.Click
        If TextLOC.Text.Length >= 4 Then
            Dim nAzimut As ClassGeo.DIST_AZIMUTH = BBL.LocatorToBearingShort(TextLOC.Text, "")
            LblbearingShort.Text = "AZIMUTH - Short : " & nAzimut.ShortAz & "° Long : " & nAzimut.LongAz & "°"
            Textqrb.Text = nAzimut.Dist
            nAzimut = Nothing
            If LblbearingShort.Text <> "" Then
                LblbearingShort.Visible = True
            Else
                LblbearingShort.Visible = False
            End If
        Else
            LblbearingShort.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the search form modally with the IOTA search already run, and disposes it after it
    ''' closes.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Try
            If TxtIota.Text = "" Then Exit Sub
            Dim FSpeed As New FormSpeedSearch With {.fromIota = True}
            FSpeed.CmbSearch.Text = TxtIota.Text
            FSpeed.Ricerca("IOTA")
            FSpeed.ShowDialog()
            FSpeed.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmbBanda_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBanda.SelectedIndexChanged
        ChangeBand()
    End Sub
    ''' <summary>
    ''' Does nothing while catRCV is set or no mode is chosen. The duplicate check is skipped when
    ''' spotRCV is set. Two candidates exist: the per-band INI value under
    ''' "QsoDefaultFreqBand"+band, and the frequency from BandToFrequency divided by 1000. When the
    ''' whole-number parts differ, e.g. "14.074" against "7.040", the band frequency replaces the
    ''' text, or the positive INI value for a new QSO. freqOk set by the caller keeps the user's
    ''' frequency.
    ''' </summary>
    Private Sub ChangeBand()
        Try
            If catRCV Or CmbModo.Text = "" Then Exit Sub
            If spotRCV = False Then CheckDoubleQso()
            Dim stringFromFileIni As String = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultFreqBand" & CmbBanda.Text)
            Dim FromBandToFreq As String = BBL.FrequencyToString((BBL.BandToFrequency(CmbBanda.Text, CmbModo.Text)) / 1000)
            If TextFreq.Text.Contains(".") Then
                Dim ParteIntera As String = TextFreq.Text.Substring(0, TextFreq.Text.IndexOf("."))
                Dim ParteInteraOther As String = FromBandToFreq.Substring(0, FromBandToFreq.IndexOf("."))
                If ParteIntera <> ParteInteraOther And freqOk = False Then
                    TextFreq.Text = FromBandToFreq
                    If Val(stringFromFileIni) > 0 And IDqso = 0 Then
                        TextFreq.Text = BBL.FrequencyToString(stringFromFileIni)
                    End If
                Else  'partenteIntera uguale a ultima Frequenza , freqOK è la conferma che è stata modificata
                    ' Same whole-number part: a new QSO still snaps to the INI default if that has
                    ' a decimal point, otherwise to the computed band frequency. A saved QSO
                    ' (IDqso <> 0) keeps its value.
                    If spotRCV = False And freqOk = False Then
                        If stringFromFileIni.Contains(".") And Val(stringFromFileIni) > 0 And IDqso = 0 Then
                            TextFreq.Text = BBL.FrequencyToString(stringFromFileIni)
                        Else
                            If IDqso = 0 Then TextFreq.Text = FromBandToFreq
                        End If
                    End If
                End If
            Else
                ' Text without a decimal point is replaced outright: the INI value if it has one,
                ' otherwise the computed band frequency.
                If stringFromFileIni.Contains(".") Then
                    TextFreq.Text = stringFromFileIni
                Else
                    TextFreq.Text = FromBandToFreq
                End If
            End If
        Catch ex As Exception
        End Try
        ' Reset outside the Try, so a confirmed frequency is protected for one band change only,
        ' even after an exception.
        freqOk = False
    End Sub

    ''' <summary>
    ''' The callsign is first converted by GetOwnCallforCallbook and then appended to the fixed
    ''' HamQTH profile address.
    ''' </summary>
    Private Sub BtnHamQth_Click(sender As Object, e As EventArgs) Handles BtnHamQth.Click
        If TextCall.Text <> "" Then
            Try
                Cursor = Cursors.WaitCursor
                Dim callSearch As String = BBL.GetOwnCallforCallbook(TextCall.Text)
                Process.Start("https://www.hamqth.com/" & callSearch)
            Catch ex As Exception
            End Try
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Same conversion as for HamQTH; the QRZ base comes from the INI file, with the default saved
    ''' on first use.
    ''' </summary>
    Private Sub BtnQrz_Click_1(sender As Object, e As EventArgs) Handles BtnQrz.Click
        If TextCall.Text <> "" Then
            Try
                Cursor = Cursors.WaitCursor
                Dim callSearch As String = BBL.GetOwnCallforCallbook(TextCall.Text)
                Dim qrzLink As String = ""
                qrzLink = LeggeFileIniBBLogger("MainConfiguration", "LinkToQRZ")
                If qrzLink = "" Then
                    qrzLink = "https://www.qrz.com/db/"
                    ScriviFileIniBBlogger("MainConfiguration", "LinkToQRZ", qrzLink)
                End If
                Process.Start(qrzLink & callSearch)
            Catch ex As Exception
            End Try
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub LblInfoSub_DoubleClick(sender As Object, e As EventArgs) Handles LblInfoSub.DoubleClick
        RefreshForNewQso()
    End Sub

    ''' <summary>
    ''' Converts hertz to megahertz with four decimals, replacing a comma decimal separator with a
    ''' dot. For example, 14074000 gives "14.0740". Zero or negative input gives an empty string.
    ''' </summary>
    Private Function ConvertiFrequenza(parFreq As Long) As String
        Try
            Dim valorePrnt As String = ""
            Dim freq As Double = parFreq / 1000000
            If freq > 0 Then
                valorePrnt = Format(freq, "#0.0000").Replace(",", ".")
            End If
            Return valorePrnt
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The INI flag is written after AvviaWsjtx, which may uncheck the box on failure, so the saved
    ''' value records whether the start succeeded.
    ''' </summary>
    Private Sub chkWsjtx_Click(sender As Object, e As EventArgs) Handles chkWsjtx.Click
        Cursor = Cursors.WaitCursor
        If chkWsjtx.Checked Then
            AvviaWsjtx()
            ScriviFileIniBBlogger("WSJT_I", "WSJT-X", If(chkWsjtx.Checked, "1", "0"))
        Else
            FermaWsjtx()
            ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "0")
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Deletes the leftover data file and close marker in the temp WSJT_I folder so a new session
    ''' cannot read stale data or an old close request. With no "Modo" setting, the setup dialog
    ''' opens and start is abandoned. Only a successful AvviaWsjt_iExe turns the group green and
    ''' sets timerWsjtx, which lets timer ticks poll the helper.
    ''' </summary>
    Private Sub AvviaWsjtx()
        Try
            If Not Directory.Exists(Path.GetTempPath & "WSJT_I") Then Directory.CreateDirectory(Path.GetTempPath & "WSJT_I")
            If File.Exists(Path.GetTempPath & "WSJT_I\wsjt_i.tmp") Then File.Delete(Path.GetTempPath & "WSJT_I\wsjt_i.tmp")
            If File.Exists(Path.GetTempPath & "WSJT_I\wsjt_i_chiudi.tmp") Then File.Delete(Path.GetTempPath & "WSJT_I\wsjt_i_chiudi.tmp")
            If String.IsNullOrWhiteSpace(LeggeFileIniBBLogger("WSJT_I", "Modo")) Then
                Dim set_wsjt_i As New FormSetWsjt_i
                set_wsjt_i.ShowDialog()
                chkWsjtx.Checked = False
                Exit Sub
            End If
            wsjtxClass.letta = 0
            If Not AvviaWsjt_iExe() Then
                chkWsjtx.Checked = False
                ScriviFileIniBBlogger("WSJT_I", "WSJT-X", "0")
                Exit Sub
            End If
            gpWsjtx.BackColor = Color.PaleGreen
            chkWsjtx.Checked = True
            timerWsjtx = True
        Catch ex As Exception
            gpWsjtx.BackColor = Color.Transparent
            chkWsjtx.Checked = False
        End Try
    End Sub

    ''' <summary>
    ''' Polling stops first, then the close marker file is written. This is the same file that
    ''' AvviaWsjtx deletes before the next start.
    ''' </summary>
    Private Sub FermaWsjtx()
        Try
            timerWsjtx = False
            wsjtxClass.letta = 0
            System.IO.File.WriteAllText(Path.GetTempPath & "WSJT_I\wsjt_i_chiudi.tmp", "Chiudi")
            gpWsjtx.BackColor = Color.Transparent
            chkWsjtx.Checked = False
        Catch ex As Exception
        End Try
    End Sub

End Class
