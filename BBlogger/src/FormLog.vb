' Edits a log view (a row of the viste table) or, in award mode, a user-defined award, in one
' dialog whose tabs depend on the isNewAward flag that the caller sets before showing it.
' FormLog_Load picks the mode: the log path fills combos from enums and the database, and
' BtnSave_Click copies the controls into nVista and then calls CreaNuovaVista or AggiornaVista
' depending on nVista.ID. The award path runs LoadCmbMyAwards, which builds listOfDxccCode
' parallel to the CheckDxcc items; BtnSaveMyaward_Click and LoadThisAwardInfo depend on that index
' match. Reference lists are imported from Excel or text into an XML file named after the award.
' FormClosed clears the shared fields so the next opening starts fresh.
Imports BBlogger.ClassBBlogger

Public Class FormLog
    Public NameOflog As String
    ''' <summary>
    ''' Working copy of the log view being created or edited; the Load defaults, the stored record
    ''' and the save handlers all read and write it.
    ''' </summary>
    Dim nVista As VISTALOG
    Dim OMtemp As OM
    Public isNewAward As Boolean
    ''' <summary>
    ''' DXCC keys in the same order as the sorted CheckDxcc items, so index q of one matches index q
    ''' of the other.
    ''' </summary>
    Dim listOfDxccCode As ArrayList
    ''' <summary>
    ''' Toggled by CheckSelect on every change, independent of the checkbox's own state.
    ''' </summary>
    Dim allSelect As Boolean
    ''' <summary>
    ''' Award being edited; IDQSO = 1 marks an existing award, 0 a new one.
    ''' </summary>
    Public w As MY_AWARD

    Private Sub FormKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Shared by three buttons. Copies every control into nVista before validating, so an empty log
    ''' name or callsign returns without closing the form. Any exception is swallowed and the form
    ''' closes anyway.
    ''' </summary>
    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click, Button1.Click, Button2.Click
        Try
            With nVista
                ' Only log type index 1 shows the portable option, so for any other type portable
                ' is forced off regardless of the hidden checkbox.
                If CmbTipoLog.SelectedIndex <> 1 Then
                    .Portable = False
                Else
                    .Portable = opt_portable.Checked
                End If
                .WithScore = CheckScore.Checked
                .AWD_REF = CmbAttivazione.Text.Trim()
                ' Spaces become underscores, so "My Log" is stored as "My_Log".
                .LOGNAME = TextLog.Text.Replace(" ", "_")
                .MYCALL = CmbMycall.Text
                ' CmbTipoLog is filled from Enum.GetNames in Load, so the selected index maps onto
                ' TipoLOG only while the enum's values run 0, 1, 2 in that order.
                .TIPOLOG = CType(CmbTipoLog.SelectedIndex, TipoLOG)
                .EXPTYPE = CmbAwdType.Text
                .EXPCOMMENT = TextCommentExp.Text
                .FAVORITEBANDS = String.Empty
                .FAVORITEMODES = String.Empty
                .UsaHrdlog = IIf(CheckHrdlog.Checked, "Y", "N")
                .UsaENZOLOG = IIf(ChecKEnzoLog.Checked, "Y", "N")
                .UsaCLUBLOG = IIf(CheckClubLog.Checked, "Y", "N")
                .UsaEQSLLOG = IIf(CheckEqsl.Checked, "Y", "N")
            End With
            If TextLog.Text.Trim = String.Empty Or CmbMycall.Text = String.Empty Then Exit Sub
            ' Builds one flag per enum item in list order, each followed by ';'. For example,
            ' three modes with the first and third checked give "1;0;1;". LoadFavorite reads this
            ' back by position.
            For q As Int16 = 0 To CheckedMode.Items.Count - 1
                nVista.FAVORITEMODES &= IIf(CheckedMode.GetItemChecked(q), "1", "0") & ";"
            Next
            For q As Int16 = 0 To CheckedBands.Items.Count - 1
                nVista.FAVORITEBANDS &= IIf(CheckedBands.GetItemChecked(q), "1", "0") & ";"
            Next

            ' A positive ID means the record came from the database, so it is updated; otherwise a
            ' new row is inserted.
            If nVista.ID > 0 Then
                AggiornaVista()
            Else
                ' Type index 1 needs both a reference and an award type; the missing field gets
                ' focus and the form stays open.
                If CmbAttivazione.Text = "" And CmbTipoLog.SelectedIndex = 1 Then
                    MsgBox(BBL.GetResource("MsgInsertRef"), MsgBoxStyle.Exclamation)
                    CmbAttivazione.Select()
                    Exit Sub
                ElseIf CmbAwdType.Text = "" And CmbTipoLog.SelectedIndex = 1 Then
                    MsgBox("Award??", MsgBoxStyle.Critical)
                    CmbAwdType.Select()
                    Exit Sub
                Else
                    CreaNuovaVista()
                End If
            End If
        Catch ex As Exception
        End Try
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clearing isNewAward here means the next opening shows the log tabs unless the caller sets
    ''' the flag again.
    ''' </summary>
    Private Sub FormLog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        nVista = Nothing
        OMtemp = Nothing
        isNewAward = False
        w = Nothing
    End Sub
    Private Sub FormLog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' In award mode the log tabs are removed inside LoadCmbMyAwards and none of the log setup
        ' below runs.
        If isNewAward = False Then
            TabControl1.TabPages.Remove(TabAwd)
        Else
            LoadCmbMyAwards()
            Exit Sub
        End If
        ' Defaults for a new log. When NameOflog is set, they are replaced further down with the
        ' stored record.
        With nVista
            .Portable = False
            .WithScore = False
            .AWD_REF = String.Empty
            .LOGNAME = String.Empty
            .MYCALL = String.Empty
            .TIPOLOG = TipoLOG.HUNTER
            .ID = 0
            .EXPTYPE = String.Empty
            .EXPCOMMENT = String.Empty
            .FAVORITEBANDS = String.Empty
            .FAVORITEMODES = String.Empty
            .CustomModes = Nothing
            .UsaHrdlog = "N"
            .UsaENZOLOG = "N"
            .UsaCLUBLOG = "N"
            .UsaEQSLLOG = "N"
        End With
        LblAttivazione.Text = BBL.GetResource("String99")
        LblNomeLog.Text = BBL.GetResource("String101")
        LblTipoLog.Text = BBL.GetResource("String100")
        LblCommentExp.Text = BBL.GetResource("String98")
        CheckHrdlog.Text = BBL.GetResource("String187") + " > HrdLog.net"
        ChecKEnzoLog.Text = BBL.GetResource("String187") + " > QRZLog.org"
        CheckClubLog.Text = BBL.GetResource("String187") + " > ClubLog.org"
        CheckEqsl.Text = BBL.GetResource("String187") + " > eQSL.cc"
        MenuDelSelection.Text = BBL.GetResource("MsgDeleteLog").Replace("LOG", "Mode")

        ' Combo order follows the enum declaration, which is what BtnSave_Click's index cast and
        ' the favourites string both rely on.
        Dim myModes() As String = [Enum].GetNames(GetType(TipoLOG))
        For Each item As String In myModes
            CmbTipoLog.Items.Add(item)
        Next
        Dim listModes() As String = [Enum].GetNames(GetType(OMMode))
        For Each item As String In listModes
            CheckedMode.Items.Add(item)
        Next
        Dim listBands() As String = [Enum].GetNames(GetType(OMBand))
        For Each item As String In listBands
            ' Underscores are dropped only from the display text; the position in the list still
            ' identifies the band.
            CheckedBands.Items.Add(item.Replace("_", ""))
        Next
        ' Upload options start hidden and unchecked. They appear only when the matching
        ' credentials exist, either in the stored view (edit) or in the selected operator (new).
        CheckHrdlog.Visible = False
        CheckHrdlog.Checked = False
        ChecKEnzoLog.Checked = False
        ChecKEnzoLog.Visible = False
        CheckClubLog.Visible = False
        CheckClubLog.Checked = False
        CheckEqsl.Visible = False
        CheckEqsl.Checked = False
        box_attiva.Visible = False
        opt_portable.Checked = True
        CheckScore.Checked = False
        CheckScore.Visible = False
        Try
            Dim reader As OleDb.OleDbDataReader = Nothing
            Dim strSQL = "SELECT mycall FROM tabellauser order by mycall asc"

            ' Fills the callsign list from the operator table in alphabetical order; a failed open
            ' leaves the list empty.
            If BBL.OpenReaderOnDataBase(strSQL, reader) = SqlState.ExecSqlOk Then
                If reader.HasRows Then
                    While reader.Read()
                        CmbMycall.Items.Add(reader("MYCALL"))
                    End While
                End If
                reader.Close()
            End If
            reader = Nothing

            ' Editing an existing log: the identity fields are locked, which is why AggiornaVista
            ' never writes mycall, type, award type or reference back to viste.
            If NameOflog <> "" Then
                nVista = BBL.GetMyVistaData(NameOflog)
                CmbMycall.Enabled = False
                CmbTipoLog.Enabled = False
                CmbAwdType.Enabled = False
                CmbAttivazione.Enabled = False
                With nVista
                    TextLog.Text = .LOGNAME
                    CmbMycall.Text = .MYCALL
                    CmbTipoLog.Text = .TIPOLOG.ToString()
                    CmbAwdType.Text = .EXPTYPE
                    CmbAttivazione.Text = .AWD_REF
                    TextCommentExp.Text = .EXPCOMMENT
                    opt_portable.Checked = .Portable
                    CheckScore.Checked = .WithScore
                End With
                If nVista.CodeHRDNet <> "" Then
                    CheckHrdlog.Visible = True
                    CheckHrdlog.Checked = IIf(nVista.UsaHrdlog = "Y", True, False)
                End If
                ' The second service's option is offered only when its stored user contains a '-'.
                If nVista.ENZOUSER <> "" Then
                    If nVista.ENZOUSER.Contains("-") Then
                        ChecKEnzoLog.Visible = True
                        ChecKEnzoLog.Checked = IIf(nVista.UsaENZOLOG = "Y", True, False)
                    End If
                End If
                If nVista.ClubLogMail <> "" And nVista.ClubLogPSW <> "" Then
                    CheckClubLog.Visible = True
                    CheckClubLog.Checked = IIf(nVista.UsaCLUBLOG = "Y", True, False)
                End If

                If nVista.EQSLPSW <> "" And nVista.EQSLUSER <> "" Then
                    CheckEqsl.Visible = True
                    CheckEqsl.Checked = IIf(nVista.UsaEQSLLOG = "Y", True, False)
                End If
            Else
                ' Custom modes cannot be added before the log exists, because BtnAddMode_Click
                ' saves them only when nVista.ID > 0.
                BtnAddMode.Enabled = False
                ' Selecting index 0 raises CmbMycall_SelectedIndexChanged, which may force type
                ' index 2 for an SWL operator. The test below keeps that choice instead of
                ' overwriting it with HUNTER. With no callsigns at all, this line throws, and the
                ' catch skips the remaining loads.
                CmbMycall.SelectedIndex = 0
                If CmbTipoLog.SelectedIndex <> 2 Then
                    CmbTipoLog.Text = TipoLOG.HUNTER.ToString()
                End If
            End If
            LoadFavorite()
            LoadAward()
            LoadCustomModes()
            TextLog.Select()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' When editing, shows the modes stored in the view. For a new log, shows the list from the
    ''' viste table, all pre-checked.
    ''' </summary>
    Private Sub LoadCustomModes()
        Try
            If NameOflog <> "" Then
                For Each m As String In nVista.CustomModes
                    CheckedModeCustom.Items.Add(m, True)
                Next
            Else
                Dim reader2 As OleDb.OleDbDataReader = Nothing
                Dim strSQL = "SELECT custommodes from viste"
                If BBL.OpenReaderOnDataBase(strSQL, reader2) = SqlState.ExecSqlOk Then
                    If reader2.HasRows Then
                        While reader2.Read()
                            ' Split always returns at least one element, so the loop stops after
                            ' the first row it reads. The list comes from that row alone, and
                            ' empty pieces such as the one after a trailing ';' are skipped.
                            Dim modes() As String = NTV(reader2("CUSTOMMODES"), "").ToString().Split(";"c)
                            If modes.Length > 0 Then
                                For q As Int16 = 0 To modes.Length - 1
                                    If modes(q) <> "" Then
                                        CheckedModeCustom.Items.Add(modes(q), True)
                                    End If
                                Next
                                Exit While
                            End If
                        End While
                    End If
                    reader2.Close()
                End If
                reader2 = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Award mode setup. Lists every country, pre-checking the user's own state only for a new
    ''' award (IDQSO = 0), then loads the stored award when IDQSO = 1.
    ''' </summary>
    Private Sub LoadCmbMyAwards()
        Try
            Dim counter As Int16 = 0
            listOfDxccCode = New ArrayList
            ' The award page is selected first: Mono leaves the page that follows a removed selected page hidden.
            TabControl1.SelectedTab = TabAwd
            TabControl1.TabPages.Remove(TabDati)
            TabControl1.TabPages.Remove(TabModeBands)
            For Each el As DictionaryEntry In BBL.ObjDxcc.ListCountriesDel
                If el.Value.ToString.ToUpper = VistaLogOM.VarUser.STATE.ToUpper Then
                    If w.IDQSO = 0 Then
                        CheckDxcc.Items.Add(el.Value, True)
                    Else
                        CheckDxcc.Items.Add(el.Value, False)
                    End If
                Else
                    CheckDxcc.Items.Add(el.Value, False)
                End If
            Next

            ' Turning on sorting reorders the items just added, so listOfDxccCode must be built
            ' after this line.
            CheckDxcc.Sorted = True
            ' Scrolls the list so the first checked country is visible.
            For counter = 0 To CheckDxcc.Items.Count - 1
                If CheckDxcc.GetItemCheckState(counter) = CheckState.Checked Then
                    CheckDxcc.TopIndex = counter
                    Exit For
                End If
            Next
            ' Looks up each sorted name's key to keep listOfDxccCode aligned by index. If two
            ' countries share a name, both get the first key found.
            For counter = 0 To CheckDxcc.Items.Count - 1
                For Each el As DictionaryEntry In BBL.ObjDxcc.ListCountriesDel
                    If el.Value = CheckDxcc.Items(counter).ToString() Then
                        listOfDxccCode.Add(el.Key)
                        Exit For
                    End If
                Next
            Next
            ' The import button stays hidden for a new award, because the XML file is named after
            ' an award that must be saved first.
            If w.IDQSO = 1 Then LoadThisAwardInfo() Else BtnLoadFile.Visible = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Restores the favourite flags written by BtnSave_Click. Each "1" or "0" converts to True or
    ''' False for the item at the same position. An empty string checks every item.
    ''' </summary>
    Private Sub LoadFavorite()
        Try
            If nVista.FAVORITEBANDS.Length >= 1 Then
                Dim stringbands As String() = nVista.FAVORITEBANDS.Split(";"c)
                For i As Int16 = 0 To CheckedBands.Items.Count - 1
                    ' If the stored string has fewer flags than the list has items, the index runs
                    ' out of range. The catch then stops here, and the remaining items keep their
                    ' current state.
                    CheckedBands.SetItemChecked(i, stringbands(i))
                Next
            Else
                For i As Int16 = 0 To CheckedBands.Items.Count - 1
                    CheckedBands.SetItemChecked(i, True)
                Next
            End If
        Catch ex As Exception

        End Try
        ' Bands and modes sit in separate Try blocks, so a failure in one still lets the other
        ' load.
        Try
            If nVista.FAVORITEMODES.Length >= 1 Then
                Dim stringmode As String() = nVista.FAVORITEMODES.Split(";"c)
                For i As Int16 = 0 To CheckedMode.Items.Count - 1
                    CheckedMode.SetItemChecked(i, stringmode(i))
                Next
            Else
                For i As Int16 = 0 To CheckedMode.Items.Count - 1
                    CheckedMode.SetItemChecked(i, True)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fixed list of award types for the activation combo; typing is still allowed, and
    ''' CmbAwdType_KeyPress uppercases it.
    ''' </summary>
    Private Sub LoadAward()
        CmbAwdType.Items.Add("DAV")
        CmbAwdType.Items.Add("DME")
        CmbAwdType.Items.Add("DMF")
        CmbAwdType.Items.Add("DVGE")
        CmbAwdType.Items.Add("LIGHTHOUSES")
        CmbAwdType.Items.Add("SOTA")
        CmbAwdType.Items.Add("WASL")
        CmbAwdType.Items.Add("WHSA")
        CmbAwdType.Items.Add("WLOTA")
        CmbAwdType.Items.Add("WVA")
        'IOTA AWARDs .....
        CmbAwdType.Items.Add("CISA")
        CmbAwdType.Items.Add("DIA")
        CmbAwdType.Items.Add("DIE")
        CmbAwdType.Items.Add("DIEI")
        CmbAwdType.Items.Add("DIFM")
        CmbAwdType.Items.Add("DIFO")
        CmbAwdType.Items.Add("DIP")
        CmbAwdType.Items.Add("GIA")
        CmbAwdType.Items.Add("GIOTA")
        CmbAwdType.Items.Add("IIA_NEW")
        CmbAwdType.Items.Add("IOCA")
        CmbAwdType.Items.Add("IOSA")
        CmbAwdType.Items.Add("IOTA")
        CmbAwdType.Items.Add("JIA")
        CmbAwdType.Items.Add("RRA")
        CmbAwdType.Items.Add("SCOTIA")
        CmbAwdType.Items.Add("SPIA")
        CmbAwdType.Items.Add("USISL")
        'END IOTA

        CmbAwdType.Items.Add("BCA")
        CmbAwdType.Items.Add("CASHOTA")
        CmbAwdType.Items.Add("COTA")
        CmbAwdType.Items.Add("DAI")
        CmbAwdType.Items.Add("DAS")
        CmbAwdType.Items.Add("DCE")
        CmbAwdType.Items.Add("DCFP")
        CmbAwdType.Items.Add("DCI")
        CmbAwdType.Items.Add("DCIN")
        CmbAwdType.Items.Add("DCS")
        CmbAwdType.Items.Add("DDI")
        CmbAwdType.Items.Add("DFCF")
        CmbAwdType.Items.Add("DMHP")
        CmbAwdType.Items.Add("GCOTA")
        CmbAwdType.Items.Add("IDCA")
        CmbAwdType.Items.Add("IDES")
        CmbAwdType.Items.Add("RHO")
        CmbAwdType.Items.Add("S5_WCA")
        CmbAwdType.Items.Add("SCA_OM")
        CmbAwdType.Items.Add("WCA")
        CmbAwdType.Items.Add("ZWP")
        CmbAwdType.Items.Add("WWFF")
        CmbAwdType.Items.Add("ASC_AWARD")
        CmbAwdType.Items.Add("DLI")
        CmbAwdType.Items.Add("DMI")
        CmbAwdType.Items.Add("DPI")

    End Sub
    ''' <summary>
    ''' Inserts a new viste row from nVista; on success NameOflog takes the new name so the form now
    ''' refers to it.
    ''' </summary>
    Private Sub CreaNuovaVista()
        Try
            ' awd_enum packs the portable and score flags as "portable;score". For example,
            ' portable on and score off give "1;0".
            Dim awdp As String = IIf(nVista.Portable, "1", "0") & ";" & IIf(nVista.WithScore, "1", "0")
            Dim sqlq As String = ""
            Dim StrCustomModes As String = ""
            For m As Int16 = 0 To Me.CheckedModeCustom.Items.Count - 1
                StrCustomModes &= Me.CheckedModeCustom.Items(m) & ";"
            Next
            ' A log saved with no custom modes gets "FT8;" as its list.
            If StrCustomModes = "" Then StrCustomModes = "FT8" & ";"
            sqlq = "INSERT INTO viste ("
            sqlq += "mycall,"
            sqlq += "logname,"
            sqlq += "tipolog,"
            sqlq += "awd_ref,"
            sqlq += "awd_enum,"
            sqlq += "exptype,"
            sqlq += "expcomment,"
            sqlq += "favoritebands,"
            sqlq += "favoritemodes,"
            sqlq += "hrdlog,"
            sqlq += "enzolog,"
            sqlq += "clublog,"
            sqlq += "eqsllog,"
            sqlq += "custommodes"

            sqlq += ") VALUES ("
            sqlq += CTsql(nVista.MYCALL) & ","
            sqlq += CTsql(nVista.LOGNAME) & ","
            ' The log type is stored as its numeric enum value, not its name.
            sqlq += CStr(nVista.TIPOLOG) & ","
            sqlq += CTsql(nVista.AWD_REF) & ","
            sqlq += CTsql(awdp) & ","
            sqlq += CTsql(nVista.EXPTYPE) & ","
            sqlq += CTsql(nVista.EXPCOMMENT) & ","
            sqlq += CTsql(nVista.FAVORITEBANDS) & ","
            sqlq += CTsql(nVista.FAVORITEMODES) & ","
            sqlq += CTsql(nVista.UsaHrdlog) & ","
            sqlq += CTsql(nVista.UsaENZOLOG) & ","
            sqlq += CTsql(nVista.UsaCLUBLOG) & ","
            sqlq += CTsql(nVista.UsaEQSLLOG) & ","
            sqlq += CTsql(StrCustomModes) & ")"

            If BBL.ExecSqlOnDBLog(sqlq) = SqlState.ExecSqlOk Then
                MsgBox(BBL.GetResource("MsgLogCreateok"), MsgBoxStyle.Information)
                NameOflog = nVista.LOGNAME
            Else
                ' Any result other than success is reported as a duplicate log name.
                MsgBox(BBL.GetResource("MsgLogDuplicate"), MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Updates the view by ID, then renames the QSO rows that belong to it. The QSO update runs
    ''' only if the view update succeeded.
    ''' </summary>
    Private Sub AggiornaVista()

        Dim awdp As String = ""
        awdp = IIf(nVista.Portable, "1", "0") & ";" & IIf(nVista.WithScore, "1", "0")
        Dim sqlq As String = "UPDATE viste SET logname= " & CTsql(nVista.LOGNAME) & ","
        sqlq += "awd_enum= " & CTsql(awdp) & ","
        sqlq += "expcomment= " & CTsql(nVista.EXPCOMMENT) & ","
        sqlq += "favoritebands= " & CTsql(nVista.FAVORITEBANDS) & ","
        sqlq += "favoritemodes= " & CTsql(nVista.FAVORITEMODES) & ","
        sqlq += "hrdlog= " & CTsql(nVista.UsaHrdlog) & ","
        sqlq += "enzolog= " & CTsql(nVista.UsaENZOLOG) & ","
        sqlq += "clublog= " & CTsql(nVista.UsaCLUBLOG) & ","
        sqlq += "eqsllog= " & CTsql(nVista.UsaEQSLLOG)
        sqlq += " WHERE ID=" & CStr(nVista.ID)
        If BBL.ExecSqlOnDBLog(sqlq) = SqlState.ExecSqlOk Then
            sqlq = "UPDATE mylog SET "
            sqlq += "logname=" & CTsql(nVista.LOGNAME) & ","
            sqlq += "tipo_log= " & CStr(nVista.TIPOLOG)
            ' NameOflog still holds the old name here, because it is reassigned only at the end.
            ' That is how the WHERE clause finds the QSOs to rename.
            sqlq += " WHERE logname=" & CTsql(NameOflog)
            sqlq += " and mycall= " & CTsql(nVista.MYCALL)
            If BBL.ExecSqlOnDBLog(sqlq) = SqlState.ExecSqlOk Then
                ' For an expedition log, the user may copy the comment into every QSO of the log,
                ' matched by its new name.
                If nVista.TIPOLOG = TipoLOG.EXPEDITIONER Then
                    If MsgBox(BBL.GetResource("MsgLogUpdatecomment") & Space(1) & nVista.LOGNAME, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        sqlq = "UPDATE mylog SET comment=" & CTsql(nVista.EXPCOMMENT) & ""
                        sqlq += " WHERE logname=" & CTsql(nVista.LOGNAME)
                        BBL.ExecSqlOnDBLog(sqlq)
                    End If
                End If
                ' If the edited view is the one in use, it is reloaded so the rest of the program
                ' sees the changes, and the terminal's band combo is rebuilt when a terminal is
                ' open.
                If VistaLogOM.ID = nVista.ID Then
                    VistaLogOM = Nothing
                    VistaLogOM = BBL.GetMyVistaData(nVista.LOGNAME)
                    If Not IsNothing(Terminale) Then Terminale.LoadComboBand()
                End If
                MsgBox(BBL.GetResource("MsgLogUpdateOk"), MsgBoxStyle.Information)
                NameOflog = nVista.LOGNAME
            End If
        End If
    End Sub

    ''' <summary>
    ''' Everything is hidden first, then only type index 1 shows the reference, award type, comment
    ''' and activation box.
    ''' </summary>
    Private Sub CmbTipoLog_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbTipoLog.SelectedIndexChanged
        CmbAttivazione.Visible = False
        LblAttivazione.Visible = False
        CmbAwdType.Visible = False
        LblCommentExp.Visible = False
        TextCommentExp.Visible = False
        LblAward.Visible = False
        box_attiva.Visible = False
        If CmbTipoLog.SelectedIndex = 1 Then
            CmbAttivazione.Visible = True
            LblAttivazione.Visible = True
            CmbAwdType.Visible = True
            LblCommentExp.Visible = True
            TextCommentExp.Visible = True
            LblAward.Visible = False
            box_attiva.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Reads the chosen operator's profile into OMtemp. An SWL operator is forced to type index 2
    ''' with the type combo locked.
    ''' </summary>
    Private Sub CmbMycall_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbMycall.SelectedIndexChanged
        OMtemp = Nothing
        OMtemp.MYCALL = CmbMycall.Text
        BBL.GetMyDataOM(OMtemp)
        If OMtemp.TYPEOM = TipoOM.SWL Then
            CmbAttivazione.Visible = False
            LblAttivazione.Visible = False
            LblCommentExp.Visible = False
            TextCommentExp.Visible = False
            CmbAwdType.Visible = False
            CmbTipoLog.SelectedIndex = 2
            CmbTipoLog.Enabled = False
            box_attiva.Visible = False
        Else
            CmbTipoLog.Enabled = True
        End If
        ' Only a new log takes its upload options from the operator profile. When editing, Load
        ' has already set them from the stored view.
        If NameOflog = "" Then
            CheckHrdlog.Visible = False
            CheckHrdlog.Checked = False
            ChecKEnzoLog.Checked = False
            ChecKEnzoLog.Visible = False
            CheckClubLog.Visible = False
            CheckClubLog.Checked = False
            CheckEqsl.Visible = False
            CheckEqsl.Checked = False

            If OMtemp.CodeHRDNet <> "" Then CheckHrdlog.Visible = True
            If OMtemp.ENZO_USER <> "" Then
                If OMtemp.ENZO_USER.Contains("-") Then
                    ChecKEnzoLog.Visible = True
                End If
            End If
            If OMtemp.CLUBLOG_MAIL <> "" And OMtemp.CLUBLOG_PSW <> "" Then CheckClubLog.Visible = True
            If OMtemp.EQSLPSW <> "" And OMtemp.EQSLUSER <> "" Then CheckEqsl.Visible = True
        End If
    End Sub
    Private Sub CmbAwdType_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CmbAwdType.KeyPress
        If Char.IsLetter(e.KeyChar) Then
            e.KeyChar = Char.ToUpper(e.KeyChar)
        End If
    End Sub
    ''' <summary>
    ''' Any change of award type clears the reference list. WHSA fills it with the references for
    ''' the user's DXCC, pre-selects the first, and turns scoring on.
    ''' </summary>
    Private Sub CmbAwdType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbAwdType.SelectedIndexChanged
        CmbAttivazione.Items.Clear()
        CmbAttivazione.Text = ""
        CheckScore.Visible = False
        CheckScore.Checked = False
        If CmbAwdType.Text = "WHSA" Then
            Dim lists As New ArrayList
            Dim ObjAwd As New ClassAward
            ObjAwd.GetListOfWHSA(VistaLogOM.VarUser.DXCC_CODE, lists)
            For Each el As String In lists
                CmbAttivazione.Items.Add(el)
            Next
            If CmbAttivazione.Text = "" And CmbAttivazione.Items.Count > 0 Then CmbAttivazione.SelectedIndex = 0
            CheckScore.Visible = True
            CheckScore.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Saves the award only when it has a name, storing the checked countries as a comma-separated
    ''' list of DXCC keys.
    ''' </summary>
    Private Sub BtnSaveMyaward_Click(sender As Object, e As EventArgs) Handles BtnSaveMyaward.Click
        Try
            If TextMyAWDname.Text <> "" Then
                Dim response As SqlState = SqlState.ExecSqlUnknow
                With w
                    .AWD_NAME = TextMyAWDname.Text.Replace(" ", "_")
                    .AWD_DESCR = TextMyAWDdescr.Text
                    .AWD_GRANT = ""
                    .AWD_REF = ""
                    .AWD_DXCC = ""
                    .ValidWWFF = IIf(CheckWWFF.Checked, 1, 0)
                    For q As Int16 = 0 To CheckDxcc.Items.Count - 1
                        If CheckDxcc.GetItemChecked(q) = True Then
                            ' Index q of CheckDxcc matches index q of listOfDxccCode, so checked
                            ' items at positions 0 and 2 with keys A and C give "A,C," before the
                            ' trailing comma is cut.
                            w.AWD_DXCC &= listOfDxccCode(q) & ","
                        End If
                    Next
                    If w.AWD_DXCC.EndsWith(",") Then w.AWD_DXCC = w.AWD_DXCC.Substring(0, w.AWD_DXCC.Length - 1)
                End With

                If w.IDQSO = 1 Then
                    response = BBL.UpdateMyAwards(w)
                Else
                    response = BBL.AddNewMyAwards(w)
                End If
                ' Only success and duplicate are reported; any other result leaves the form
                ' silent.
                If response = SqlState.ExecSqlOk Then
                    MsgBox(BBL.GetResource("StringSuccesso"), MsgBoxStyle.Information)
                    ' Once the award exists, its reference file can be imported.
                    BtnLoadFile.Visible = True
                ElseIf response = SqlState.ExecSqlDuplicate Then
                    MsgBox("Award Duplicate!  - > " & w.AWD_NAME, MsgBoxStyle.Information)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks or unchecks every country on each toggle, starting with check-all on the first
    ''' change.
    ''' </summary>
    Private Sub CheckSelect_CheckedChanged(sender As Object, e As EventArgs) Handles CheckSelect.CheckedChanged
        allSelect = Not allSelect
        For counter As Int16 = 0 To CheckDxcc.Items.Count - 1
            CheckDxcc.SetItemChecked(counter, allSelect)
        Next
    End Sub
    ''' <summary>
    ''' Fills the award tab from the stored award. The name is made read-only because it also names
    ''' the reference XML file.
    ''' </summary>
    Private Sub LoadThisAwardInfo()
        Try
            Dim p As Int16 = 0
            Dim x As Int16 = 0
            BBL.LoadInfoMyAwards(w)
            TextMyAWDdescr.Text = w.AWD_DESCR
            TextMyAWDname.Text = w.AWD_NAME
            TextMyAWDname.ReadOnly = True
            CheckWWFF.Checked = CBool(w.ValidWWFF)
            ' Checks each stored DXCC key by finding its position in listOfDxccCode. x ends up as
            ' the first non-zero matching position, so keys at positions 5 and 9 give x = 5. That
            ' item is then selected, which scrolls it into view.
            For Each el As String In w.AWD_DXCC.Split(","c)
                p = 0
                For Each kl As String In listOfDxccCode
                    If kl = el Then
                        CheckDxcc.SetItemChecked(p, True)
                        If x <> 0 Then Exit For
                        x = p
                        Exit For
                    End If
                    p += 1
                Next
            Next
            CheckDxcc.SelectedIndex = x

            ' The import writes this same path, so an existing file means references are already
            ' loaded.
            Dim xmlpath As String = Application.StartupPath & "\filesaward\" & w.AWD_NAME & ".xml"
            If System.IO.File.Exists(xmlpath) Then
                LblFileAward.Text = xmlpath
            End If
            ' Awards valid for WWFF hide the import button.
            BtnLoadFile.Visible = Not CBool(w.ValidWWFF)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Imports a reference list from the chosen file, choosing the reader by extension, then shows
    ''' the XML path if a file now exists.
    ''' </summary>
    Private Sub BtnLoadFile_Click(sender As Object, e As EventArgs) Handles BtnLoadFile.Click
        Try
            Dim ofd As New OpenFileDialog
            ofd.InitialDirectory = "c:\"
            ofd.Filter = "File Excel/Txt |*.xls;*.xlsx;*.txt"

            If ofd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The extension test ignores case.
                If ofd.FileName.EndsWith(".xls", StringComparison.OrdinalIgnoreCase) Or ofd.FileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                    GetReferenceExcel(ofd.FileName)
                ElseIf ofd.FileName.EndsWith(".txt", StringComparison.OrdinalIgnoreCase) Then
                    GetReferenceTxt(ofd.FileName)
                End If

                Dim xmlpath As String = Application.StartupPath & "\filesaward\" & w.AWD_NAME & ".xml"
                If System.IO.File.Exists(xmlpath) Then
                    LblFileAward.Text = xmlpath
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads columns 1 to 3 through late-bound Excel automation into a table of reference,
    ''' description and locator. Row 1 is the header and is skipped. After confirmation, the table
    ''' overwrites the award's XML file.
    ''' </summary>
    Private Sub GetReferenceExcel(ByVal fileName As String)
        Dim ExcelApp As Object = Nothing
        Dim WorkBook As Object = Nothing
        Dim WorkSheet As Object = Nothing
        Try
            Dim nrow As Int32 = 0
            Dim CountrowsUsed As Int32 = 0
            Dim tabletoreference As New DataTable
            Dim r As DataRow
            Dim hasLocator As Boolean = False
            tabletoreference.TableName = TextMyAWDname.Text
            tabletoreference.Columns.Add("r", GetType(String))
            tabletoreference.Columns.Add("d", GetType(String))
            tabletoreference.Columns.Add("l", GetType(String))
            ' The thread culture is set to en-US for the automation calls and restored from
            ' BBL.MyCulture at the end, even after an error.
            System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.CreateSpecificCulture("en-US")

            ExcelApp = CreateObject("Excel.Application")
            WorkBook = ExcelApp.Workbooks.Open(fileName)
            WorkSheet = ExcelApp.Worksheets(1)
            CountrowsUsed = WorkSheet.UsedRange.Rows.Count
            Try
                ' The locator column is kept only when the header of column 3 reads "WWL" (any
                ' case); a missing header cell just leaves it off.
                If (ExcelApp.cells(1, 3).value.ToString.ToUpper = "WWL") Then
                    hasLocator = True
                End If
            Catch
            End Try

            If CountrowsUsed > 0 Then
                Me.Cursor = Cursors.WaitCursor
                For nrow = 2 To CountrowsUsed
                    Application.DoEvents()
                    Try
                        ' A row whose first cell is empty or has no value is skipped, because its
                        ' inner catch swallows the error. References are uppercased; a missing
                        ' description or locator becomes "".
                        If ExcelApp.cells(nrow, 1).value.ToString <> "" Then
                            r = tabletoreference.NewRow()
                            r("r") = ExcelApp.cells(nrow, 1).value.ToString.ToUpper
                            r("d") = ExcelApp.cells(nrow, 2).value & ""
                            r("l") = ExcelApp.cells(nrow, 3).value & ""
                            tabletoreference.Rows.Add(r)
                        End If
                    Catch
                    End Try
                Next
                If (tabletoreference.Rows.Count > 0) Then
                    ' Without a locator header, the column is dropped before writing, so the XML
                    ' has only reference and description.
                    If Not (hasLocator) Then tabletoreference.Columns.Remove("l")
                    If MsgBox(BBL.GetResource("String195") & " ->  " & Dir(fileName) & vbCrLf & " in Award -> " & TextMyAWDname.Text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' The file name uses the award name with spaces replaced by underscores,
                        ' matching the name BtnSaveMyaward_Click stores.
                        Dim xmlpath As String = Application.StartupPath & "\filesaward\" & TextMyAWDname.Text.Replace(" ", "_") & ".xml"
                        If System.IO.File.Exists(xmlpath) Then System.IO.File.Delete(xmlpath)
                        tabletoreference.WriteXml(xmlpath)
                        MsgBox(BBL.GetResource("StringSuccesso"), MsgBoxStyle.Information)
                    End If

                End If

            End If

        Catch ex As Exception
            MsgBox("Error reading file excel", MsgBoxStyle.Critical)
        End Try
        Try
            ' Excel is quit and the COM objects released whether or not the import worked; each
            ' step has its own catch so one failure does not stop the others.
            If ExcelApp IsNot Nothing Then ExcelApp.quit()
        Catch
        End Try
        Try
            BBlogger.releaseObject(ExcelApp)
            BBlogger.releaseObject(WorkSheet)
            BBlogger.releaseObject(WorkBook)
        Catch

        End Try
        System.Threading.Thread.CurrentThread.CurrentCulture = BBL.MyCulture
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Text variant of the import: one reference per CRLF line, fields separated by ';', first line
    ''' as header. Empty lines are dropped by the split.
    ''' </summary>
    Private Sub GetReferenceTxt(ByVal fileName As String)
        Try
            Dim reader As IO.StreamReader = Nothing
            Dim tabletoreference As New DataTable
            Dim r As DataRow
            Dim str() As String
            Dim hasLocator As Boolean = False
            tabletoreference.TableName = TextMyAWDname.Text
            tabletoreference.Columns.Add("r", GetType(String))
            tabletoreference.Columns.Add("d", GetType(String))
            tabletoreference.Columns.Add("l", GetType(String))
            reader = My.Computer.FileSystem.OpenTextFileReader(fileName)
            Dim rowstorefence() As String = reader.ReadToEnd.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            reader.Close()
            reader.Dispose()
            If rowstorefence.Length > 0 Then
                Me.Cursor = Cursors.WaitCursor
                ' A header with exactly three fields turns on the locator column.
                If rowstorefence(0).Split(";"c).Length = 3 Then hasLocator = True
                For i As Int32 = 1 To rowstorefence.Length - 1
                    Application.DoEvents()
                    str = rowstorefence(i).Split(";"c)
                    ' Lines with fewer than two fields are skipped. For example, with a
                    ' three-field header, the line "X1;Name" gives reference "X1", description
                    ' "Name" and locator "ND".
                    If str.Length >= 2 Then
                        r = tabletoreference.NewRow()
                        r("r") = str(0).Trim.ToUpper()
                        r("d") = str(1).Trim & ""
                        If str.Length = 3 Then r("l") = str(2).Trim.ToUpper
                        If str.Length < 3 And hasLocator = True Then r("l") = "ND"
                        tabletoreference.Rows.Add(r)
                    End If
                Next
            End If

            If (tabletoreference.Rows.Count > 0) Then
                If Not (hasLocator) Then tabletoreference.Columns.Remove("l")
                If MsgBox(BBL.GetResource("String195") & " ->  " & Dir(fileName) & vbCrLf & " in Award -> " & TextMyAWDname.Text, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Dim xmlpath As String = Application.StartupPath & "\filesaward\" & TextMyAWDname.Text.Replace(" ", "_") & ".xml"
                    If System.IO.File.Exists(xmlpath) Then System.IO.File.Delete(xmlpath)
                    tabletoreference.WriteXml(xmlpath)
                    MsgBox(BBL.GetResource("StringSuccesso"), MsgBoxStyle.Information)
                End If
            End If

        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Adds an uppercased custom mode unless it already appears in either mode list. The button is
    ''' disabled until the prompt and save finish, then re-enabled in every case.
    ''' </summary>
    Private Sub BtnAddMode_Click(sender As Object, e As EventArgs) Handles BtnAddMode.Click
        Try
            BtnAddMode.Enabled = False
            Dim newmode As String = InputBox("New Digi Mode", "").Trim.ToUpper
            Dim sql As String = ""
            If newmode <> "" Then
                If CheckedModeCustom.Items.Contains(newmode) = False And CheckedMode.Items.Contains(newmode) = False Then
                    CheckedModeCustom.Items.Add(newmode, True)
                    ' Only an existing view is saved now; for a new one, the list is written by
                    ' CreaNuovaVista.
                    If nVista.ID > 0 Then
                        Dim strCustomModes As String = ""
                        For m As Int16 = 0 To Me.CheckedModeCustom.Items.Count - 1
                            strCustomModes &= Me.CheckedModeCustom.Items(m) & ";"
                        Next
                        ' The statement has no WHERE clause, so the same custom-mode list is
                        ' written to every viste row. LoadCustomModes relies on this when it reads
                        ' the first row for a new log.
                        sql = "UPDATE viste SET custommodes='" & strCustomModes.Replace("'", "''") & "'"
                        If BBL.ExecSqlOnDBLog(sql) = SqlState.ExecSqlOk Then
                            If VistaLogOM.ID = nVista.ID Then
                                VistaLogOM = Nothing
                                VistaLogOM = BBL.GetMyVistaData(nVista.LOGNAME)
                            End If
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
        BtnAddMode.Enabled = True
    End Sub

    ''' <summary>
    ''' Removes the selected custom mode after confirmation and rewrites the whole list to every
    ''' viste row, reloading the active view if it is this one.
    ''' </summary>
    Private Sub MenuDelSelection_Click(sender As Object, e As EventArgs) Handles MenuDelSelection.Click
        Try
            If MsgBox(BBL.GetResource("MsgDeleteLog").Replace("LOG", "Mode") & " >>  " & CheckedModeCustom.SelectedItem.ToString, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                CheckedModeCustom.Items.RemoveAt(CheckedModeCustom.SelectedIndex)
                Dim strCustomModes As String = ""
                For m As Int16 = 0 To Me.CheckedModeCustom.Items.Count - 1
                    strCustomModes &= Me.CheckedModeCustom.Items(m) & ";"
                Next
                Dim sql As String = "UPDATE viste SET custommodes='" & strCustomModes.Replace("'", "''") & "'"
                If BBL.ExecSqlOnDBLog(sql) = SqlState.ExecSqlOk Then
                    If VistaLogOM.ID = nVista.ID Then
                        VistaLogOM = Nothing
                        VistaLogOM = BBL.GetMyVistaData(nVista.LOGNAME)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The context menu is attached only while an item is selected, so the delete command always
    ''' has a target.
    ''' </summary>
    Private Sub CheckedModeCustom_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckedModeCustom.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If CheckedModeCustom.SelectedIndex > -1 Then
                CheckedModeCustom.ContextMenuStrip = MenuModeCustom
                MenuModeCustom.Show(CheckedModeCustom, New Point(e.X, e.Y))
            Else
                CheckedModeCustom.ContextMenuStrip = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the expected import file layout in Italian or English according to the program
    ''' language.
    ''' </summary>
    Private Sub BtnInfo_Click(sender As Object, e As EventArgs) Handles BtnInfo.Click
        Dim str As String = ""
        If BBL.MyLanguage = Lingua.ITALIANO Then
            str = "Creare un file tuoaward.txt con queste voci alla prima riga -> REFERENZA;DESCRIZIONE" & vbCrLf
            str += "per ogni riga successiva mettere il valore di referenza e descrizione separati da ;" & vbCrLf
            str += "oppure un file excel tuoaward.xls con queste intestazioni di colonna alla prima riga -> REFERENZA;DESCRIZIONE" & vbCrLf
            str += "per ogni riga successiva mettere il valore di referenza e descrizione nelle rispettive colonne" & vbCrLf

        Else
            str = "Create a file youraward.txt with this header at first row -> REFERENCE;DESCRIPTION" & vbCrLf
            str += "for each successive line write the reference e description value separated by ;" & vbCrLf
            str += "or an excel file tuoaward.xls with this columns header at first row -> REFERENCE;DESCRIPTION" & vbCrLf
            str += "for each successive row write the reference and description value in the respective column" & vbCrLf

        End If
        MsgBox(str, MsgBoxStyle.Information)
    End Sub
End Class
