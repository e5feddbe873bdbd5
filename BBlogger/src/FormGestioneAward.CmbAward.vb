' Rebuilds the award-management form whenever the user picks a different award. The handler first
' restores a common baseline: it re-adds the tab pages in a fixed order, makes the QSL
' confirmation options visible and unchecks them, re-enables the filter lists and resets the
' detail list. It then maps the combo text to a ClassAward.tipoAward value held in the shared
' MyAward field and calls LoadSettingdefault and SettingCalendar. A per-award Select Case then
' hides, checks or relabels only what differs from that baseline, and LoadInfomation runs last.
' When a new branch changes a control, the baseline must also set that control, or the change
' stays in place for the next award.
Partial Public Class FormGestioneAward
    Inherits Form

    ''' <summary>
    ''' Because of the Handles clause, this runs on every change of SelectedIndex, including changes
    ''' made from code. All the work happens here, and the order matters: baseline reset, then award
    ''' mapping, then defaults and calendar, then per-award overrides, then loading the information.
    ''' </summary>
    Private Sub CmbAward_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbAward.SelectedIndexChanged
        ' The record-sheet menu starts hidden on every selection. Only the CQ_DX branch, the five
        ' DXCC mode branches and the DXCC_DIAMOND_CHALLENGE branch show it again.
        MenuDXCCRecordSheet.Visible = False
        ' Clearing the tab collection and adding the pages back restores any pages removed by the
        ' TOP_*, STATISTICS_* and TOP_FIELDS_SQUARES branches on an earlier selection. Without
        ' this, a removed page would stay missing for every later award.
        TabControl1.Controls.Clear()

        ' The order of these Add calls sets the tab order: Setting, Lista, Details, Info. TabMaps
        ' is not added here.
        TabControl1.Controls.Add(TabSetting)
        TabControl1.Controls.Add(TabLista)
        TabControl1.Controls.Add(TabDetails)
        TabControl1.Controls.Add(TabInfo)

        ' Only the caption of TabMaps is set; this handler does not add that page to TabControl1.
        TabMaps.Text = "MAPS"

        ' CheckedCont must be enabled again because the WAC branch disables it. The same
        ' assignment is repeated further down with the other filter lists.
        CheckedCont.Enabled = True
        ' Each award starts on the settings page. Branches that later remove TabSetting leave the
        ' selection to the TabControl.
        TabControl1.SelectedTab = TabSetting

        ' The list page and the flow panel are emptied so that controls built for the previous
        ' award do not remain. This includes the UCapplied control added by the DXCC_STATUS
        ' branch.
        TabLista.Controls.Clear()

        FlowAward.Controls.Clear()

        ' The QSL options group is shown again because the TOP_FIELDS_SQUARES branch hides it.
        GroupQslOpt.Visible = True


        ' The flags option is hidden and unchecked by default. Only CQ_DX and the DXCC mode
        ' branches make it visible again.
        CheckFlags.Visible = False
        CheckFlags.Checked = False

        ' CheckDeleted is hidden and unchecked by default. The DXCC mode branches show it and
        ' check it. The three credit buttons are hidden for every award here, and no branch in
        ' this handler shows them.
        CheckDeleted.Visible = False
        CheckDeleted.Checked = False
        BtnReqCredit.Visible = False
        BtnResetCredit.Visible = False
        BtnSetAllCredits.Visible = False
        ' The caption is restored because the IDCA branch changes it to "Request Award to
        ' Manager".
        BtnReqCredit.Text = "Request Credit to Manager"

        ' The calendar group is restored because DXCC_DIAMOND_CHALLENGE and the TOP_* branches
        ' hide it.
        GroupCalendar.Visible = True

        ' All six confirmation options are made visible again. Every one except OptOnlyQsl is
        ' unchecked here, so OptOnlyQsl keeps whatever checked state it had before; only
        ' TRIPLE_PLAY_WAS sets it.
        OptLotwAndQsl.Visible = True
        OptLotwAndQsl.Checked = False
        OptOnlyLotw.Checked = False
        OptOnlyLotw.Visible = True
        Opt_Low_Qsl_EQsl.Visible = True
        Opt_Low_Qsl_EQsl.Checked = False
        OptOnlyQsl.Visible = True
        OptOnlyeQsl.Visible = True
        OptOnlyeQsl.Checked = False
        ' These default captions undo the IOTA branch, which relabels the two eQSL options as
        ' ClubLog/LoTW.
        OptOnlyeQsl.Text = "eQSL(AG) only"
        OpteQslAndQsl.Text = "Paper QSL + eQSL (AG)"
        OpteQslAndQsl.Visible = True
        OpteQslAndQsl.Checked = False
        ' The filter lists are re-enabled because the DXCC_STATUS branch disables all six of them.
        CheckeBand.Enabled = True
        CheckedClassicMode.Enabled = True
        CheckProp.Enabled = True
        CheckedDigiMode.Enabled = True
        CheckedCont.Enabled = True
        CheckDate.Enabled = True

        ' ListView.Clear removes both items and columns, so whatever fills ListDetails later must
        ' add its own columns. The view settings are applied again on each selection, before the
        ' list is cleared.
        With ListDetails
            .View = View.Details
            .LabelEdit = False
            .AllowColumnReorder = True
            .CheckBoxes = False
            .FullRowSelect = True
            .GridLines = True
            .Clear()
        End With

        ' This turns the combo text into an award code. Four W.A.I.P. entries collapse into WAIP
        ' and four POLSKA levels collapse into POLSKA. "9AFF" maps to _9AFF because an enum member
        ' cannot start with a digit, and "WWFF" maps to WFF.
        Select Case CmbAward.Text
            ' After this point only CmbAward.Text tells the four W.A.I.P. modes apart; the WAIP
            ' branch below reads it again to pick the mode.
            Case "W.A.I.P. MIXED", "W.A.I.P. CW", "W.A.I.P. PHONE", "W.A.I.P. DIGI"
                MyAward = ClassAward.tipoAward.WAIP

            Case "9AFF"
                MyAward = ClassAward.tipoAward._9AFF

            ' No later code in this handler tells the four POLSKA levels apart; all of them get
            ' the same label.
            Case "POLSKA BASIC", "POLSKA BRONZE", "POLSKA SILVER", "POLSKA GOLD"
                MyAward = ClassAward.tipoAward.POLSKA

            Case "WWFF"
                MyAward = ClassAward.tipoAward.WFF
            Case Else
                ' Any other text must match a tipoAward member name exactly, with the
                ' case-sensitive overload of Enum.Parse. For example, "DXCC_MIXED" parses, but
                ' "DXCC MIXED" throws ArgumentException. CInt stores the numeric value that the
                ' later Select Case compares against.
                MyAward = CInt([Enum].Parse(GetType(ClassAward.tipoAward), CmbAward.Text))

        End Select

        ' Both calls run after MyAward is assigned and before the per-award branch. Any control
        ' the branch sets afterwards therefore overrides what these two calls left.
        LoadSettingdefault()
        SettingCalendar()

        ' There is no Case Else, so an award without its own branch keeps the baseline set above.
        ' Most branches only set the heading label.
        Select Case MyAward
            ' CQ DX shows the flags option and the record-sheet menu, and hides ADIF export.
            Case ClassAward.tipoAward.CQ_DX
                ExportInAdif1.Visible = False
                CheckFlags.Visible = True
                Lblaward.Text = "CQ DX Award"
                MenuDXCCRecordSheet.Visible = True
            Case ClassAward.tipoAward.USA_CA
                Lblaward.Text = "USA COUNTIES"
            Case ClassAward.tipoAward.WAZ
                ' OptOnlyLotw is already visible from the baseline, so for WAZ the only real
                ' changes are the hidden ADIF export and the label.
                OptOnlyLotw.Visible = True
                ExportInAdif1.Visible = False
                Lblaward.Text = "WAZ (Worked All Zone)"
            Case ClassAward.tipoAward.WPX
                ' For WPX these three options are already visible from the baseline, so only the
                ' label changes.
                OptLotwAndQsl.Visible = True
                OptOnlyLotw.Visible = True
                Opt_Low_Qsl_EQsl.Visible = True
                Lblaward.Text = "CQ Prefix Award (WPX)"
            Case ClassAward.tipoAward.CCC
                Lblaward.Text = "CCC (Commonwealth Century Club)"
            Case ClassAward.tipoAward.C19D
                Lblaward.Text = "C19D (URUGUAY Certificado 19 Dep.)"
            Case ClassAward.tipoAward.CANADAWARD
                Lblaward.Text = "CANADAWARD (Provinces/Territories of Canada)"
            Case ClassAward.tipoAward.CISA
                Lblaward.Text = "CISA (Canadian Islands Award)"
            Case ClassAward.tipoAward.CORA
                Lblaward.Text = "CORA (Cities Of Russia Award)"
            Case ClassAward.tipoAward.DAI
                Lblaward.Text = "DAI (Italians Abbeys Award)"
            Case ClassAward.tipoAward.DAI_VFOA
                Lblaward.Text = "DAI - Via Francigena On Air"
            Case ClassAward.tipoAward.DCI
                Lblaward.Text = "DCI (Italians Castles Award)"
            Case ClassAward.tipoAward.DDFM
                Lblaward.Text = "DDFM (Diplome Departements Français Metropole)"
            Case ClassAward.tipoAward.DPF
                Lblaward.Text = "DPF (Diplome Provinces Français)"
            ' The DXCC mode branches keep paper QSL, LoTW only, and LoTW plus paper. They hide and
            ' uncheck every eQSL-based option. CheckDeleted is shown and checked by default.
            Case ClassAward.tipoAward.DXCC_MIXED
                CheckFlags.Visible = True
                CheckDeleted.Checked = True
                CheckDeleted.Visible = True
                OptLotwAndQsl.Visible = True
                OptOnlyLotw.Visible = True
                Opt_Low_Qsl_EQsl.Visible = False
                Opt_Low_Qsl_EQsl.Checked = False
                OpteQslAndQsl.Visible = False
                OptOnlyQsl.Visible = True
                OptOnlyeQsl.Visible = False
                OptOnlyeQsl.Checked = False
                OpteQslAndQsl.Checked = False
                Lblaward.Text = "DXCC MIXED"
                MenuDXCCRecordSheet.Visible = True
            ' Unlike the other DXCC branches, this one does not set OptOnlyQsl.Visible. The
            ' baseline has already made it visible, so the result is the same.
            Case ClassAward.tipoAward.DXCC_CW
                CheckFlags.Visible = True
                CheckDeleted.Visible = True
                CheckDeleted.Checked = True
                OptLotwAndQsl.Visible = True
                OptOnlyLotw.Visible = True
                Opt_Low_Qsl_EQsl.Visible = False
                Opt_Low_Qsl_EQsl.Checked = False
                OpteQslAndQsl.Visible = False
                OptOnlyeQsl.Visible = False
                OptOnlyeQsl.Checked = False
                OpteQslAndQsl.Checked = False
                Lblaward.Text = "DXCC CW"
                MenuDXCCRecordSheet.Visible = True
            Case ClassAward.tipoAward.DXCC_RTTY
                CheckFlags.Visible = True
                CheckDeleted.Checked = True
                CheckDeleted.Visible = True
                OptLotwAndQsl.Visible = True
                OptOnlyLotw.Visible = True
                OptOnlyQsl.Visible = True
                Opt_Low_Qsl_EQsl.Visible = False
                Opt_Low_Qsl_EQsl.Checked = False
                OpteQslAndQsl.Visible = False
                OptOnlyeQsl.Visible = False
                OptOnlyeQsl.Checked = False
                OpteQslAndQsl.Checked = False
                Lblaward.Text = "DXCC RTTY"
                MenuDXCCRecordSheet.Visible = True
            Case ClassAward.tipoAward.DXCC_PHONE
                CheckFlags.Visible = True
                CheckDeleted.Checked = True
                CheckDeleted.Visible = True
                OptLotwAndQsl.Visible = True
                OptOnlyLotw.Visible = True
                OptOnlyQsl.Visible = True
                ' For DXCC_PHONE, CheckDeleted.Visible is set twice; the second assignment changes
                ' nothing.
                CheckDeleted.Visible = True
                Opt_Low_Qsl_EQsl.Visible = False
                Opt_Low_Qsl_EQsl.Checked = False
                OpteQslAndQsl.Visible = False
                OptOnlyeQsl.Visible = False
                OptOnlyeQsl.Checked = False
                OpteQslAndQsl.Checked = False
                Lblaward.Text = "DXCC PHONE"
                MenuDXCCRecordSheet.Visible = True
            Case ClassAward.tipoAward.DXCC_SAT
                CheckFlags.Visible = True
                CheckDeleted.Checked = True
                CheckDeleted.Visible = True
                OptLotwAndQsl.Visible = True
                OptOnlyQsl.Visible = True
                OptOnlyLotw.Visible = True
                Opt_Low_Qsl_EQsl.Visible = False
                Opt_Low_Qsl_EQsl.Checked = False
                OpteQslAndQsl.Visible = False
                OptOnlyeQsl.Visible = False
                OptOnlyeQsl.Checked = False
                OpteQslAndQsl.Checked = False
                Lblaward.Text = "DXCC SAT"
                MenuDXCCRecordSheet.Visible = True
            ' The Diamond Challenge hides the calendar and forces the date filter on through
            ' CheckDate. Paper QSL, LoTW only, and LoTW plus paper stay as set by the baseline,
            ' and CheckFlags and CheckDeleted stay hidden.
            Case ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                Lblaward.Text = "DXCC DIAMOND CHALLENGE"
                MenuDXCCRecordSheet.Visible = True
                GroupCalendar.Visible = False

                Opt_Low_Qsl_EQsl.Visible = False
                Opt_Low_Qsl_EQsl.Checked = False
                OpteQslAndQsl.Visible = False
                OptOnlyeQsl.Visible = False
                OptOnlyeQsl.Checked = False
                OpteQslAndQsl.Checked = False

                CheckDate.Checked = True

            ' The LoTW status view hides every confirmation option and disables all six filter
            ' lists. Its content comes from the UCapplied control built below, not from the normal
            ' settings.
            Case ClassAward.tipoAward.DXCC_STATUS
                OptOnlyQsl.Visible = False
                CheckFlags.Visible = False
                MenuCompleteSheet.Visible = False
                Opt_Low_Qsl_EQsl.Visible = False
                OptLotwAndQsl.Visible = False
                Opt_Low_Qsl_EQsl.Checked = False
                OpteQslAndQsl.Visible = False
                OptOnlyLotw.Visible = False
                OptOnlyeQsl.Visible = False
                OptOnlyeQsl.Checked = False
                OpteQslAndQsl.Checked = False
                ' These filter lists are disabled rather than hidden. The baseline re-enables them
                ' on the next selection.
                CheckeBand.Enabled = False
                CheckedClassicMode.Enabled = False
                CheckProp.Enabled = False
                CheckedDigiMode.Enabled = False
                CheckedCont.Enabled = False
                CheckDate.Enabled = False


                Lblaward.Text = "DXCC/LoTW STATUS"
                ' The band and mode setup runs before the status control is created and added.
                SetBandModeLoTwDXCC()
                ' A UCapplied left from an earlier DXCC_STATUS selection is disposed before the
                ' field is replaced. FlowAward was already cleared above, so the new instance is
                ' the only control in the panel.
                If UCstatus IsNot Nothing Then UCstatus.Dispose()
                UCstatus = New UCapplied
                ' When the control raises ricalcolastatus, GetTotalLotWDXCCtable runs. The handler
                ' is attached to each new instance right after it is created.
                AddHandler UCstatus.ricalcolastatus, AddressOf GetTotalLotWDXCCtable
                FlowAward.Controls.Add(UCstatus)


            Case ClassAward.tipoAward.DOK
                Lblaward.Text = "DOK (Deutschland-Diplom)"
            Case ClassAward.tipoAward.H26
                Lblaward.Text = "H26 (Swiss Cantons)"
            Case ClassAward.tipoAward.IIA, ClassAward.tipoAward.IIA_NEW
                Lblaward.Text = "IIA (Italian Islands Award)"
            ' IOTA reuses the two eQSL options for ClubLog/LoTW confirmations and checks the
            ' combined paper option by default. The baseline puts the eQSL captions back on the
            ' next selection.
            Case ClassAward.tipoAward.IOTA
                Lblaward.Text = "IOTA (Islands On The Air)"
                OptOnlyeQsl.Text = "ClubLog/LoTW only"
                OpteQslAndQsl.Text = "Paper QSL + ClubLog/LoTW"
                OpteQslAndQsl.Checked = True
            Case ClassAward.tipoAward.IOCA
                Lblaward.Text = "IOCA (Islands of Croatia)"
            Case ClassAward.tipoAward.JCC
                Lblaward.Text = "JCC (Japan Century Cities)"
            Case ClassAward.tipoAward.JCG
                Lblaward.Text = "JCG (Japan Century Guns)"
            Case ClassAward.tipoAward.MIA
                Lblaward.Text = "MIA (Mediterranean Islands Award)"
            Case ClassAward.tipoAward.RUSSIA
                Lblaward.Text = "RUSSIA (Russian Oblast Award)"
            Case ClassAward.tipoAward.POLSKA
                Lblaward.Text = "POLSKA Dyplom"
            Case ClassAward.tipoAward.RDA
                Lblaward.Text = "RDA (Russian Districts Award)"
            Case ClassAward.tipoAward.SPPA
                Lblaward.Text = "POWIAT SPPA"
            ' The TOP_BAND, TOP_LIST and TOP_MODE rankings remove the Setting and Details pages,
            ' which leaves Lista and Info. They also hide the calendar.
            Case ClassAward.tipoAward.TOP_BAND
                GroupCalendar.Visible = False
                TabControl1.TabPages.Remove(TabSetting)
                TabControl1.TabPages.Remove(TabDetails)
                Lblaward.Text = "TOP BAND"
            Case ClassAward.tipoAward.TOP_LIST
                GroupCalendar.Visible = False
                TabControl1.TabPages.Remove(TabSetting)
                TabControl1.TabPages.Remove(TabDetails)
                Lblaward.Text = "TOP LIST"
            Case ClassAward.tipoAward.TOP_MODE
                GroupCalendar.Visible = False
                TabControl1.TabPages.Remove(TabSetting)
                TabControl1.TabPages.Remove(TabDetails)
                Lblaward.Text = "TOP MODE"
            ' Unlike the other TOP_* awards, fields and squares keep Setting and Details but drop
            ' Info. They also hide the whole QSL options group.
            Case ClassAward.tipoAward.TOP_FIELDS_SQUARES
                GroupCalendar.Visible = False
                GroupQslOpt.Visible = False
                TabControl1.TabPages.Remove(TabInfo)
                Lblaward.Text = "TOP_FIELDS_SQUARES"
            Case ClassAward.tipoAward.TRA
                Lblaward.Text = "TRA (All Argentina Republic)"
            Case ClassAward.tipoAward.WAC
                ExportInAdif1.Visible = False
                Lblaward.Text = "WAC (Worked All Continent)"
                ' WAC locks the continent list and checks items 0 and 2 through 6, leaving item 1
                ' unchecked. SetItemChecked throws ArgumentOutOfRangeException if CheckedCont has
                ' fewer than seven items.
                CheckedCont.Enabled = False
                CheckedCont.SetItemChecked(0, True)
                CheckedCont.SetItemChecked(1, False)
                CheckedCont.SetItemChecked(2, True)
                CheckedCont.SetItemChecked(3, True)
                CheckedCont.SetItemChecked(4, True)
                CheckedCont.SetItemChecked(5, True)
                CheckedCont.SetItemChecked(6, True)
            Case ClassAward.tipoAward.WACE
                Lblaward.Text = "WACE (Worked All Chile)"
            Case ClassAward.tipoAward.WABRA
                Lblaward.Text = "WABRA (Worked All Brazil)"
            ' The W.A.I.P. mode comes from the original combo text, because the mapping above
            ' merged all four entries into WAIP. SetWaip receives "MIXED", "CW", "PHONE" or
            ' "DIGI". Text that matches none of these sets neither the label nor the mode.
            Case ClassAward.tipoAward.WAIP
                Select Case CmbAward.Text
                    Case "W.A.I.P. MIXED"
                        Lblaward.Text = "W.A.I.P. (Worked All Italian Provinces - Mode Mixed)"
                        SetWaip("MIXED")
                    Case "W.A.I.P. CW"
                        Lblaward.Text = "W.A.I.P. (Worked All Italian Provinces - Mode CW)"
                        SetWaip("CW")
                    Case "W.A.I.P. PHONE"
                        Lblaward.Text = "W.A.I.P. (Worked All Italian Provinces - Mode Phone)"
                        SetWaip("PHONE")
                    Case "W.A.I.P. DIGI"
                        Lblaward.Text = "W.A.I.P. (Worked All Italian Provinces - Mode DIGI)"
                        SetWaip("DIGI")
                End Select
            Case ClassAward.tipoAward.WAJA
                Lblaward.Text = "WAJA (Workad All Japanese Pref)"
            ' WAS keeps paper QSL, LoTW only, and LoTW plus paper, and hides and unchecks the
            ' eQSL-based options, as the DXCC branches do.
            Case ClassAward.tipoAward.WAS
                Opt_Low_Qsl_EQsl.Visible = False
                Opt_Low_Qsl_EQsl.Checked = False
                OpteQslAndQsl.Visible = False
                OptOnlyeQsl.Visible = False
                OptOnlyeQsl.Checked = False
                OpteQslAndQsl.Checked = False
                Lblaward.Text = "WAS (Worked American States)"
            Case ClassAward.tipoAward.WASL
                Lblaward.Text = "WASL (Worked All Swiss Lakes)"
            Case ClassAward.tipoAward.WAU
                Lblaward.Text = "WAU (Worked All Ukraine)"
            Case ClassAward.tipoAward.URDA
                Lblaward.Text = "URDA (Ukrainian Districts Award)"
            Case ClassAward.tipoAward.USISL
                Lblaward.Text = "USISL (U.S. Islands)"
            Case ClassAward.tipoAward.CDM
                Lblaward.Text = "C.D.M. (Mediterranean Certificate)"
            Case ClassAward.tipoAward.IOSA
                Lblaward.Text = "IOSA (Islands Of Scotland Award)"
            Case ClassAward.tipoAward.LIGHTHOUSES
                Lblaward.Text = "LIGHTHOUSES (ARLHS)"
            Case ClassAward.tipoAward.DLI
                Lblaward.Text = "DLI (Italians Lakes Award)"
            Case ClassAward.tipoAward.DCIN
                Lblaward.Text = "DCIN (Diploma Castles Insubria)"
            Case ClassAward.tipoAward.DCS
                Lblaward.Text = "DCS (Diploma Castles Swiss)"
            Case ClassAward.tipoAward.TPEA
                Lblaward.Text = "TPEA (Todas Provincias EA)"
            Case ClassAward.tipoAward.DFCF
                Lblaward.Text = "DFCF (Diplôme Forts/Châteaux de France)"
            Case ClassAward.tipoAward.BCA
                Lblaward.Text = "BCA (Diplôme des Châteaux Belges)"
            Case ClassAward.tipoAward.DCE
                Lblaward.Text = "DCE (Diploma Castillos de España)"
            Case ClassAward.tipoAward.DIE
                Lblaward.Text = "DIE (Diploma Islas Españolas)"
            Case ClassAward.tipoAward.DME
                Lblaward.Text = "DME (Diploma Municipios de España)"
            Case ClassAward.tipoAward.DIEI
                Lblaward.Text = "DIEI (Diploma Islas Españolas Interior)"
            Case ClassAward.tipoAward.DIA
                Lblaward.Text = "DIA (Danish Island Award)"
            Case ClassAward.tipoAward.GIA
                Lblaward.Text = "GIA (German Islands Award)"
            Case ClassAward.tipoAward.DIFM
                Lblaward.Text = "DIFM (Diplômes Îles Françaises Métropole)"
            Case ClassAward.tipoAward.CASHOTA
                Lblaward.Text = "CASHOTA (Castles and Stately Homes On the Air)"
            Case ClassAward.tipoAward.GCOTA
                Lblaward.Text = "GCOTA (German Castles On The Air)"
            Case ClassAward.tipoAward.COTA_RUSSIA
                Lblaward.Text = "COTA RUSSIA (Castles On The Air Russia)"
            Case ClassAward.tipoAward.WFF
                Lblaward.Text = "W.W.F.F. (WORLD WIDE FLORA & FAUNA)"
            Case ClassAward.tipoAward.WALA
                Lblaward.Text = "WALA (Worked All LA Award)"
            Case ClassAward.tipoAward.WANCA
                Lblaward.Text = "WANCA (Worked All Norwegian Communes Award)"
            Case ClassAward.tipoAward.HOLYLAND
                Lblaward.Text = "HOLYLAND (Israel Holyland Awards)"
            Case ClassAward.tipoAward.WASA
                Lblaward.Text = "WASA (Worked All Sweden Award)"
            Case ClassAward.tipoAward.SCA
                Lblaward.Text = "SCA (Swedish Communes Award)"
            Case ClassAward.tipoAward.DMI
                Lblaward.Text = "DMI (ITALIAN MUNICIPALITIES)"
            Case ClassAward.tipoAward.EURA
                Lblaward.Text = "EURA (EUROPEAN REGIONS AWARD)"

            Case ClassAward.tipoAward.WAB_BOOK_NR
                Lblaward.Text = "WAB Book Numbers Award"
            Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                Lblaward.Text = "WAB Channel Islands Award"
            Case ClassAward.tipoAward.WAB_DX
                Lblaward.Text = "WAB DX Award"
            Case ClassAward.tipoAward.WAB_ISLANDS
                Lblaward.Text = "WAB Islands Award"
            Case ClassAward.tipoAward.WAB_LARGE_SQ
                Lblaward.Text = "WAB Large Squares Award"
            Case ClassAward.tipoAward.WAB_OVERSEAS_BH
                Lblaward.Text = "WAB Overseas Book-holders Award"
            Case ClassAward.tipoAward.WAB_SQ
                Lblaward.Text = "WAB Squares Award"
            Case ClassAward.tipoAward.WABP
                Lblaward.Text = "Worked All Belgian Provinces"
            Case ClassAward.tipoAward.RAAG
                Lblaward.Text = "R.A.A.G. (Greece Award)"
            Case ClassAward.tipoAward.CCA
                Lblaward.Text = "C.C.A. (Croatian County Award)"
            Case ClassAward.tipoAward.WAHUC
                Lblaward.Text = "W.A.H.U.C. (Worked All Hungarian Counties)"
            Case ClassAward.tipoAward.WLOTA
                Lblaward.Text = "W.L.O.T.A. (World Lighthouse On The Air)"
            ' Each IARU award calls its own band and mode setup before setting the label. This
            ' happens after LoadSettingdefault, so the setup overrides those defaults.
            Case ClassAward.tipoAward.IARU_R1_28_MHZ
                SetBandMode_IARU_28()
                Lblaward.Text = "IARU REGION 1 28 MHZ"

            Case ClassAward.tipoAward.IARU_R1_ALL_BANDS
                SetBandMode_IARU_all()
                Lblaward.Text = "IARU REGION 1 ALL BANDS"
            ' The statistics views remove Setting, Details and Info, which leaves TabLista as the
            ' only page.
            Case ClassAward.tipoAward.STATISTICS_BAND
                TabControl1.TabPages.Remove(TabSetting)
                TabControl1.TabPages.Remove(TabDetails)
                TabControl1.TabPages.Remove(TabInfo)
                Lblaward.Text = "STATISTICS BANDS"
            Case ClassAward.tipoAward.STATISTICS_MODE
                TabControl1.TabPages.Remove(TabSetting)
                TabControl1.TabPages.Remove(TabDetails)
                TabControl1.TabPages.Remove(TabInfo)
                Lblaward.Text = "STATISTICS MODES"
            Case ClassAward.tipoAward.STATISTICS_ZONE
                TabControl1.TabPages.Remove(TabSetting)
                TabControl1.TabPages.Remove(TabDetails)
                TabControl1.TabPages.Remove(TabInfo)
                Lblaward.Text = "STATISTICS ZONE"
            Case ClassAward.tipoAward.SCOTIA
                Lblaward.Text = "SCOT.I.A. (Scottish Island Award)"
            Case ClassAward.tipoAward.SOTA
                Lblaward.Text = "SOTA (Summits on the Air )"
            Case ClassAward.tipoAward.JIA
                Lblaward.Text = "JIA (Japan Island Award)"
            Case ClassAward.tipoAward.RRA
                Lblaward.Text = "RRA (RUSSIAN ROBINSON AWARD)"
            Case ClassAward.tipoAward.PIP_PORTUGAL
                Lblaward.Text = "PIP (PORTUGUESE ISLANDS PLAQUE)"
            Case ClassAward.tipoAward.DIP
                Lblaward.Text = "DIP (Diploma das Ilhas Portuguesas)"
            Case ClassAward.tipoAward.DIFO
                Lblaward.Text = "DIFO (DIPLOME DES ILES FRANCAISES D'OUTREMER)"
            Case ClassAward.tipoAward.SPIA
                Lblaward.Text = "SPIA (SP Islands Awards - Poland)"
            Case ClassAward.tipoAward.ATDA
                Lblaward.Text = "ATDA (All Turkey Districts Award)"
            Case ClassAward.tipoAward.ROMANIA
                Lblaward.Text = "ROMANIA (Romanian Counties)"
            Case ClassAward.tipoAward.IDCA
                ' IDCA is the only award that relabels the request button, even though the button
                ' stays hidden from the baseline.
                BtnReqCredit.Text = "Request Award to Manager"
                Lblaward.Text = "Italians Districts by Castles Award"
            Case ClassAward.tipoAward.DAV
                Lblaward.Text = "Volcanic Environments Award"
            Case ClassAward.tipoAward.DDI
                Lblaward.Text = "Diploma Diocesi Italiane"
            Case ClassAward.tipoAward.WVA
                Lblaward.Text = "World Volcanoes Award"
            Case ClassAward.tipoAward.DAS
                Lblaward.Text = "Diploma Abbazie Svizzere"
            Case ClassAward.tipoAward.DAIN
                Lblaward.Text = "Diploma Abbazie Insubria"
            Case ClassAward.tipoAward.PGA
                Lblaward.Text = "Polish Gminy Award"
            Case ClassAward.tipoAward.GIOTA
                Lblaward.Text = "Greek Islands On The Air"
            Case ClassAward.tipoAward.DVGE
                Lblaward.Text = "Diploma Vértices Geodésicos de España"
            Case ClassAward.tipoAward.WCA
                Lblaward.Text = "World Castles Award"
            Case ClassAward.tipoAward.OK_COUNTIES_AWARD
                Lblaward.Text = "OK COUNTIES AWARD"
            Case ClassAward.tipoAward.SLOVENSKO
                Lblaward.Text = "Diplom SLOVENSKO"
            Case ClassAward.tipoAward.COTA_9A
                Lblaward.Text = "9A Castles On The Air"
            Case ClassAward.tipoAward.CCA_OK
                Lblaward.Text = "Czech Castles Award"
            Case ClassAward.tipoAward.SCA_OM
                Lblaward.Text = "Slovak Castles Award"
            Case ClassAward.tipoAward.S5_WCA
                Lblaward.Text = "S5 Castles Award"
            Case ClassAward.tipoAward.ZWP
                Lblaward.Text = "Zamki w Polsce"
            Case ClassAward.tipoAward.RHO
                Lblaward.Text = "Romanian Historical Object"
            Case ClassAward.tipoAward.COTA_YL
                Lblaward.Text = "YL Castles On The Air"
            Case ClassAward.tipoAward.DCFP
                Lblaward.Text = "Diploma dos Castelos e Fortalezas Portuguesas"
            Case ClassAward.tipoAward.DMHP
                Lblaward.Text = "Diploma Monumentos Historicos Portugueses"
            Case ClassAward.tipoAward.IDES
                Lblaward.Text = "Imperios do Divino Espirito Santo"
            Case ClassAward.tipoAward.DPRN
                Lblaward.Text = "Diploma dos Parques e Reservas Naturais"
            Case ClassAward.tipoAward.IFFA
                Lblaward.Text = "IFFA (Italian Flora Fauna Award)"
            Case ClassAward.tipoAward.FFF
                Lblaward.Text = "France Flora Fauna"
            Case ClassAward.tipoAward.YOFF
                Lblaward.Text = "Fauna and Flora Romanian Program"
            Case ClassAward.tipoAward.DLFF
                Lblaward.Text = "Deutschland Flora Fauna"
            Case ClassAward.tipoAward.GFF
                Lblaward.Text = "UK & Ireland Flora Fauna"
            Case ClassAward.tipoAward.LZFF
                Lblaward.Text = "Bulgarian Flora Fauna"
            Case ClassAward.tipoAward.RFFA
                Lblaward.Text = "Russian Flora Fauna Award"
            Case ClassAward.tipoAward.MFF
                Lblaward.Text = "Moldavian Flora Fauna"
            Case ClassAward.tipoAward.URFF
                Lblaward.Text = "Ukrainian Flora Fauna Award"
            Case ClassAward.tipoAward.UNFF
                Lblaward.Text = "Kazakh Flora Fauna Award"
            Case ClassAward.tipoAward.EAFF
                Lblaward.Text = "Spain Flora Fauna Award"
            Case ClassAward.tipoAward.LYFF
                Lblaward.Text = "Lietuvos Flora Fauna Award"
            Case ClassAward.tipoAward.SPFF
                Lblaward.Text = "Polska Flora Fauna"
            Case ClassAward.tipoAward.HAFF
                Lblaward.Text = "Hungarian Flora Fauna Award"
            Case ClassAward.tipoAward.GMFF
                Lblaward.Text = "Scottish Flora Fauna Award"
            Case ClassAward.tipoAward.SVFF
                Lblaward.Text = "Greece Flora Fauna Award"
            Case ClassAward.tipoAward.ONFF
                Lblaward.Text = "Belgian Flora Fauna Award"
            Case ClassAward.tipoAward.EWFF
                Lblaward.Text = "Belarus Flora Fauna Award"
            ' Here _9AFF is reached only from the "9AFF" combo text, through the explicit mapping
            ' above.
            Case ClassAward.tipoAward._9AFF
                Lblaward.Text = "Croatian Flora Fauna Award"
            Case ClassAward.tipoAward.EIFF
                Lblaward.Text = "Irish Flora Fauna Award"
            Case ClassAward.tipoAward.SMFF
                Lblaward.Text = "Swedish Flora Fauna Award"
            Case ClassAward.tipoAward.OEFF
                Lblaward.Text = "Austrian Flora Fauna Award"
            Case ClassAward.tipoAward.Z3FF
                Lblaward.Text = "Macedonian Flora Fauna Award"
            Case ClassAward.tipoAward.E7WFF
                Lblaward.Text = "Bosnia and Herzegovina Flora Fauna Award"
            Case ClassAward.tipoAward.EXFFA
                Lblaward.Text = "Kyrgyzstan Flora Fauna Award"
            Case ClassAward.tipoAward.OHFF
                Lblaward.Text = "Finnish Flora Fauna Award"
            Case ClassAward.tipoAward.KFF
                Lblaward.Text = "USA FloraFauna Award"
            Case ClassAward.tipoAward.ASC_AWARD
                Lblaward.Text = "ASC (Diploma delle sezioni A.R.I.)"
            Case ClassAward.tipoAward.LDK
                Lblaward.Text = "LDK (Das Landkreis-Diplom)"
            Case ClassAward.tipoAward.DMF
                Lblaward.Text = "DMF (Moulins de France)"
            Case ClassAward.tipoAward.DPI
                Lblaward.Text = "DPI (Diploma Porti Italiani)"
            Case ClassAward.tipoAward.WHSA
                Lblaward.Text = "WHSA (World Heritage Sites Award)"
            Case ClassAward.tipoAward.SIA
                Lblaward.Text = "Sicilian Islands Award"
            Case ClassAward.tipoAward.WAIL
                Lblaward.Text = "Worked All Italian Lighthouses"
            Case ClassAward.tipoAward.DIA_IT
                Lblaward.Text = "Diploma Italiano Archeologico"
            Case ClassAward.tipoAward.DVR
                Lblaward.Text = "Diploma delle Vestigia Romane"
            Case ClassAward.tipoAward.DEE
                Lblaward.Text = "Diploma Ermitas Españolas"
            Case ClassAward.tipoAward.EUCC
                Lblaward.Text = "EUROPEAN COUNTIES CHALLENGE"
            ' Triple Play WAS offers LoTW plus paper (checked by default) and LoTW only. It is the
            ' only branch that unchecks and hides paper-only, and it also hides ADIF export and
            ' the generic sheet menu.
            Case ClassAward.tipoAward.TRIPLE_PLAY_WAS
                Lblaward.Text = "Triple Play WAS"
                OptOnlyLotw.Visible = True
                OptOnlyLotw.Checked = False
                OptLotwAndQsl.Checked = True
                Opt_Low_Qsl_EQsl.Visible = False
                Opt_Low_Qsl_EQsl.Checked = False
                OptOnlyQsl.Checked = False
                OptOnlyQsl.Visible = False
                OpteQslAndQsl.Visible = False
                OptOnlyeQsl.Visible = False
                OptOnlyeQsl.Checked = False
                OpteQslAndQsl.Checked = False
                ExportInAdif1.Visible = False
                MenuGenericSheet.Visible = False
        End Select
        ' This runs after every branch, including awards with no branch of their own. It therefore
        ' sees the final MyAward, tab pages and option states.
        LoadInfomation()
    End Sub


End Class
