' Runs the maintenance screen's bulk log-repair jobs and the controls around them. Each job button
' follows the same sequence: ask for confirmation, disable the form, reset the progress bar,
' optionally build a date filter from the DXCC date pickers, and attach IncreaseJobLog to
' BBL.UpdateLogChecking. It then runs one BBL batch routine synchronously, detaches the handler,
' raises ReloadLog and re-enables the form. The award combo only fills ListResult with a
' description; the date-picker toggles, link labels and database-maintenance button are
' independent handlers.
Partial Public Class FormMaintenance
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds ListResult from scratch on every selection, starting with an empty row. A matched
    ''' award then adds its description, and some awards add a further localized reload notice. Text
    ''' that matches no Case leaves only the empty row.
    ''' </summary>
    Private Sub ComboAw_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboAw.SelectedIndexChanged

        ListResult.Items.Clear()
        ListResult.Items.Add("")

        ' Shown by default on each selection; only the vintage-countries case hides it again
        ' below.
        GroupDate.Visible = True

        ' Matching is exact and case-sensitive against the combo text, including internal spacing
        ' such as the padded "QTH     -> DCI REFERENCE". Renaming a combo entry therefore requires
        ' changing its Case label to the same string.
        Select Case ComboAw.Text
            Case "CANADAWARD"
                ListResult.Items.Add("CANADAWARD - Canadian Provinces/Territories")
            Case "C19D"
                ListResult.Items.Add("C19D - URUGUAY Certificado 19Dep.")
            Case "CCC"
                ListResult.Items.Add("CCC - Commonwealth Century Club")
            Case "CDM"
                ListResult.Items.Add("CDM - Mediterranean Certificate")
            Case "DDFM/DPF"
                ListResult.Items.Add("DDFM - Diplome des Departements Francais de la Metropole/DPF - Diplome Provinces Francais ")
                ' The StringReloadRef line is added only for the awards that carry it here, and
                ' not for every entry.
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "SWISS H26"
                ListResult.Items.Add("H26 - Swiss Cantons")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "RUSSIA/RDA"
                ListResult.Items.Add("Russian Award/Russian Districts Award")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "NORWAY WALA/WANCA"
                ListResult.Items.Add("WALA Worked All LA Award - WANCA Worked All Norwegian Communes Award")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "POLSKA/SP_POWIAT/PGA"
                ListResult.Items.Add("POLSKA Dyplom - POWIAT SPPA PGA")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "SONDER DOK"
                ListResult.Items.Add("DOK Deutschland-Diplom")
            Case "SWEDEN WASA/SCA"
                ListResult.Items.Add("Swedish Communes Award WASA/SCA ")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "TRA"
                ListResult.Items.Add("TRA - All Argentina Republic")
            Case "TPEA"
                ListResult.Items.Add("TPEA - Todos Provincias EA")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "WACE"
                ListResult.Items.Add("WACE - Worked All Chile")
            Case "WAIP"
                ListResult.Items.Add("WAIP - Worked All Italian Provinces")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "WABRA"
                ListResult.Items.Add("WABRA - Worked All Brazil")
            Case "WAS/USA CA"
                ListResult.Items.Add("WAS - Worked American States/USA COUNTIES")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "WAU"
                ListResult.Items.Add("WAU - Worked All Ukraine")
            Case "MIA>IOCA>IIA>DIE>DIFM"
                ListResult.Items.Add("Reference MIA > IOCA > IIA > DIE > DIFM + viceversa")
                'SCELTA MENU TOOL
            Case "QTH     -> DCI REFERENCE"
                ListResult.Items.Add("QTH -> DCI REFERENCE")
            Case "COMMENT -> DCI/DAI/DMI/WAIP/IIA/DLI"
                ListResult.Items.Add("COMMENT -> DCI/DAI/DMI/WAIP/IIA/DLI REFERENCE")
            Case "COMMENT -> IOTA"
                ListResult.Items.Add("COMMENT -> IOTA REFERENCE")
            Case "COMMENT -> WWFF"
                ListResult.Items.Add("COMMENT -> WWFF REFERENCE")
            Case "RAAG GREECE"
                ListResult.Items.Add("R.A.A.G. (Greece Award)")
            Case "WABP" ' Belgian Award
                ListResult.Items.Add("Worked All Belgian Provinces")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "EURA"
                ListResult.Items.Add("EURA (EUROPEAN REGIONS AWARD)")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "CCA"
                ListResult.Items.Add("C.C.A. (Croatian County Award)")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "WAHUC"
                ListResult.Items.Add("W.A.H.U.C. (Worked All Hungarian Counties)")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "ROMANIAN COUNTIES"
                ListResult.Items.Add("ROMANIA (Romanian Counties)")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "TURKISH DISTRICTS"
                ListResult.Items.Add("ATDA (All Turkish Districts Award)")
                'ITALY
            Case "DAI -> DAIN REFERENCE"
                ListResult.Items.Add("DAIN (Diploma Abbazie Insubria)")
            Case "DCI -> DCIN REFERENCE"
                ListResult.Items.Add("DCIN (Diploma Castelli Insubria)")
            Case "VINTAGE COUNTRIES 1937"
                ' This is the only branch that hides the date group, overriding the Visible = True
                ' set before the Select.
                GroupDate.Visible = False
                ListResult.Items.Add("VINTAGE COUNTRIES FOR DXCC DIAMOND CHALLENGE 2012")
            Case "ASC AWARD"
                ListResult.Items.Add("ASC AWARD -> SASC (Diploma Sezioni A.R.I.)")
            Case "ZIPCODE -> LDK"
                ListResult.Items.Add("Das Landkreis-Diplom")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
            Case "LIGHTHOUSE -> WAIL"
                ListResult.Items.Add("Worked All Italian Lighthouses")
            Case "EUCC"
                ListResult.Items.Add("EUCC (EUROPEAN COUNTIES CHALLENGE)")
                ListResult.Items.Add(ModuleGlobal.BBL.GetResource("StringReloadRef"))
        End Select

    End Sub
    ''' <summary>
    ''' Recomputes QRB data for the current station call and log name. The rows to process are
    ''' chosen by the SQL built here, and the work itself is done by BBL.SetAutoQRBglobal.
    ''' </summary>
    Private Sub BtnCheckQrb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckQrb.Click

        Dim Msg = ModuleGlobal.BBL.GetResource("String146") & " QRB Locator > Log" & Space(1) & VistaLogOM.LOGNAME
        If MsgBox(Msg, MsgBoxStyle.YesNo) <> vbYes Then
            Exit Sub
        End If
        ' Disabling the whole form blocks a second job from starting while this one runs
        ' synchronously on the UI thread.
        Me.Enabled = False

        ' Progress starts at zero. The real Maximum arrives later through the first
        ' UpdateLogChecking callback, which carries a positive row count.
        Pblog.Step = 1
        Pblog.Value = 0

        Pblog.Style = ProgressBarStyle.Blocks

        Dim CriterioData = ""

        ' QueryDateFilter returns a bare condition built from the two DXCC pickers. It is prefixed
        ' with AND here because the query below already has a WHERE clause.
        If CheckDatedxcc.Checked = True Then
            CriterioData = " AND " & QueryDateFilter(Mindatedxcc.Value, Maxdatedxcc.Value)
        End If

        ' The handler is attached only for the duration of the batch call and removed right after.
        ' This keeps progress events from reaching this form at other times.
        AddHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        Dim Sql = "SELECT id,locator FROM mylog WHERE mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
        ' Rows whose locator is shorter than four characters are excluded, so only QSOs with at
        ' least a four-character locator reach the QRB routine.
        Sql = Sql & " logname=" & CTsql(VistaLogOM.LOGNAME) & " AND LEN(LOCATOR)>=4"
        Sql = Sql & CriterioData

        BBL.SetAutoQRBglobal(Sql)
        RemoveHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        MsgBox(ModuleGlobal.BBL.GetResource("StringFineProcesso"), MsgBoxStyle.Information)

        ' Raised after the batch finishes so subscribers can reload the log view with the updated
        ' rows.
        RaiseEvent ReloadLog()

        Me.Enabled = True
        ' Resetting the bar and clearing the label returns the progress area to idle for the next
        ' job.
        Pblog.Value = 0
        LblWait.Text = ""

    End Sub

    ''' <summary>
    ''' Fills band and frequency data through BBL.SetAutoFreqGlobal. On success it records
    ''' FrequencyChecked=1 in the program's ini file.
    ''' </summary>
    Private Sub BtnCheckFreq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckFreq.Click

        Dim Msg = ModuleGlobal.BBL.GetResource("String146") & " Frequency > Log" & Space(1) & VistaLogOM.LOGNAME
        If MsgBox(Msg, MsgBoxStyle.YesNo) <> vbYes Then
            Exit Sub
        End If
        Me.Enabled = False

        Pblog.Step = 1
        Pblog.Value = 0

        Pblog.Style = ProgressBarStyle.Blocks

        Dim CriterioData = ""

        If CheckDatedxcc.Checked = True Then
            ' The frequency query has no other WHERE clause, so the date condition is joined with
            ' WHERE instead of AND.
            CriterioData = " WHERE " & QueryDateFilter(Mindatedxcc.Value, Maxdatedxcc.Value)
        End If

        AddHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        ' This query is not limited by mycall or logname, so the job covers every row in mylog, or
        ' every row in the date range when the filter is on.
        Dim Sql = "SELECT id,banda,freq,modo FROM mylog"
        Sql = Sql & CriterioData

        BBL.SetAutoFreqGlobal(Sql)
        RemoveHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        MsgBox(ModuleGlobal.BBL.GetResource("StringFineProcesso"), MsgBoxStyle.Information)

        RaiseEvent ReloadLog()

        Me.Enabled = True
        Pblog.Value = 0
        LblWait.Text = ""

        ' Written only after the job has returned, so the ini flag is not set if the batch call
        ' throws.
        ScriviFileIniBBlogger("MainConfiguration", "FrequencyChecked", "1")

    End Sub

    ''' <summary>
    ''' BBL.CheckAllDXCCinLog builds its own query and receives only the filter fragment. The
    ''' fragment starts with " AND " when dates are on and is empty when they are off.
    ''' </summary>
    Private Sub BtnCheckLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckLog.Click

        Dim Msg = ModuleGlobal.BBL.GetResource("String146") & " Country DXCC > Log" & Space(1) & VistaLogOM.LOGNAME
        If MsgBox(Msg, MsgBoxStyle.YesNo) <> vbYes Then
            Exit Sub
        End If
        Me.Enabled = False

        Pblog.Step = 1

        Pblog.Value = 0

        Pblog.Style = ProgressBarStyle.Blocks

        Dim CriterioData = ""

        If CheckDatedxcc.Checked = True Then
            CriterioData = " AND " & QueryDateFilter(Mindatedxcc.Value, Maxdatedxcc.Value)
        End If

        AddHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        BBL.CheckAllDXCCinLog(CriterioData)
        RemoveHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        MsgBox(ModuleGlobal.BBL.GetResource("StringFineProcesso"), MsgBoxStyle.Information)

        RaiseEvent ReloadLog()

        Me.Enabled = True
        Pblog.Value = 0
        LblWait.Text = ""
    End Sub

    ''' <summary>
    ''' Assigns transmit power per mode to the selected QSOs. The four numeric controls supply the
    ''' values, which are then saved as the new defaults.
    ''' </summary>
    Private Sub BtnPower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPower.Click

        Dim Msg = ModuleGlobal.BBL.GetResource("String146") & " Tx Power > Log" & Space(1) & VistaLogOM.LOGNAME
        If MsgBox(Msg, MsgBoxStyle.YesNo) <> vbYes Then
            Exit Sub
        End If

        Me.Enabled = False

        Pblog.Step = 1
        Pblog.Value = 0

        Pblog.Style = ProgressBarStyle.Blocks

        Dim CriterioData = ""

        If CheckDatedxcc.Checked = True Then
            CriterioData = " AND " & QueryDateFilter(Mindatedxcc.Value, Maxdatedxcc.Value)
        End If

        AddHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        Dim sql = "SELECT id,modo FROM mylog WHERE mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
        sql = sql & " logname=" & CTsql(VistaLogOM.LOGNAME)
        sql = sql & CriterioData

        ' The powers are passed as strings in the order digital, phone, CW, RTTY. Reordering these
        ' arguments would assign power to the wrong mode.
        BBL.SetAutoPowerGlobal(sql, PwrDigi.Value.ToString, PwrPhone.Value.ToString, PwrCw.Value.ToString, PwrRtty.Value.ToString)
        RemoveHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        MsgBox(ModuleGlobal.BBL.GetResource("StringFineProcesso"), MsgBoxStyle.Information)

        RaiseEvent ReloadLog()

        Me.Enabled = True
        Pblog.Value = 0
        LblWait.Text = ""

        ' Saved after the job, so the next session starts with the power values just applied.
        ScriviFileIniBBlogger("MainConfiguration", "DefaultPwrPhone", PwrPhone.Value)
        ScriviFileIniBBlogger("MainConfiguration", "DefaultPwrDigi", PwrDigi.Value)
        ScriviFileIniBBlogger("MainConfiguration", "DefaultPwrCW", PwrCw.Value)
        ScriviFileIniBBlogger("MainConfiguration", "DefaultPwrRTTY", PwrRtty.Value)
    End Sub

    ''' <summary>
    ''' Looks up QSL managers only for QSOs whose qsl_manager field is empty. Unlike the QRB,
    ''' frequency, DXCC and power jobs, it shows no completion message before reloading.
    ''' </summary>
    Private Sub BtnManagers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnManagers.Click

        Dim Msg = ModuleGlobal.BBL.GetResource("String146") & " Managers > Log" & Space(1) & VistaLogOM.LOGNAME
        If MsgBox(Msg, MsgBoxStyle.YesNo) <> vbYes Then
            Exit Sub
        End If

        Me.Enabled = False

        Pblog.Step = 1
        Pblog.Value = 0

        Pblog.Style = ProgressBarStyle.Blocks

        Dim CriterioData = ""

        If CheckDatedxcc.Checked = True Then
            CriterioData = " AND " & QueryDateFilter(Mindatedxcc.Value, Maxdatedxcc.Value)
        End If

        AddHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        ' Callsign and UTC date are selected alongside the id, so the manager routine receives
        ' each QSO's call and date together with its id.
        Dim sql = "SELECT id,callsign,datautc FROM mylog WHERE mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
        sql = sql & " logname=" & CTsql(VistaLogOM.LOGNAME) & " AND qsl_manager=''"
        sql = sql & CriterioData

        BBL.SetAutoManagersGlobal(sql)
        RemoveHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        RaiseEvent ReloadLog()

        Me.Enabled = True
        Pblog.Value = 0
        LblWait.Text = ""
    End Sub

    ''' <summary>
    ''' Acts as the progress callback for every job in this form, with two call shapes. A positive
    ''' rows value is a setup call that sets the bar's Maximum and resets it. Any other call reports
    ''' the current position in value.
    ''' </summary>
    Private Sub IncreaseJobLog(ByVal rows As Integer, ByVal value As Integer)

        ' The setup call exits before any label update, so the text stays as it was until the
        ' first position report.
        If rows > 0 Then
            Pblog.Maximum = rows
            Pblog.Value = 0
            Exit Sub
        End If

        ' The value must lie between 0 and the Maximum from the setup call, because
        ' ProgressBar.Value throws for values outside Minimum..Maximum. Without a setup call,
        ' Maximum stays at the bar's designer or default value.
        Pblog.Value = value

        ' The / operator yields a Double and CInt rounds it to the nearest integer. For example,
        ' Maximum 250 and value 50 give 20.0, so the label reads "...20 %". Value 1 of 250 gives
        ' 0.4, which rounds to 0.
        Dim a = 100 * Pblog.Value / Pblog.Maximum
        Dim Perc = CInt(a)

        ' A percentage that rounds to 0 shows the plain wait text, with no "0 %" suffix.
        If Perc > 0 Then
            LblWait.Text = ModuleGlobal.BBL.GetResource("StringWait") & Perc & " %"
        Else
            LblWait.Text = ModuleGlobal.BBL.GetResource("StringWait")
        End If

    End Sub

    ''' <summary>
    ''' Copies called stations from QSO comments through BBL.SetAutoCommentSWL. It is limited to the
    ''' current call and log, and to rows with an empty qsl_manager field. It shows no completion
    ''' message.
    ''' </summary>
    Private Sub BtnCheckSwl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCheckSwl.Click

        Dim Msg = ModuleGlobal.BBL.GetResource("String146") & " Comment > Call WKD - Log " & Space(1) & VistaLogOM.LOGNAME
        If MsgBox(Msg, MsgBoxStyle.YesNo) <> vbYes Then
            Exit Sub
        End If
        Me.Enabled = False

        Pblog.Step = 1
        Pblog.Value = 0

        Pblog.Style = ProgressBarStyle.Blocks

        Dim CriterioData = ""

        If CheckDatedxcc.Checked = True Then
            CriterioData = " AND " & QueryDateFilter(Mindatedxcc.Value, Maxdatedxcc.Value)
        End If

        AddHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        Dim Sql = "SELECT id,comment FROM mylog WHERE mycall=" & CTsql(VistaLogOM.MYCALL) & " AND"
        Sql = Sql & " logname=" & CTsql(VistaLogOM.LOGNAME) & " AND qsl_manager=''"
        Sql = Sql & CriterioData

        BBL.SetAutoCommentSWL(Sql)
        RemoveHandler ModuleGlobal.BBL.UpdateLogChecking, AddressOf IncreaseJobLog

        RaiseEvent ReloadLog()

        Me.Enabled = True
        Pblog.Value = 0
        LblWait.Text = ""

    End Sub
    ''' <summary>
    ''' Only the visibility of the DXCC date controls changes here. The job handlers read
    ''' CheckDatedxcc.Checked directly, whether or not the pickers are visible.
    ''' </summary>
    Private Sub CheckDatedxcc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckDatedxcc.CheckedChanged
        OpzioniCalendariDxcc()
    End Sub

    ''' <summary>
    ''' Shows or hides both DXCC date pickers and their labels together, so the pair is always in
    ''' the same state.
    ''' </summary>
    Private Sub OpzioniCalendariDxcc()
        If CheckDatedxcc.Checked = True Then
            Lblmaxdatedxcc.Visible = True
            Lblmindatedxcc.Visible = True
            Maxdatedxcc.Visible = True
            Mindatedxcc.Visible = True
        Else
            Lblmaxdatedxcc.Visible = False
            Lblmindatedxcc.Visible = False
            Maxdatedxcc.Visible = False
            Mindatedxcc.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Drives the second, separate set of date pickers. None of the queries in this form read that
    ''' set.
    ''' </summary>
    Private Sub CheckDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckDate.CheckedChanged
        OpzioniCalendari()
    End Sub

    ''' <summary>
    ''' Mirrors OpzioniCalendariDxcc for the MinDate/MaxDate controls and their labels.
    ''' </summary>
    Private Sub OpzioniCalendari()
        If CheckDate.Checked = True Then
            LblMaxDate.Visible = True
            LblMinDate.Visible = True
            MaxDate.Visible = True
            MinDate.Visible = True
        Else
            LblMaxDate.Visible = False
            LblMinDate.Visible = False
            MaxDate.Visible = False
            MinDate.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each link handler hands a URL to Process.Start with a label string as its second argument.
    ''' The two-argument overload passes that string as command-line arguments to whatever program
    ''' the shell opens for the URL.
    ''' </summary>
    Private Sub LinkFacebook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Process.Start(
       "https://social.example/groups/bblogger/", "FACEBOOK")

    End Sub

    Private Sub Linkbblogger_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles Linkbblogger.LinkClicked
        Process.Start(
     "https://www.radioclub.example/bblogger.htm", "BBLOGGER HOME PAGE")
    End Sub

    Private Sub LinkgroupIT_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkgroupIT.LinkClicked
        Process.Start(
     "https://bblogger.forum.example/", "BBLOGGER FORUM")
    End Sub

    Private Sub LinkgroupEN_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Process.Start(
         "https://groups.example/forum/bblogger_english", "BBLOGGER GROUP")
    End Sub

    Private Sub LinkEqsl_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkEqsl.LinkClicked
        Process.Start(
         "https://www.eqsl.cc", "EQSL")
    End Sub

    Private Sub LinkLotw_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLotw.LinkClicked
        Process.Start(
     "https://lotw.arrl.org/", "LOTW")
    End Sub


    Private Sub LinkHrdlog_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkHrdlog.LinkClicked
        Process.Start(
       "https://www.hrdlog.net", "HRDLOG")
    End Sub

    Private Sub LinkTorvolia_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkTorvolia.LinkClicked
        Process.Start(
      "https://www.radiosite.example", "RadioSite")
    End Sub

    Private Sub LinkOmnirig_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkOmnirig.LinkClicked
        Process.Start(
       "https://www.dxatlas.com/OmniRig", "DXATLAS")
    End Sub

    Private Sub LinkClublog_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkClublog.LinkClicked
        Process.Start(
        "https://clublog.org/", "CLUBLOG")
    End Sub

    Private Sub LinkCqfriend_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        Process.Start(
        "https://www.whsa.info", "WHSA")
    End Sub

    Private Sub LinkIz2bkt_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkIz2bkt.LinkClicked
        Process.Start(
        "https://www.iz2bkt.example", "IZ2BKT")
    End Sub

    Private Sub LinkLabel27_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel27.LinkClicked
        Process.Start(
        "https://www.qrz.com", "QRZ")
    End Sub

    ''' <summary>Opens the program's satellite list editor (Satlist.txt, one satellite per line).</summary>
    Private Sub btnSatList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSatList.Click
        ' The Using block disposes the editor form as soon as its modal dialog closes.
        ' ShowDialog(Me) keeps this form as its owner while it is open.
        Using f As New UCSATName
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Clears the preferred entries through BBL.CancellaPreferiti after a yes/no prompt.
    ''' </summary>
    Private Sub BtnClearPreferred_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClearPreferred.Click

        Dim a = MsgBox(BBL.GetResource("String230"), MsgBoxStyle.YesNo)

        ' Any answer other than Yes, including closing the box, leaves the preferred entries
        ' untouched.
        If a <> vbYes Then Exit Sub

        BBL.CancellaPreferiti()
    End Sub

    ''' <summary>
    ''' Hands database maintenance to the external BackupRestore tool and shuts this program down.
    ''' The global flags are set before Application.Exit, so shutdown code that checks them sees the
    ''' maintenance state.
    ''' </summary>
    Private Sub btnManutenzioneDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManutenzioneDB.Click

        'Esegue manutenzione del database
        Me.Cursor = Cursors.WaitCursor
        ' The form closes first, and the remaining statements still run, because Close does not
        ' end the current handler.
        Me.Close()
        BackupRestoreInCorso = True
        ' The tool is expected in the BBTools folder under the startup path. The "Manutenzione"
        ' argument selects its maintenance mode.
        System.Diagnostics.Process.Start(System.IO.Path.Combine(Application.StartupPath, "BBTools", "BackupRestore.exe"), "Manutenzione")
        ' Blocks this thread for one second after launching the tool, before setting ChiudiSubito
        ' and exiting.
        Threading.Thread.Sleep(1000)

        ChiudiSubito = True
        Application.Exit()

    End Sub

End Class
