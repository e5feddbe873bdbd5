' Fills the QSO form's band, mode, propagation and satellite lists from the favourites and INI
' settings, keeps the frequency box in step with the chosen band and mode, works out bearing and
' distance from locators, manages the QSL date pickers, and copies a stored QSO into the controls.
' LoadFavorite builds the lists, then calls LoadSat and ChangeBand to set an initial frequency.
' Each later band change runs ChangeBand again. The form-level flags catRCV, spotRCV, freqOk and
' IDqso decide whether ChangeBand may overwrite the frequency. TextFreq_Leave sets freqOk so that
' the band switch it causes keeps the typed value. LoadQso reads the record named by IDqso, fills
' the controls, then hands the record to the award helpers.
Imports System.Data.OleDb
Imports MailKit.Net.Smtp
Imports MimeKit
Imports MailSystem = MailKit
Imports System.Globalization
Imports System.Data.Common
Imports BBLSoundblaster

Partial Public Class FormQSO
    Inherits Form

#Region "LOAD DEFAULT OF BBLOGGER"

    ''' <summary>
    ''' Favourites are a ';'-separated list of Boolean flags, one per enum value in order. An empty
    ''' string, or a list with no flag set, falls back to every enum name.
    ''' </summary>
    Private Sub LoadFavorite()
        Dim Index As Integer = 0
        Dim nBand As ClassBBlogger.OMBand = ClassBBlogger.OMBand._2190m
        CmbBanda.Items.Clear()
        Dim nMode As ClassBBlogger.OMMode = ClassBBlogger.OMMode.AM
        CmbModo.Items.Clear()

        If VistaLogOM.FAVORITEBANDS.Length >= 1 Then
            Dim BandArray() As String = VistaLogOM.FAVORITEBANDS.Split(";"c)

            ' The last split element is never examined. For example "False;True;" splits into
            ' "False", "True" and "", so only indexes 0 and 1 are tested and index 1 adds the
            ' OMBand member with value 1.
            For Index = 0 To BandArray.Length - 2
                ' The string element is compared with a Boolean through VB conversion, so each
                ' element must read as True or False.
                If BandArray(Index) = True Then
                    nBand = CType(Index, ClassBBlogger.OMBand)
                    ' Underscores are stripped for display, so _2190m is shown as 2190m. Every
                    ' band list entry and saved band text uses this form.
                    CmbBanda.Items.Add(nBand.ToString.Replace("_", ""))
                End If
            Next
            If CmbBanda.Items.Count() = 0 Then
                For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                    CmbBanda.Items.Add(s.Replace("_", ""))
                Next
            End If
        Else
            For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                CmbBanda.Items.Add(s.Replace("_", ""))
            Next
        End If

        If VistaLogOM.FAVORITEMODES.Length >= 1 Then
            Dim ModeArray() As String = VistaLogOM.FAVORITEMODES.Split(";"c)

            For Index = 0 To ModeArray.Length - 2
                ' Same flag scheme as the bands, indexed by OMMode value. Mode names are added
                ' unchanged.
                If ModeArray(Index) = True Then
                    nMode = CType(Index, ClassBBlogger.OMMode)
                    CmbModo.Items.Add(nMode.ToString())
                End If
            Next
            If CmbModo.Items.Count() = 0 Then
                For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                    CmbModo.Items.Add(s)
                Next
            End If
        Else
            For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                CmbModo.Items.Add(s)
            Next
        End If

        ' Custom modes are always appended, whether the list came from favourites or from the full
        ' enum.
        For Each varString As String In VistaLogOM.CustomModes
            CmbModo.Items.Add(varString)
        Next

        ' The blank first entry lets the propagation mode be left unset. The satellite mode list
        ' follows the same pattern.
        CmbProp.Items.Add("")
        For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.ViaMode))
            CmbProp.Items.Add(s.Replace("_", ""))
        Next

        CmbSatmode.Items.Add("")
        For Each s As String In [Enum].GetNames(GetType(ClassBBlogger.satmode))
            CmbSatmode.Items.Add(s)
        Next

        Try
            Dim tmp As String = ""
            ' The saved default band is applied as text. If the assignment leaves Text blank, as
            ' in a list-only combo with no matching item, the value is added as an item and
            ' assigned again so it still shows.
            tmp = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultBand")
            If tmp = "" Then
                ' Index 0 always exists here because of the enum fallbacks above.
                CmbBanda.SelectedIndex = 0
            Else
                CmbBanda.Text = tmp
                If CmbBanda.Text = "" Then
                    CmbBanda.Items.Add(tmp)
                    CmbBanda.Text = tmp
                End If
            End If

            ' Same handling as the default band, applied to the default mode.
            tmp = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultMode")
            If tmp = "" Then
                CmbModo.SelectedIndex = 0
            Else
                CmbModo.Text = tmp
                If CmbModo.Text = "" Then
                    CmbModo.Items.Add(tmp)
                    CmbModo.Text = tmp
                End If
            End If
        Catch ex As Exception
        End Try

        'LOAD SAT
        LoadSat()

        ' Runs last so the initial frequency matches the band and mode just selected.
        ChangeBand()

    End Sub
    ''' <summary>
    ''' One satellite name per line of Satlist.txt in the startup folder, after a blank entry. A
    ''' missing file leaves the list untouched, and read errors are swallowed.
    ''' </summary>
    Private Sub LoadSat()
        Try
            Dim _pathSat As String = Application.StartupPath & "\Satlist.txt"
            If System.IO.File.Exists(_pathSat) Then
                CmbSat.Items.Add("")
                Dim File_Input As System.IO.StreamReader = System.IO.File.OpenText(_pathSat)
                While File_Input.Peek >= 0
                    Dim sta As String = File_Input.ReadLine()
                    CmbSat.Items.Add(sta)
                End While
                File_Input.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Picks the INI key from the mode text: SSB uses the phone value, RTTY and CW have their own
    ''' keys, and every other mode uses the digital value. An empty setting keeps the current power.
    ''' </summary>
    Private Sub LoadPowerDefault()

        Select Case CmbModo.Text
            Case "SSB"
                Dim tmp As String = LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrPhone")
                If tmp <> "" Then
                    POWER.Value = CDbl(tmp)
                End If
            Case "RTTY"
                Dim tmp As String = LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrRTTY")
                If tmp <> "" Then
                    POWER.Value = CDbl(tmp)
                End If
            Case "CW"
                Dim tmp As String = LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrCW")
                If tmp <> "" Then
                    POWER.Value = CDbl(tmp)
                End If
            Case Else
                Dim tmp As String = LeggeFileIniBBLogger("MainConfiguration", "DefaultPwrDigi")
                If tmp <> "" Then
                    POWER.Value = CDbl(tmp)
                End If
        End Select

    End Sub

    Private Sub CmbBanda_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbBanda.SelectedIndexChanged
        ChangeBand()
    End Sub

    ''' <summary>
    ''' Rewrites TextFreq after a band or mode change. It skips the rewrite while CAT data is
    ''' arriving or no mode is chosen, and runs the duplicate check unless the change came from a
    ''' spot.
    ''' </summary>
    Private Sub ChangeBand()
        Try
            'se viene da Catreceive non cambiare banda se B incl INI='Y'
            If catRCV Or CmbModo.Text = "" Then Exit Sub
            If spotRCV = False Then
                CheckDoubleQso()
            End If
            ' Per-band default frequency, read from a key named after the band text. For example,
            ' band 20m reads QsoDefaultFreqBand20m.
            Dim frqBandDefault As String = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultFreqBand" & CmbBanda.Text)
            ' fm is the band's frequency for this mode, divided by 1000 and then formatted.
            Dim fm = BBL.FrequencyToString(BBL.BandToFrequency(CmbBanda.Text, CmbModo.Text) / 1000)
            ' Only the part before the first '.' is compared, so a frequency inside the same whole
            ' unit counts as the same band. For example, a box showing 14.074 against an fm of
            ' 7.100 compares "14" with "7" and is replaced.
            If TextFreq.Text.Contains(".") Then
                Dim bndCATIN = TextFreq.Text.Substring(0, TextFreq.Text.IndexOf("."))
                Dim bndCATMODO = fm.Substring(0, fm.IndexOf("."))
                If bndCATIN <> bndCATMODO And Not freqOk Then
                    TextFreq.Text = fm
                    ' A positive per-band default overrides fm, but only for a new QSO (IDqso =
                    ' 0).
                    If Val(frqBandDefault) > 0 And IDqso = 0 Then
                        TextFreq.Text = BBL.FrequencyToString(frqBandDefault)
                    End If
                ElseIf Not spotRCV And Not freqOk Then
                    If frqBandDefault.Contains(".") And Val(frqBandDefault) > 0 And IDqso = 0 Then
                        TextFreq.Text = BBL.FrequencyToString(frqBandDefault)
                    ElseIf IDqso = 0 Then
                        TextFreq.Text = fm
                    End If
                End If
            Else
                ' With no '.' in the box (for example empty), the INI default is used when it has
                ' a '.', otherwise fm.
                If frqBandDefault.Contains(".") Then
                    TextFreq.Text = frqBandDefault
                Else
                    TextFreq.Text = fm
                End If
            End If
        Catch ex As Exception
        End Try
        ' This is skipped by the early Exit Sub, so freqOk stays set when the routine returns
        ' early.
        freqOk = False
    End Sub

    Private Sub TextFreq_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextFreq.KeyDown
        ' Keys that CheckNumericDigit rejects are suppressed. Enter moves focus to the callsign.
        e.SuppressKeyPress = CheckNumericDigit(e)
        If e.KeyCode = Keys.Enter Then
            TextCall.Select()
        End If
    End Sub

    ''' <summary>
    ''' Normalises a typed frequency on leaving the box. It compares the band of the typed value
    ''' with the band of BBL.CorrectFrequency for the current mode and band.
    ''' </summary>
    Private Sub TextFreq_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TextFreq.Leave
        Try
            Dim FreqCorrect As String = BBL.FrequencyToString(BBL.CorrectFrequency(TextFreq.Text, CmbModo.Text, CmbBanda.Text).ToString)
            Dim FreqFrmt As String = BBL.FrequencyToString(TextFreq.Text)
            ' Val reads only the leading number with '.' as the decimal point, and the result is
            ' narrowed to Single for the band lookup.
            Dim BndCorrect As String = BBL.FreqToBand(CSng(Val(FreqCorrect)))
            Dim Bnd As String = BBL.FreqToBand(CSng(Val(TextFreq.Text)))
            ' Same band: keep the user's value, only reformatted. If the typed value maps to no
            ' band ("?" or empty), the corrected frequency is used instead.
            If BndCorrect = Bnd Then
                TextFreq.Text = FreqFrmt
            ElseIf Bnd = "?" Or Bnd = "" Then
                TextFreq.Text = FreqCorrect
            Else
                ' The typed value is in another band. It is kept, and freqOk is set before the
                ' band combo moves. That move fires ChangeBand, which sees freqOk, leaves the
                ' typed frequency alone, and then clears the flag.
                TextFreq.Text = FreqFrmt
                freqOk = True
                ' The band is switched only if the list contains it. Otherwise the combo stays on
                ' the old band while the frequency belongs to another.
                For i As Int16 = 0 To CmbBanda.Items.Count - 1
                    Dim voceBanda As String = CmbBanda.Items(i).ToString
                    If voceBanda = Bnd Then
                        CmbBanda.Text = Bnd
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TxtCQ_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCQ.LostFocus
        Try
            ' An emptied CQ zone falls back to the value held in nDxcc for the current country.
            ' The ITU handler below does the same.
            If TxtCQ.Text = "" Then
                TxtCQ.Text = nDxcc.CQ_ZONE
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TxtItu_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtItu.LostFocus
        Try
            If TxtItu.Text = "" Then
                TxtItu.Text = nDxcc.ITU_ZONE
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TextLOC_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextLOC.TextChanged
        ElaboraLocator()
    End Sub

    ''' <summary>
    ''' Needs at least four locator characters. It fills the short and long azimuth and the distance
    ''' from the contact's locator and TxtMyLocator. Shorter text hides the label and clears the
    ''' rotator boxes.
    ''' </summary>
    Private Sub ElaboraLocator()
        If TextLOC.Text.Length >= 4 Then
            Dim BEARING = BBL.LocatorToBearingShort(TextLOC.Text, TxtMyLocator.Text)
            LblbearingShort.Text = "AZIMUTH - Short : " & BEARING.ShortAz & "° Long : " & BEARING.LongAz & "°"
            rtrTxtSP.Text = BEARING.ShortAz
            rtrTxtLP.Text = BEARING.LongAz
            Textqrb.Text = BEARING.Dist
            BEARING = Nothing
            If LblbearingShort.Text <> "" Then
                LblbearingShort.Visible = True
            Else
                LblbearingShort.Visible = False
                rtrTxtSP.Text = ""
                rtrTxtLP.Text = ""
                rtrTxtElevation.Text = ""
            End If
        Else
            LblbearingShort.Visible = False
            rtrTxtSP.Text = ""
            rtrTxtLP.Text = ""
            rtrTxtElevation.Text = ""
        End If
    End Sub

    Private Sub CmbQslS_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbQslS.SelectedIndexChanged
        SettaDatarioQslS()
    End Sub

    Private Sub CmbQslR_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbQslR.SelectedIndexChanged
        SettaDatarioQsR()
    End Sub

    Private Sub BtnDateQsls_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDateQsls.Click
        ' Before 1948, including the 1900-01-01 marker set below, counts as no date, so the button
        ' puts in today before re-checking.
        If DatarioQsls.Value.Year < 1948 Then
            DatarioQsls.Value = Now.Date
        End If
        SettaDatarioQslS()
    End Sub

    Private Sub Btndateqslr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btndateqslr.Click
        If DatarioQslr.Value.Year < 1948 Then
            DatarioQslr.Value = Now.Date
        End If
        SettaDatarioQsR()
    End Sub

    ''' <summary>
    ''' The received date is active only for status Y or D with a year after 1948. Anything else
    ''' disables it, draws it in a 1-point strikeout font, and resets it to 1900-01-01. A date in
    ''' 1948 itself is also reset, because the button above leaves 1948 and this test needs more
    ''' than 1948.
    ''' </summary>
    Private Sub SettaDatarioQsR()
        Dim FontErased As New Font("Tahoma", 1, FontStyle.Strikeout)
        Dim fontEnabled As New Font("Tahoma", 8, FontStyle.Bold)
        If (CmbQslR.Text = "Y" Or CmbQslR.Text = "D") And DatarioQslr.Value.Year > 1948 Then
            DatarioQslr.Enabled = True
            DatarioQslr.Font = fontEnabled
        Else
            DatarioQslr.Enabled = False
            DatarioQslr.Font = FontErased
            DatarioQslr.Value = New DateTime(1900, 1, 1)
        End If
    End Sub
    Private Sub SettaDatarioQslS()
        Dim FontErased As New Font("Tahoma", 1, FontStyle.Strikeout)
        Dim fontEnabled As New Font("Tahoma", 8, FontStyle.Bold)
        ' The sent side also accepts status O, unlike the received side.
        If (CmbQslS.Text = "Y" Or CmbQslS.Text = "D" Or CmbQslS.Text = "O") And DatarioQsls.Value.Year > 1948 Then
            DatarioQsls.Enabled = True
            DatarioQsls.Font = fontEnabled
        Else
            DatarioQsls.Enabled = False
            DatarioQsls.Font = FontErased
            DatarioQsls.Value = New DateTime(1900, 1, 1)
        End If
    End Sub

    ''' <summary>
    ''' Same bearing display as ElaboraLocator, but with an empty own locator. Only the label and
    ''' distance are updated, not the rotator boxes.
    ''' </summary>
    Private Sub Label28_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label28.Click
        If TextLOC.Text.Length >= 4 Then
            Dim BEARING = BBL.LocatorToBearingShort(TextLOC.Text, "")
            LblbearingShort.Text = "AZIMUTH - Short : " & BEARING.ShortAz & "° Long : " & BEARING.LongAz & "°"
            Textqrb.Text = BEARING.Dist
            BEARING = Nothing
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
    ''' Needs a callsign and a Yes to the prompt. It builds a QSOLOG from the form with LoadQsoLocal
    ''' and sends it with the eQSL message text.
    ''' </summary>
    Private Sub BtnEqsl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnEqsl.Click
        Try
            If TextCall.Text = "" Then Exit Sub
            If MsgBox(BBL.GetResource("String70"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim trQso As ClassBBlogger.QSOLOG = New ClassBBlogger.QSOLOG()
                LoadQsoLocal(trQso)
                Dim ret As invioRet = ClassWeb.InvioDatiEQSL(trQso, TextMsgEqsl.Text, True)
                If ret = invioRet.INVIATO Then
                    CmbEQslS.Text = "Y"
                    ' Only a QSO already stored (IDqso > 0) has its eQSL and LoTW statuses written
                    ' back. A new QSO just carries "Y" in the combo until it is saved.
                    If IDqso > 0 Then
                        Dim Clublog As String = IIf(CnfClubLog.Checked, "Y", "N")
                        BBL.Aggiornamento_EQSL_LOTW(True, True, IDqso, CmbEQslS.Text, CmbEQslr.Text, CmbLotwS.Text, CmbLotwR.Text, False, Clublog, New Date(1900, 1, 1), New Date(1900, 1, 1), True)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' Runs after both success and error, so focus always returns to the callsign.
        TextCall.Select()
    End Sub

    ''' <summary>
    ''' The page name comes from aw.GetIotaPageRsgb. An empty name ends quietly.
    ''' </summary>
    Private Sub BtnIotaWeb_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnIotaWeb.Click
        If TxtIota.Text <> "" Then
            Try
                If My.Computer.Network.IsAvailable Then
                    Dim pageStrip = aw.GetIotaPageRsgb(TxtIota.Text)
                    If pageStrip = "" Then Exit Sub
                    Dim linkweb As String = ""
                    ' When the base link is missing from the INI, the built-in one is used and
                    ' written back, so later clicks read it from the file.
                    linkweb = LeggeFileIniBBLogger("MainConfiguration", "LinkToRSGBIOTA_2018")
                    If linkweb = "" Then
                        linkweb = "https://www.iota-world.org/islands-on-the-air/iota-groups-islands/group/"
                        ScriviFileIniBBlogger("MainConfiguration", "LinkToRSGBIOTA_2018", linkweb)
                    End If
                    ' Opened with the shell default handler as base + page + ".html".
                    Process.Start(linkweb & pageStrip & ".html")
                Else
                    MsgBox(BBL.GetResource("MsgNoRete"), MsgBoxStyle.Critical)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub Textqrb_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Textqrb.KeyPress
        ' Only digits and backspace are accepted.
        If Not Char.IsDigit(e.KeyChar) And e.KeyChar <> vbBack Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Spotting needs a live cluster connection. The spot form opens non-modally, pre-filled, with
    ''' focus on the first empty field: frequency, then callsign, otherwise the info text.
    ''' </summary>
    Private Sub BtnSpot_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSpot.Click
        Try
            If Not Cluster.Connesso Then
                MsgBox("Cluster Disconnected!", MsgBoxStyle.Critical)
                Exit Sub
            End If
            Dim dxc As New FormSpotDx()
            AddHandler dxc.BtnInvioSpot, AddressOf InvioSpot
            dxc.qso.CALLSIGN = TextCall.Text
            dxc.qso.FREQ = TextFreq.Text

            If String.IsNullOrWhiteSpace(dxc.qso.FREQ) Then
                dxc.TextFq.Select()
            ElseIf String.IsNullOrWhiteSpace(dxc.qso.CALLSIGN) Then
                dxc.TextCall.Select()
            Else
                dxc.TextInfo.Select()
            End If
            dxc.Show()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handler for the spot form's BtnInvioSpot event. It passes the spot text straight to the
    ''' cluster.
    ''' </summary>
    Private Sub InvioSpot(ByVal Testo As String)
        Cluster.InvioComandi(Testo)
    End Sub

    Private Sub LblInfoSub_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LblInfoSub.DoubleClick
        RefreshForNewQso()
    End Sub

    Private Sub POWER_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles POWER.Leave
        ' Power is stored per mode in a key built from the mode text. For example, mode CW writes
        ' QsoDefaultPwrModeCW.
        ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultPwrMode" & CmbModo.Text, POWER.Value)
    End Sub

