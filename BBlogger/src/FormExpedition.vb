' Runs a quick-entry window for logging radio contacts (QSOs). It creates a new record when IDqso
' is 0 and edits the record with that ID when IDqso is positive. After a callsign is typed,
' FindDataCall resolves the DXCC entity through TextCallDxcc into the shared nDxcc field, warns on
' duplicates and fills name, QTH and locator from reference lookups. LogInDB then builds a QSOLOG
' from the controls and nDxcc, inserts or updates it, sends new records to the configured online
' logs and raises UpdateGridLog. A timer keeps the date and time pickers on UTC until manual mode
' is chosen, and band, mode and checkbox choices persist in the INI file.
Imports BBlogger.ClassBBlogger
Imports BBlogger.ClassDXCC

Public Class FormExpedition
    ''' <summary>
    ''' Zero selects new-contact mode; a positive value is the ID of the record to edit and must be
    ''' set before the form loads. It decides whether the clock timer starts, whether duplicates are
    ''' checked and whether LogInDB inserts or updates.
    ''' </summary>
    Public IDqso As Integer
    Public RigaQso As Integer
    Private varAward As ClassAward
    ''' <summary>
    ''' Created in Load before any lookup can run; FindDataCall uses it to fill name, QTH and
    ''' locator for the typed call.
    ''' </summary>
    Private AW As ClassAward
    ''' <summary>
    ''' DXCC data of the current callsign, written by TextCallDxcc or LoadQso and read by LogInDB,
    ''' so a save without a new lookup keeps the last resolved entity.
    ''' </summary>
    Private nDxcc As ClassDXCC.DXCC
    ''' <summary>
    ''' Raised with the saved record after an insert or update so the listener can refresh its log
    ''' grid.
    ''' </summary>
    Event UpdateGridLog(ByVal nQSO As ClassBBlogger.QSOLOG)
    ''' <summary>
    ''' Raised with 0 on Ctrl+Delete; this form deletes nothing itself and leaves the action to the
    ''' handler.
    ''' </summary>
    Event DeleteLastQso(ByVal id As Integer)

    ''' <summary>
    ''' Persists the partial-call setting and closes the companion window so it does not stay open
    ''' after this form.
    ''' </summary>
    Private Sub FormExpedition_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ScriviFileIniBBlogger("MainConfiguration", "CheckPartialCalls", IIf(CheckPartial.Checked, "1", "0"))
        If fCalls IsNot Nothing Then
            fCalls.Close()
        End If
    End Sub
    ''' <summary>
    ''' Escape closes; F12 re-resolves an edited call and saves; Ctrl+Enter in edit mode forces a
    ''' new lookup; Ctrl+Delete asks the owner to delete.
    ''' </summary>
    Private Sub FormDataLog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        End If
        If e.KeyCode = Keys.F12 Then
            ' FindDataCall only works while Modified is true, so F12 on an unchanged call saves
            ' straight away with the current nDxcc and field values.
            If TextCall.Modified = True Then
                FindDataCall()
            End If
            LogInDB()
        End If
        If e.Control = True And e.KeyCode = Keys.Return Then
            If IDqso > 0 Then
                ' Setting Modified gets FindDataCall past its guard, refreshing data for an
                ' existing record even when the call was not retyped.
                TextCall.Modified = True
                FindDataCall()
            End If
        End If
        If e.Control = True And e.KeyCode = Keys.Delete Then
            RaiseEvent DeleteLastQso(0)
        End If

    End Sub

    Private Sub FormDataLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim date1 As Date = Now
        Dim tmStrng As String
        Label10.Text = BBL.GetResource("String226")
        BtnSave.Text = BBL.GetResource("String65")
        Label18.Text = BBL.GetResource("String66")
        LblNomeOM.Text = BBL.GetResource("String158")
        Label5.Text = BBL.GetResource("String68")
        Label4.Text = BBL.GetResource("String69")
        Label2.Text = BBL.GetResource("String87")
        ChkInternet.Text = BBL.GetResource("EnableInternet")
        ' Picks the time separator by checking whether the current culture's default date-time
        ' text contains a colon; a culture printing "14.30.00" gets "HH.mm".
        tmStrng = date1.ToString
        If tmStrng.Contains(":") = True Then
            TimePicker.CustomFormat = "HH:mm"
            TimePicker2.CustomFormat = "HH:mm"
        Else
            TimePicker.CustomFormat = "HH.mm"
            TimePicker2.CustomFormat = "HH.mm"
        End If
        ' AW must exist before the first lookup, and LoadFavorite fills the combos before LoadQso
        ' or the stored defaults select a band and mode among their items.
        AW = New ClassAward
        LoadFavorite()
        ' A new contact gets the running UTC clock and blank fields; an edited one keeps its
        ' stored times, so the manual/automatic button is hidden.
        If IDqso = 0 Then
            TimerUtc.Start()
            RefreshForNewQso()
            If VistaLogOM.WithScore = True Then
                LblCallWkd.Text = CInt(VistaLogOM.ScoreCalls)
                LblPoints.Text = CInt(VistaLogOM.ScorePoints)
            End If
        Else
            BtnDate.Visible = False
            LoadQso(IDqso)
        End If
        ' Own-locator fallback: the value entered earlier in this session through
        ' TxtMyLocator_Leave, otherwise the station's configured locator.
        If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then
            If Not String.IsNullOrWhiteSpace(strMyLocator) Then
                TxtMyLocator.Text = strMyLocator
            Else
                TxtMyLocator.Text = VistaLogOM.LOCATOR
            End If
        End If
        LblbearingShort.Text = String.Empty
        LblbearingShort.Visible = False
        Dim strTooltipQsl As String = "Y= qsl via Bureau" & vbNewLine & "D= qsl direct" & vbNewLine
        strTooltipQsl += "N= qsl not received" & vbNewLine & "I= qsl rejected/invalid"
        Dim strTooltipSentQsl As String = "Y= qsl via Bureau" & vbNewLine & "D= qsl direct" & vbNewLine
        strTooltipSentQsl += "I= qsl not to send" & vbNewLine & "N= qsl not yet sent" & vbNewLine & "O= OQRS On-line QSL Request"
        ToolTip1.SetToolTip(CmbQslS, strTooltipSentQsl)
        ToolTip1.SetToolTip(CmbQslR, strTooltipQsl)

        ' Keeps the call field's size and style but switches it to the application's font family.
        TextCall.Font = New Font(BBL.MyFont.FontFamily, TextCall.Font.Size, TextCall.Font.Style)
        If LeggeFileIniBBLogger("MainConfiguration", "CheckPartialCalls") = "1" Then
            CheckPartial.Checked = True
        Else
            CheckPartial.Checked = False
        End If
        If LeggeFileIniBBLogger("MainConfiguration", "ExpeditionInternetOn") = "1" Then
            ChkInternet.Checked = True
        Else
            ChkInternet.Checked = False
        End If
        ' Without scoring the score box is dropped from view by shrinking the form by its height
        ' plus a 10-pixel margin.
        If VistaLogOM.WithScore = False Then
            Me.Height -= (ScoreBox.Height + 10)
        End If
        TextCall.Select()

    End Sub
    ''' <summary>
    ''' Fills the band and mode lists from favorites or, when none are stored, from every enum name,
    ''' then selects the remembered defaults.
    ''' </summary>
    Private Sub LoadFavorite()
        Dim Controllo As Integer = 0
        Dim ValoreBanda As ClassBBlogger.OMBand = OMBand._2190m
        Dim Valoremode As ClassBBlogger.OMMode = OMMode.AM
        CmbBanda.Items.Clear()
        CmbModo.Items.Clear()
        If VistaLogOM.FAVORITEBANDS.Length >= 1 Then
            ' FAVORITEBANDS holds one Boolean per band; position i is cast to the enum value i.
            ' The loop ignores the last split item, so "True;False;True;" splits into four items,
            ' examines positions 0 to 2 and adds the bands with values 0 and 2. Underscores are
            ' removed, so _2190m is listed as 2190m.
            Dim StrVal() As String = VistaLogOM.FAVORITEBANDS.Split(";"c)
            For Controllo = 0 To StrVal.Length - 2
                ' Each examined item must parse as a Boolean for CBool.
                If CBool(StrVal(Controllo)) = True Then
                    ValoreBanda = CType(Controllo, OMBand)
                    CmbBanda.Items.Add(ValoreBanda.ToString.Replace("_", ""))
                End If
            Next
        Else
            For Each SR In System.Enum.GetNames(GetType(BBlogger.ClassBBlogger.OMBand))
                CmbBanda.Items.Add(SR.Replace("_", ""))
            Next SR
        End If
        If VistaLogOM.FAVORITEMODES.Length >= 1 Then
            Dim StrValo() As String = VistaLogOM.FAVORITEMODES.Split(";"c)
            ' Same layout as the bands: position i of FAVORITEMODES maps to the OMMode value i,
            ' and the last split item is ignored.
            For Controllo = 0 To StrValo.Length - 2
                If CBool(StrValo(Controllo)) = True Then
                    Valoremode = CType(Controllo, OMMode)
                    CmbModo.Items.Add(Valoremode.ToString)
                End If
            Next
        Else
            For Each SR In System.Enum.GetNames(GetType(BBlogger.ClassBBlogger.OMMode))
                CmbModo.Items.Add(SR)
            Next SR
        End If
        'aggiungo gli eventuali modi custmer
        Dim mds As String
        ' Custom modes are appended after the standard or favorite modes in every case.
        For Each mds In VistaLogOM.CustomModes
            CmbModo.Items.Add(mds)
        Next

        'banda in memoria
        CmbBanda.Text = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultBand")
        ' An empty stored default, such as on first use, falls back to the first item in the list.
        If CmbBanda.Text = "" Then CmbBanda.SelectedIndex = 0

        CmbModo.Text = LeggeFileIniBBLogger("MainConfiguration", "QsoDefaultMode")
        If CmbModo.Text = "" Then CmbModo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Lets other parts of the program push a contact into the form; a blank callsign is ignored.
    ''' Band changes only when given, while comment and mode are always overwritten.
    ''' </summary>
    Public Sub WriteCallToQso(ByVal ParQSO As ClassBBlogger.QSOLOG)
        Dim date1 As Date
        If ParQSO.CALLSIGN = "" Then Exit Sub
        TextCall.Text = ParQSO.CALLSIGN
        If ParQSO.BANDA <> "" Then CmbBanda.Text = ParQSO.BANDA
        TextComment.Text = ParQSO.COMMENT
        CmbModo.Text = ParQSO.MODO
        ' A DateQSLr year after 1948 is taken as a real timestamp: the clock switches to manual so
        ' the timer cannot overwrite it, and the end time is set one minute later. Otherwise
        ' automatic UTC time resumes.
        If ParQSO.DateQSLr.Year > 1948 Then         'data presente
            date1 = ParQSO.DateQSLr
            TimerUtc.Stop()
            BtnDate.BackColor = Color.Red
            BtnDate.Text = "M"
            DatePicker.Value = date1
            TimePicker.Value = date1
            TimePicker2.Value = date1.AddMinutes(1)
        Else
            TimerUtc.Start()
        End If
        ' Forces the lookup even though the text was set from code.
        TextCall.Modified = True
        FindDataCall()

    End Sub
    ''' <summary>
    ''' Reads the record, copies its DXCC fields into nDxcc so a save without a new lookup keeps
    ''' them, and fills every control. On failure it shows the message and defers Close with
    ''' BeginInvoke until the Load handler has returned.
    ''' </summary>
    Private Sub LoadQso(ByVal ParId As Integer)
        Try
            Me.editQso = BBL.GetDataQSo(ParId, 0)
            With editQso
                nDxcc.CONT = editQso.WAC
                nDxcc.COUNTRY = editQso.DXCC
                nDxcc.CQ_ZONE = editQso.WAZ
                nDxcc.WPX = editQso.WPX
                nDxcc.ITU_ZONE = editQso.ITU
                nDxcc.ID_PREF = editQso.ID_PFX
                nDxcc.CODEDXCC = editQso.CODEDXCC
                LblCountry.Text = .DXCC
                LblCO.Text = .WAC
                LblCq.Text = .WAZ
                LblItu.Text = .ITU
                LblPfx.Text = .WPX
                TextLOC.Text = .LOCATOR
                PictFlag.Image = Nothing
                If .CODEDXCC > 0 Then
                    PictFlag.Image = BBL.LoadFlagCountry("_" & .CODEDXCC)
                End If
                PictFlag.Refresh()
                TextCall.Text = .CALLSIGN
                DatePicker.Value = .DATAUTC_ON
                TimePicker.Value = .DATAUTC_ON
                ' Order matters: setting TimePicker raises ValueChanged, which moves TimePicker2
                ' to start plus one minute, and only then is the stored end time written over it.
                TimePicker2.Value = .DATAUTC_OFF
                CmbModo.Text = .MODO
                CmbBanda.Text = .BANDA
                TextQth.Text = .QTH
                TextNameOM.Text = .NAMEOM
                CmbQslR.Text = .QSLr
                CmbQslS.Text = .QSLs
                CmbRstr.Text = .RSTr
                CmbRsts.Text = .RSTs
                TextComment.Text = .COMMENT
                TextManager.Text = .QSL_MANAGER
                Textqrb.Text = .QRB
                TxtMyLocator.Text = .MyLocator
                ' A record without its own locator gets the station locator, both on screen and in
                ' editQso.
                If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then
                    TxtMyLocator.Text = VistaLogOM.LOCATOR
                    .MyLocator = VistaLogOM.LOCATOR
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        End Try
    End Sub

    Private Sub TextCall_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextCall.KeyDown
        ' In new-contact mode Enter moves on to the band; the focus loss then runs the lookup
        ' through TextCall_LostFocus.
        If e.KeyCode = Keys.Return And IDqso = 0 Then
            CmbBanda.Select()
            Exit Sub
        End If
    End Sub
    Private Sub TextCall_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextCall.LostFocus
        If TextCall.Modified = False Then Exit Sub
        FindDataCall()
    End Sub
    ''' <summary>
    ''' Clears Modified at once, so later triggers such as the focus loss after F12 do not repeat
    ''' the lookup. In new mode name, QTH and locator are blanked so the previous call's data cannot
    ''' carry over. A temporary QSOLOG carries the call and entity to the reference lookup, which
    ''' writes QTH, name and locator back.
    ''' </summary>
    Private Sub FindDataCall()
        Dim nqso As QSOLOG

        Try
            If TextCall.Modified = False Then Exit Sub
            TextCall.Modified = False
            If TextCall.Text = String.Empty Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If IDqso = 0 Then
                TextNameOM.Text = String.Empty
                TextQth.Text = String.Empty
                TextLOC.Text = String.Empty
            End If

            If TextCallDxcc() = True Then
                nqso = New QSOLOG
                nqso.CALLSIGN = TextCall.Text.Trim
                nqso.CODEDXCC = nDxcc.CODEDXCC
                nqso.DXCC = nDxcc.COUNTRY
                nqso.WAC = nDxcc.CONT
                nqso.WPX = nDxcc.WPX
                nqso.WAZ = nDxcc.CQ_ZONE
                nqso.ITU = nDxcc.ITU_ZONE
                nqso.DATAUTC_ON = DatePicker.Value
                nqso.QTH = TextQth.Text
                nqso.NAMEOM = TextNameOM.Text
                nqso.LOCATOR = TextLOC.Text
                'controllo se la call è già stata lavorata
                If IDqso = 0 Then
                    ' Only new contacts are checked, by call, band and mode. A duplicate turns the
                    ' field red, may set sent QSL to "I" and shows a warning, but the lookup
                    ' continues and saving is not blocked.
                    If BBL.CheckCallExpJustConnected(TextCall.Text.Trim, CmbBanda.Text, CmbModo.Text) = ClassBBlogger.SqlState.ExecSqlDuplicate Then
                        TextCall.BackColor = Color.Red
                        If BBL.noQslSomeCBM = True Then       ' 1.1.9
                            CmbQslS.Text = "I"
                        End If
                        MsgBox(BBL.GetResource("String1"), MsgBoxStyle.Exclamation)
                        Me.Cursor = Cursors.Default
                    End If
                End If
                ' Internet lookup differs only in passing True and the UsaQRZ and UsaHamQth
                ' settings in place of False.
                If ChkInternet.Checked = False Then
                    AW.GetAllReferenceOfThisCall(nqso, False, Nothing, False, False, False, False)
                Else
                    AW.GetAllReferenceOfThisCall(nqso, True, Nothing, False, False, UsaQRZ, UsaHamQth)
                End If

                TextQth.Text = nqso.QTH                    'Qth dalla lista delle call
                TextNameOM.Text = nqso.NAMEOM               'nome dalla lista delle call
                TextLOC.Text = nqso.LOCATOR                'loc
                nqso = Nothing
            End If
        Catch ex As Exception

        End Try
        ' Placed after the Try so the normal cursor is restored even when an exception was caught.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns True only after nDxcc is set and the labels are filled. Candidates are fetched for
    ''' the call at the selected QSO date. With several, FormResult lets the user choose and the
    ''' first pipe-separated field of its result is matched against COUNTRY. An empty list makes
    ''' Item(0) throw, which is caught, so the function returns False.
    ''' </summary>
    Private Function TextCallDxcc() As Boolean
        TextCallDxcc = False
        Dim nn As String()
        Try
            LblCO.Text = String.Empty
            LblCountry.Text = String.Empty
            LblCq.Text = String.Empty
            LblItu.Text = String.Empty
            LblPfx.Text = String.Empty
            LblbearingShort.Text = String.Empty
            PictFlag.Image = Nothing
            Dim L1 As List(Of DXCC) = BBL.ObjDxcc.GetDXCC_Info(TextCall.Text, DatePicker.Value.Date)

            If L1.Count > 1 Then
                Dim frm As New FormResult
                frm.LblHeader.Text = "Multi DXCC Results for > " & TextCall.Text
                frm.LoadResult(L1)
                frm.ShowDialog()
                nn = frm.result.Split("|"c)
                For Each nd In L1
                    Application.DoEvents()
                    If nd.COUNTRY = nn(0) Then
                        nDxcc = nd
                        Exit For
                    End If
                Next
                frm.Dispose()
            Else
                nDxcc = L1.Item(0)
            End If

            L1 = Nothing
            TextCallDxcc = True
            Application.DoEvents()
            LblPfx.Text = nDxcc.WPX
            LblCO.Text = nDxcc.CONT
            LblCountry.Text = nDxcc.COUNTRY
            LblCq.Text = nDxcc.CQ_ZONE
            LblItu.Text = nDxcc.ITU_ZONE
            TextLOC.Text = nDxcc.LOCATOR
            If nDxcc.CODEDXCC > 0 Then
                PictFlag.Image = BBL.LoadFlagCountry("_" & nDxcc.CODEDXCC)
            End If
            PictFlag.Refresh()
            LblbearingShort.Visible = True
            ' An empty second argument is passed instead of TxtMyLocator; the label shows the
            ' distance and both azimuths to the entity's locator.
            Dim bearing As ClassGeo.DIST_AZIMUTH = BBL.LocatorToBearingShort(nDxcc.LOCATOR, "")
            LblbearingShort.Text = "QRB > " & bearing.Dist & " km - Short : " & bearing.ShortAz & "° " & "Long : " & bearing.LongAz & "°"
            bearing = Nothing
        Catch ex As Exception

        End Try
    End Function

    Private Sub CmbModo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbModo.KeyPress
        ' Swallowing every keystroke means the mode can only be chosen from the list, never typed.
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Sets default signal reports for the chosen mode: 59 for AM, FM, SSB and DV, 595 for image
    ''' modes, 599 for CW and unlisted modes. For the listed digital modes both are blanked;
    ''' choosing JT65 empties them.
    ''' </summary>
    Private Sub CmbModo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbModo.SelectedIndexChanged
        Select Case CmbModo.Text
            Case "AM", "FM", "SSB", "DV"
                CmbRstr.Text = "59"
                CmbRsts.Text = "59"
            Case "ATV", "SSTV"
                CmbRstr.Text = "595"
                CmbRsts.Text = "595"
            Case "CW"
                CmbRstr.Text = "599"
                CmbRsts.Text = "599"
            Case "JT44", "JT6M", "JT65", "JT65A", "JT65B", "JT65C", "ROS", "FSK441", "WSPR", "JT9"
                CmbRstr.Text = ""
                CmbRsts.Text = ""
            Case Else
                CmbRstr.Text = "599"
                CmbRsts.Text = "599"
        End Select
    End Sub

    Private Sub LogInDB()
        Dim myQso As QSOLOG
        Try
            ' An empty country label means no entity was resolved, so nothing is saved without
            ' one.
            If TextCall.Text = String.Empty Or LblCountry.Text = String.Empty Then
                MsgBox(BBL.GetResource("String20"), MsgBoxStyle.Exclamation)
                TextCall.Select()
                Exit Sub
            End If
            myQso = New QSOLOG
            ' An empty prefix triggers a fresh DXCC resolution, and its return value is ignored.
            If LblPfx.Text = String.Empty Then
                'controllo solo il dxcc
                TextCallDxcc()
            End If
            ' ClearQSO first fills station defaults, then every field below overwrites them from
            ' the form and nDxcc.
            BBL.ClearQSO(myQso, VistaLogOM)
            myQso.MYCALL = VistaLogOM.MYCALL
            myQso.LOGNAME = VistaLogOM.LOGNAME
            myQso.CALLSIGN = TextCall.Text.Trim
            myQso.CALLSIGN2 = String.Empty
            ' Start and end share the DatePicker date with the times from each time picker. An end
            ' earlier than the start means the contact crossed midnight: start 23:59 and end 00:00
            ' move the end to the next day, giving one minute.
            myQso.DATAUTC_ON = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day, TimePicker.Value.Hour, TimePicker.Value.Minute, TimePicker.Value.Second)
            myQso.DATAUTC_OFF = New Date(DatePicker.Value.Year, DatePicker.Value.Month, DatePicker.Value.Day, TimePicker2.Value.Hour, TimePicker2.Value.Minute, TimePicker2.Value.Second)
            If myQso.DATAUTC_OFF < myQso.DATAUTC_ON Then myQso.DATAUTC_OFF = myQso.DATAUTC_OFF.AddDays(1)
            myQso.MODO = CmbModo.Text
            myQso.BANDA = CmbBanda.Text
            myQso.QTH = TextQth.Text
            myQso.DXCC = nDxcc.COUNTRY
            myQso.WAC = nDxcc.CONT
            myQso.WAZ = nDxcc.CQ_ZONE
            myQso.ITU = nDxcc.ITU_ZONE
            myQso.NAMEOM = TextNameOM.Text
            myQso.WPX = nDxcc.WPX
            myQso.CODEDXCC = nDxcc.CODEDXCC
            myQso.ID_PFX = nDxcc.ID_PREF
            myQso.QSLs = CmbQslS.Text
            myQso.QSL_MANAGER = TextManager.Text
            myQso.QSLr = CmbQslR.Text
            myQso.RSTr = CmbRstr.Text.Trim
            myQso.RSTs = CmbRsts.Text.Trim
            myQso.TIPO_LOG = VistaLogOM.TIPOLOG
            myQso.COMMENT = TextComment.Text
            myQso.LOCATOR = TextLOC.Text
            ' Textqrb is stored only when it holds a number. Otherwise QRB keeps the value set by
            ' ClearQSO.
            If IsNumeric(Textqrb.Text) Then myQso.QRB = CLng(Textqrb.Text)
            ' The frequency is derived from the band and mode, not typed; BandToFrequency's result
            ' is divided by 1000 before formatting.
            myQso.FREQ = BBL.FrequencyToString(BBL.BandToFrequency(CmbBanda.Text, CmbModo.Text) / 1000)
            ' All electronic confirmation flags start as "N"; only a successful upload below
            ' changes eQsls.
            myQso.LotwQsls = "N"
            myQso.LotwQslr = "N"
            myQso.eQslr = "N"
            myQso.eQsls = "N"
            myQso.ID = IDqso
            If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Then
                TxtMyLocator.Text = VistaLogOM.LOCATOR
            End If
            myQso.MyLocator = TxtMyLocator.Text
            ' New records store band and mode as the next defaults. Uploads and the grid event
            ' need a positive ID after a successful write, each upload gated by its own settings.
            ' The form is then cleared for the next contact and stays open.
            If IDqso = 0 Then            'inserimento nuovo
                ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultBand", CmbBanda.Text)
                ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultMode", CmbModo.Text)
                If BBL.WriteNewQso(myQso, False, False, False) = SqlState.ExecSqlOK Then
                    If myQso.ID > 0 Then
                        ''aggiungo risorse esterne
                        If Not VistaLogOM.CodeHRDNet = "" And VistaLogOM.UsaHrdlog = "Y" Then
                            InviaQsoHrdNet(myQso)
                        End If
                        If Not VistaLogOM.ENZOUSER = "" And VistaLogOM.UsaENZOLOG = "Y" Then
                            ' 1.1.9
                            If VistaLogOM.ENZOUSER.Contains("-") = True Then
                                InviaQsoEnzoLog(myQso)
                            End If
                        End If
                        If Not VistaLogOM.ClubLogPSW = "" And Not VistaLogOM.ClubLogMail = "" And VistaLogOM.UsaCLUBLOG = "Y" Then
                            InviaQsoClubLog(myQso)
                        End If
                        If Not VistaLogOM.EQSLPSW = "" And Not VistaLogOM.EQSLUSER = "" And VistaLogOM.UsaEQSLLOG = "Y" Then
                            ' A successful upload marks the record as sent both in myQso and in
                            ' the stored record.
                            If ClassWeb.InvioDatiEQSL(myQso, TextComment.Text, False) = invioRet.INVIATO Then
                                myQso.eQsls = "Y"
                                BBL.Aggiornamento_EQSL_LOTW(True, True, myQso.ID, "Y", "N", "", "", False, "N", #1/1/1900#, #1/1/1900#, True)
                            End If
                        End If
                        RaiseEvent UpdateGridLog(myQso)         'aggiorna griglia 
                    End If
                    ' The score is recalculated whenever the write reports success, whatever the
                    ' ID.
                    If VistaLogOM.WithScore = True Then     ' 1.1.8
                        BBL.CalcolaScoreQsoAggiunto(myQso)
                        LblCallWkd.Text = CInt(VistaLogOM.ScoreCalls)
                        LblPoints.Text = CInt(VistaLogOM.ScorePoints)
                    End If
                    myQso = Nothing
                    RefreshForNewQso()
                End If
            Else                        'aggiornamento
                ' Edit mode updates the record, notifies the grid and closes, since only one
                ' record is edited per opening.
                BBL.UpdateQso(myQso)
                RaiseEvent UpdateGridLog(myQso)         'aggiorna griglia 
                myQso = Nothing
                Me.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Any exception from the upload is caught and ignored so logging goes on; focus and cursor are
    ''' restored in every case. The two helpers below work the same way.
    ''' </summary>
    Private Sub InviaQsoHrdNet(ByVal ParQso As QSOLOG)
        Try
            ClassWeb.InvioDatiHRDLOG(ParQso, False)
        Catch ex As Exception

        End Try
        TextCall.Select()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub InviaQsoEnzoLog(ByVal ParQso As QSOLOG)
        Try
            ClassWeb.InvioDatiEnzoLog(ParQso)
        Catch ex As Exception

        End Try
        TextCall.Select()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub InviaQsoClubLog(ByVal ParQso As QsoLog)
        Try
            ClassWeb.InvioDatiCLUBLOG(ParQso)
        Catch ex As Exception

        End Try
        TextCall.Select()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Resets the contact fields for the next QSO while keeping band, mode, reports, date, time and
    ''' own locator. The comment returns to the expedition default, received QSL to "N" and sent QSL
    ''' to the configured default.
    ''' </summary>
    Private Sub RefreshForNewQso()

        TextCall.BackColor = Color.White
        TextQth.Text = String.Empty
        TextNameOM.Text = String.Empty
        CmbQslR.Text = "N"
        CmbQslS.Text = BBL.QslsDefault
        LblCO.Text = String.Empty
        LblCountry.Text = String.Empty
        LblCq.Text = String.Empty
        TextManager.Text = String.Empty
        LblItu.Text = String.Empty
        LblPfx.Text = String.Empty
        ' Emptying the call raises TextChanged, which calls this method once more; that pass sets
        ' the same empty text, so no further event follows.
        TextCall.Text = String.Empty
        PictFlag.Image = Nothing
        LblbearingShort.Text = String.Empty
        LblbearingShort.Visible = False
        TextComment.Text = VistaLogOM.EXPCOMMENT
        TextLOC.Text = String.Empty
        TextCall.Select()

    End Sub
    ''' <summary>
    ''' Each tick writes the current UTC date and time; because TimePicker changes, its handler also
    ''' moves the end time to one minute later.
    ''' </summary>
    Private Sub TimerUtc_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerUtc.Tick
        DatePicker.Value = Now.ToUniversalTime
        TimePicker.Value = Now.ToUniversalTime
        BtnDate.BackColor = Color.Lime
        BtnDate.Text = "A"
    End Sub
    ''' <summary>
    ''' Toggles between automatic and manual time. After a restart the button shows "A" again only
    ''' at the next tick.
    ''' </summary>
    Private Sub BtnDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDate.Click
        If TimerUtc.Enabled = True Then
            BtnDate.BackColor = Color.Red
            BtnDate.Text = "M"
            TimerUtc.Stop()
        Else
            TimerUtc.Start()
        End If

    End Sub
    Private Sub TimePicker_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimePicker.ValueChanged
        ' The end time follows the start plus one minute on every change, whether from the user,
        ' the timer or LoadQso.
        TimePicker2.Value = TimePicker.Value.AddMinutes(1)
    End Sub
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        LogInDB()
    End Sub
    Private Sub CmbBanda_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CmbBanda.KeyPress
        e.Handled = True
    End Sub
    Private Sub CmbBanda_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbBanda.SelectedIndexChanged
        ' The band is remembered on selection as well as on save.
        ScriviFileIniBBlogger("MainConfiguration", "QsoDefaultBand", CmbBanda.Text)
    End Sub
    ''' <summary>
    ''' Computes bearing and distance with an empty second argument, unlike ElaboraLocator, which
    ''' uses the own locator; the distance goes to Textqrb. Fewer than four characters hides the
    ''' label.
    ''' </summary>
    Private Sub Label28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label28.Click
        If TextLOC.Text.Length >= 4 Then
            Dim bearing As ClassGeo.DIST_AZIMUTH = BBL.LocatorToBearingShort(TextLOC.Text, "")
            LblbearingShort.Text = "AZIMUTH - Short : " & bearing.ShortAz & "° " & "Long : " & bearing.LongAz & "°"
            Textqrb.Text = bearing.Dist
            bearing = Nothing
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
    ''' Runs on every locator change, including those set by lookups and LoadQso.
    ''' </summary>
    Private Sub TextLOC_TextChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextLOC.TextChanged
        ElaboraLocator()
    End Sub
    ''' <summary>
    ''' Companion window for partial-call matches; it exists only while CheckPartial is on and is
    ''' closed on uncheck or on form closing.
    ''' </summary>
    Dim fCalls As FormExpCalls
    ''' <summary>
    ''' Load restores this checkbox from the INI file, so a stored "1" opens the companion as the
    ''' form loads. It is placed right above this form with the same width, and its ShowCall event
    ''' feeds ScriviCall.
    ''' </summary>
    Private Sub CheckPartial_CheckedChanged(sender As Object, e As EventArgs) Handles CheckPartial.CheckedChanged
        Try
            If CheckPartial.Checked Then
                ScriviFileIniBBlogger("MainConfiguration", "CheckPartialCalls", "1")
                fCalls = New FormExpCalls
                AddHandler fCalls.ShowCall, AddressOf ScriviCall
                fCalls.Location = New Point(Me.Location.X, Me.Location.Y - fCalls.Height)
                fCalls.Width = Me.Width
                fCalls.Show()
            Else
                If fCalls IsNot Nothing Then
                    fCalls.Close()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' An empty call resets the form. Otherwise, with the companion open, calls of two or more
    ''' characters are sent for matching and shorter ones send an empty string: "I" sends "", "IK"
    ''' sends "IK".
    ''' </summary>
    Private Sub TextCall_TextChanged(sender As Object, e As EventArgs) Handles TextCall.TextChanged
        Try
            If TextCall.Text = "" Then
                RefreshForNewQso()
                Exit Sub
            End If
            If (fCalls IsNot Nothing) And CheckPartial.Checked Then
                If TextCall.Text.Length > 1 Then
                    fCalls.GetCallOnText(TextCall.Text)
                Else
                    fCalls.GetCallOnText("")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Receives a call chosen in the companion window; only new contacts get an immediate lookup,
    ''' and in edit mode just the text changes.
    ''' </summary>
    Private Sub ScriviCall(ByVal arg As String)
        Try
            TextCall.Text = arg
            If IDqso = 0 Then
                TextCall.Modified = True
                FindDataCall()
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The own locator needs at least six characters; otherwise a message is shown and focus
    ''' returns. A valid one is uppercased and, for new contacts, kept in strMyLocator for later new
    ''' QSOs opened in this session.
    ''' </summary>
    Private Sub TxtMyLocator_Leave(sender As Object, e As EventArgs) Handles TxtMyLocator.Leave
        If String.IsNullOrWhiteSpace(TxtMyLocator.Text) Or TxtMyLocator.Text.Length < 6 Then
            MsgBox(BBL.GetResource("NoMyWWL"), MsgBoxStyle.Critical)
            Me.TxtMyLocator.Focus()
        Else
            TxtMyLocator.Text = TxtMyLocator.Text.ToUpper
            If IDqso < 1 Then       ' 1.1.5
                strMyLocator = TxtMyLocator.Text
            End If
            ElaboraLocator()
        End If
    End Sub
    ''' <summary>
    ''' Needs at least four characters of the contact locator. The distance to the own locator goes
    ''' to Textqrb, which LogInDB stores when it is numeric.
    ''' </summary>
    Private Sub ElaboraLocator()
        If TextLOC.Text.Length >= 4 Then

            Dim bearing As ClassGeo.DIST_AZIMUTH = BBL.LocatorToBearingShort(TextLOC.Text, TxtMyLocator.Text)
            LblbearingShort.Text = "AZIMUTH - Short : " & bearing.ShortAz & "° " & "Long : " & bearing.LongAz & "°"
            Textqrb.Text = bearing.Dist
            bearing = Nothing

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
    ''' Same lookup-then-save sequence as F12.
    ''' </summary>
    Private Sub BtnSalva_Click(sender As Object, e As EventArgs)
        If TextCall.Modified Then
            FindDataCall()
        End If
        LogInDB()
    End Sub

    ''' <summary>
    ''' Persisted at once; FindDataCall reads the checkbox at each lookup, so a change applies to
    ''' the next call.
    ''' </summary>
    Private Sub ChkInternet_CheckedChanged(sender As Object, e As EventArgs) Handles ChkInternet.CheckedChanged
        If ChkInternet.Checked Then
            ScriviFileIniBBlogger("MainConfiguration", "ExpeditionInternetOn", "1")
        Else
            ScriviFileIniBBlogger("MainConfiguration", "ExpeditionInternetOn", "0")
        End If
    End Sub

    ''' <summary>
    ''' Record read by LoadQso in edit mode; LogInDB builds a new QSOLOG from the controls instead
    ''' of reusing this one.
    ''' </summary>
    Dim editQso As QSOLOG

End Class