#End Region

#Region "LOAD QSO FROM DB"
    ''' <summary>
    ''' Loads the QSO IDqso into the form. The DXCC fields are copied into nDxcc first, so the CQ
    ''' and ITU lost-focus fallbacks give this QSO's zones.
    ''' </summary>
    Private Sub LoadQso()

        Try
            editQso = BBL.GetDataQSo(IDqso, 0)
            CmbCreditDxcc.Text = BBL.GetDxccCreditQso(IDqso)

            With editQso
                nDxcc.CONT = editQso.WAC
                nDxcc.COUNTRY = editQso.DXCC
                nDxcc.CQ_ZONE = editQso.WAZ
                nDxcc.WPX = editQso.WPX
                nDxcc.ITU_ZONE = editQso.ITU
                nDxcc.ID_PREF = editQso.ID_PFX
                nDxcc.CODEDXCC = editQso.CODEDXCC

                ' Errors from the QSL date assignments are ignored, so the other fields still
                ' load.
                Try
                    DatarioQslr.Value = .DateQSLr
                    DatarioQsls.Value = .DateQSLs
                Catch ex As Exception
                End Try

                LblCountry.Text = .DXCC
                LblCO.Text = .WAC
                TxtCQ.Text = .WAZ
                TxtItu.Text = .ITU
                LblPfx.Text = .WPX
                PictFlag.Image = Nothing
                ' A flag is loaded only for a positive DXCC code, from the resource named "_" plus
                ' the code.
                If .CODEDXCC > 0 Then
                    PictFlag.Image = BBL.LoadFlagCountry("_" & .CODEDXCC)
                End If
                PictFlag.Refresh()


                TextCall.Text = .CALLSIGN
                DatePicker.Value = .DATAUTC_ON
                TimePicker.Value = .DATAUTC_ON
                TimePicker2.Value = .DATAUTC_OFF
                TxtMyLocator.Text = .MyLocator
                ' An empty own locator or operator is filled from the station profile and written
                ' into editQso, so the later award calls see the filled values.
                If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then
                    TxtMyLocator.Text = VistaLogOM.LOCATOR
                    .MyLocator = VistaLogOM.LOCATOR
                End If
                TxtOperatore.Text = .Operatore
                If String.IsNullOrWhiteSpace(TxtOperatore.Text) Then
                    TxtOperatore.Text = VistaLogOM.MYCALL
                    .Operatore = VistaLogOM.MYCALL
                End If
                ' FindStringExact is a case-insensitive whole-text match. A mode or band outside the
                ' favourites is added, so the saved value still shows.
                If CmbModo.FindStringExact(.MODO, 0) = -1 Then
                    CmbModo.Items.Add(.MODO)
                    CmbModo.Text = .MODO
                Else
                    CmbModo.Text = .MODO
                End If

                ' Setting the band here can fire ChangeBand. The stored frequency is written
                ' later, so it wins over any value ChangeBand puts in.
                If CmbBanda.FindStringExact(.BANDA, 0) = -1 Then
                    CmbBanda.Items.Add(.BANDA)
                    CmbBanda.Text = .BANDA
                Else
                    CmbBanda.Text = .BANDA
                End If

                TextQth.Text = .QTH
                TextNameOM.Text = .NAMEOM

                CmbQslR.Text = .QSLr
                CmbQslS.Text = .QSLs
                CmbRstr.Text = .RSTr
                CmbRsts.Text = .RSTs

                CmbEQslr.Text = .eQslr
                CmbEQslS.Text = .eQsls
                CmbLotwR.Text = .LotwQslr
                CmbLotwS.Text = .LotwQsls
                CmbProp.Text = .PROPAGAZIONE
                CmbSat.Text = .SATNAME
                CmbSatmode.Text = .SATMODE
                TextManager.Text = .QSL_MANAGER
                TextComment.Text = .COMMENT

                'NUOVO CALCOLO DI VERIFICA AUTO DELLE ISOLE
                TxtIota.Text = .IOTA_REF
                CnfClubLog.Checked = IIf(.ClubLogQslr = "Y", True, False)
                LblIslandIota.Text = .IOTA_GROUP
                ' An island name is shown only when the lookup returns one. It is added as an item
                ' only while the island list is empty; otherwise only the text is set.
                If Not .ISLAND_ID = "" Then
                    Dim Island = aw.GetIotaIslandNameFromID(.ISLAND_ID).ToUpper
                    If Not Island = "" Then
                        If CmbIslands.Items.Count = 0 Then
                            CmbIslands.Items.Add(Island)
                            CmbIslands.Text = Island
                        Else
                            CmbIslands.Text = Island
                        End If
                    End If
                End If

                Textqrb.Text = .QRB
                TextLOC.Text = .LOCATOR
                'aggiunto 12/02/2014
                TextFreq.Text = BBL.FrequencyToString(.FREQ)

                ' Upload buttons turn lime when the record says "Y". Otherwise they are cleared
                ' and enabled.
                If .Hrdnet = "Y" Then
                    BtnHrdNet.BackColor = Color.Lime
                Else
                    BtnHrdNet.BackColor = Color.Transparent
                    BtnHrdNet.Enabled = True
                End If

                If .ENZOLOG = "Y" Then
                    BtnEnzoLog.BackColor = Color.Lime
                Else
                    BtnEnzoLog.BackColor = Color.Transparent
                    BtnEnzoLog.Enabled = True
                End If

                If .CLUBLOG = "Y" Then
                    BtnClubLog.BackColor = Color.Lime
                Else
                    BtnClubLog.BackColor = Color.Transparent
                    BtnClubLog.Enabled = True
                End If

                varAwards.LoadControlAward(editQso)
                varAwards.LoadAwardsOfQSO(editQso)
                CheckForUserLotwEqsl()

                ' The vintage text is filled only for QSOs dated in 2012.
                If DatePicker.Value.Year = 2012 Then
                    TextVintage.Text = BBL.GetOwnCountryVintage(IDqso, editQso.DATAUTC_ON)
                End If

                ' The personal award controls load only when the user has awards defined.
                ' AggiornaAwards runs either way.
                If BBL.ListOfMyAwards.Count > 0 Then
                    varMyAwards.LoadControlAward(editQso)
                    varMyAwards.LoadAwardsOfQSO(editQso)
                    AggiornaAwards(editQso)
                    LblInfoSub.Text += "  - " & varMyAwards.LoadLabelInfo
                Else
                    AggiornaAwards(editQso)
                End If
                ' Val reads the leading number of the stored power. An empty value keeps the
                ' current power.
                If .PWR <> "" Then POWER.Value = Val(.PWR)

                AggiornaTastoInviaEmail(editQso)
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' Runs after both success and error, so award checking is turned back on after every load.
        varAwards.nonVerificare = False
    End Sub

#End Region

End Class
