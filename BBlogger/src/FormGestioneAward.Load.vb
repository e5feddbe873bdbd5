' Prepares the award-management form when it opens and supplies the default filter checks for the
' chosen award. On load, the handler sets the caption and localized labels and reads the log's
' earliest and latest contact dates. It then fills the award combo from the group in SHOWAWARD,
' fills the band, mode, continent and propagation checklists, and labels the export controls from
' the document option. LoadSettingdefault clears the band, mode and propagation checks and
' restores them from a semicolon-separated settings string. When that string is too short, it
' falls back to built-in presets in SetModeDXCC and Setting_HF_WARC. Every preset addresses
' checklist items by position, so they all depend on the order in which the load handler adds
' those items.
Imports BBlogger.ClassAward
Imports BBlogger.ModuleGlobal
Imports System.Data.OleDb
Imports BBlogger.ClassBBlogger
#Disable Warning CA1303 ' Do not pass literals as localized parameters
#Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Integer'.

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once as the form opens and builds every list that the later preset methods index by
    ''' position, so the list-filling order below must stay fixed.
    ''' </summary>
    Private Sub FormGestioneAward_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The caption shows the active callsign and log name from VistaLogOM, so it reflects the
        ' log open at load time and is not refreshed later.
        Me.Text = "Award Manager - Mycall : " & VistaLogOM.MYCALL & "   Log : " & VistaLogOM.LOGNAME
        BtnSave.Text = BBL.GetResource("String220")
        PBarAwd.Visible = False
        ExportInAdif1.Visible = False
        CheckFlags.Text = BBL.GetResource("String93")
        CheckDate.Text = BBL.GetResource("String74")
        LblMinDate.Text = BBL.GetResource("String87") & " >="
        LblMaxDate.Text = BBL.GetResource("String87") & " <="

        ' Row 0 holds the log's minimum date in column 0 and its maximum in column 1. A null or
        ' non-date cell is skipped, so minDateQso or maxDateQso keeps its prior value. An empty
        ' table or a failing query throws, and the empty Catch ignores it.
        Try
            Dim dtm As DataTable = BBL.GetMinMaxDateFromLog(VistaLogOM.LOGNAME)
            If IsDate(dtm.Rows(0)(0)) Then
                minDateQso = CDate(dtm.Rows(0)(0))
            End If
            If IsDate(dtm.Rows(0)(1)) Then
                maxDateQso = CDate(dtm.Rows(0)(1))
            End If
            ' The table is disposed only when the reads succeed; on an exception the Catch skips
            ' this line.
            dtm.Dispose()

        Catch ex As Exception

        End Try

        ' Each SHOWAWARD group fills the combo with its own award list. Every group except 0 hides
        ' MenuCompleteSheet and Menuexport. ExportInAdif1 is shown for groups 1 and 3 to 9 and for
        ' 99, but stays hidden for 0 and 2. A value with no Case adds no entries and leaves the
        ' menus as the designer set them.
        Select Case SHOWAWARD
            Case 0
                CmbAward.Items.Add("DXCC_CW")
                CmbAward.Items.Add("DXCC_MIXED")
                CmbAward.Items.Add("DXCC_PHONE")
                CmbAward.Items.Add("DXCC_RTTY")
                CmbAward.Items.Add("DXCC_SAT")
                CmbAward.Items.Add("DXCC_STATUS")
                ' The Diamond Challenge entry is only offered when TIPOLOG is HUNTER.
                If VistaLogOM.TIPOLOG = TipoLOG.HUNTER Then
                    CmbAward.Items.Add("DXCC_DIAMOND_CHALLENGE")

                End If
                CmbAward.Items.Add("TRIPLE_PLAY_WAS")
                CmbAward.Items.Add("WAS")

            Case 1
                MenuCompleteSheet.Visible = False
                Menuexport.Visible = False
                ExportInAdif1.Visible = True
                CmbAward.Items.Add("ATDA")
                CmbAward.Items.Add("C19D")
                CmbAward.Items.Add("CANADAWARD")
                CmbAward.Items.Add("CCA")
                CmbAward.Items.Add("CCC")
                CmbAward.Items.Add("CDM")
                CmbAward.Items.Add("CORA")
                CmbAward.Items.Add("DAV")
                CmbAward.Items.Add("DDFM")
                CmbAward.Items.Add("DME")
                CmbAward.Items.Add("DMF")
                CmbAward.Items.Add("DOK")
                CmbAward.Items.Add("DPF")
                CmbAward.Items.Add("DVGE")
                CmbAward.Items.Add("H26")
                CmbAward.Items.Add("HOLYLAND")
                CmbAward.Items.Add("IARU_R1_ALL_BANDS")
                CmbAward.Items.Add("IARU_R1_28_MHZ")
                CmbAward.Items.Add("JCC")
                CmbAward.Items.Add("JCG")
                CmbAward.Items.Add("LDK")
                CmbAward.Items.Add("LIGHTHOUSES")
                CmbAward.Items.Add("OK_COUNTIES_AWARD")
                CmbAward.Items.Add("RAAG")
                CmbAward.Items.Add("RDA")
                CmbAward.Items.Add("ROMANIA")
                CmbAward.Items.Add("RUSSIA")
                CmbAward.Items.Add("SCA")
                CmbAward.Items.Add("SLOVENSKO")
                CmbAward.Items.Add("SOTA")
                CmbAward.Items.Add("TPEA")
                CmbAward.Items.Add("TRA")
                CmbAward.Items.Add("URDA")
                CmbAward.Items.Add("WABP")
                CmbAward.Items.Add("WAB_BOOK_NR")
                CmbAward.Items.Add("WAB_DX")
                CmbAward.Items.Add("WAB_LARGE_SQ")
                CmbAward.Items.Add("WAB_OVERSEAS_BH")
                CmbAward.Items.Add("WAB_SQ")
                CmbAward.Items.Add("WABRA")
                CmbAward.Items.Add("WAC")
                CmbAward.Items.Add("WACE")
                CmbAward.Items.Add("WAHUC")
                CmbAward.Items.Add("WAIL")
                CmbAward.Items.Add("WAJA")
                CmbAward.Items.Add("WALA")
                CmbAward.Items.Add("WANCA")
                CmbAward.Items.Add("WASA")
                CmbAward.Items.Add("WASL")
                CmbAward.Items.Add("WAU")
                CmbAward.Items.Add("WHSA")
                CmbAward.Items.Add("WLOTA")
                CmbAward.Items.Add("WVA")

            ' Group 2 lists top and statistics views, and it is the only non-zero group that keeps
            ' ExportInAdif1 hidden.
            Case 2
                MenuCompleteSheet.Visible = False
                Menuexport.Visible = False
                CmbAward.Items.Add("TOP_BAND")
                CmbAward.Items.Add("TOP_LIST")
                CmbAward.Items.Add("TOP_MODE")
                CmbAward.Items.Add("TOP_FIELDS_SQUARES")
                CmbAward.Items.Add("STATISTICS_BAND")
                CmbAward.Items.Add("STATISTICS_MODE")
                CmbAward.Items.Add("STATISTICS_ZONE")

            Case 3
                MenuCompleteSheet.Visible = False
                Menuexport.Visible = False
                ExportInAdif1.Visible = True
                CmbAward.Items.Add("CISA")
                CmbAward.Items.Add("DIA")
                CmbAward.Items.Add("DIE")
                CmbAward.Items.Add("DIEI")
                CmbAward.Items.Add("DIFM")
                CmbAward.Items.Add("DIFO")
                CmbAward.Items.Add("DIP")
                CmbAward.Items.Add("GIA")
                CmbAward.Items.Add("GIOTA")
                CmbAward.Items.Add("IIA")
                CmbAward.Items.Add("IIA_NEW")
                CmbAward.Items.Add("IOCA")
                CmbAward.Items.Add("IOSA")
                CmbAward.Items.Add("IOTA")
                CmbAward.Items.Add("JIA")
                CmbAward.Items.Add("MIA")
                CmbAward.Items.Add("PIP_PORTUGAL")
                CmbAward.Items.Add("RRA")
                CmbAward.Items.Add("SIA")
                CmbAward.Items.Add("SCOTIA")
                CmbAward.Items.Add("SPIA")
                CmbAward.Items.Add("USISL")
                CmbAward.Items.Add("WAB_CHANNEL_ISL")
                CmbAward.Items.Add("WAB_ISLANDS")

            Case 4
                MenuCompleteSheet.Visible = False
                Menuexport.Visible = False
                ExportInAdif1.Visible = True
                CmbAward.Items.Add("BCA")
                CmbAward.Items.Add("CASHOTA")
                CmbAward.Items.Add("CCA_OK")
                CmbAward.Items.Add("COTA_YL")
                CmbAward.Items.Add("COTA_RUSSIA")
                CmbAward.Items.Add("COTA_9A")
                CmbAward.Items.Add("DAI")
                CmbAward.Items.Add("DAI_VFOA")
                CmbAward.Items.Add("DAS")
                CmbAward.Items.Add("DCE")
                CmbAward.Items.Add("DCFP")
                CmbAward.Items.Add("DCI")
                CmbAward.Items.Add("DCS")
                CmbAward.Items.Add("DDI")
                CmbAward.Items.Add("DEE")
                CmbAward.Items.Add("DFCF")
                CmbAward.Items.Add("DMHP")
                CmbAward.Items.Add("GCOTA")
                CmbAward.Items.Add("IDCA")
                CmbAward.Items.Add("IDES")
                CmbAward.Items.Add("RHO")
                CmbAward.Items.Add("S5_WCA")
                CmbAward.Items.Add("SCA_OM")
                CmbAward.Items.Add("WCA")
                CmbAward.Items.Add("ZWP")


            Case 5
                MenuCompleteSheet.Visible = False
                Menuexport.Visible = False
                ExportInAdif1.Visible = True
                CmbAward.Items.Add("9AFF")
                CmbAward.Items.Add("DLFF")
                CmbAward.Items.Add("DPRN")
                CmbAward.Items.Add("E7WFF")
                CmbAward.Items.Add("EAFF")
                CmbAward.Items.Add("EIFF")
                CmbAward.Items.Add("EWFF")
                CmbAward.Items.Add("EXFFA")
                CmbAward.Items.Add("FFF")
                CmbAward.Items.Add("GFF")
                CmbAward.Items.Add("GMFF")
                CmbAward.Items.Add("HAFF")
                CmbAward.Items.Add("KFF")
                CmbAward.Items.Add("IFFA")
                CmbAward.Items.Add("LYFF")
                CmbAward.Items.Add("LZFF")
                CmbAward.Items.Add("MFF")
                CmbAward.Items.Add("OEFF")
                CmbAward.Items.Add("OHFF")
                CmbAward.Items.Add("ONFF")
                CmbAward.Items.Add("RFFA")
                CmbAward.Items.Add("SMFF")
                CmbAward.Items.Add("SPFF")
                CmbAward.Items.Add("SVFF")
                CmbAward.Items.Add("UNFF")
                CmbAward.Items.Add("URFF")
                CmbAward.Items.Add("WWFF")
                CmbAward.Items.Add("YOFF")
                CmbAward.Items.Add("Z3FF")


            Case 6
                MenuCompleteSheet.Visible = False
                Menuexport.Visible = False
                ExportInAdif1.Visible = True
                CmbAward.Items.Add("CQ_DX")
                CmbAward.Items.Add("USA_CA")
                CmbAward.Items.Add("WAZ")
                CmbAward.Items.Add("WPX")

            Case 7
                MenuCompleteSheet.Visible = False
                Menuexport.Visible = False
                ExportInAdif1.Visible = True
                CmbAward.Items.Add("PGA")
                CmbAward.Items.Add("POLSKA BASIC")
                CmbAward.Items.Add("POLSKA BRONZE")
                CmbAward.Items.Add("POLSKA SILVER")
                CmbAward.Items.Add("POLSKA GOLD")
                CmbAward.Items.Add("SPPA")


            Case 8
                MenuCompleteSheet.Visible = False
                Menuexport.Visible = False
                ExportInAdif1.Visible = True
                CmbAward.Items.Add("ASC_AWARD")
                CmbAward.Items.Add("DIA_IT")
                CmbAward.Items.Add("DLI")
                CmbAward.Items.Add("DMI")
                CmbAward.Items.Add("DPI")
                CmbAward.Items.Add("DVR")
                CmbAward.Items.Add("W.A.I.P. MIXED")
                CmbAward.Items.Add("W.A.I.P. CW")
                CmbAward.Items.Add("W.A.I.P. PHONE")
                CmbAward.Items.Add("W.A.I.P. DIGI")


            Case 9
                MenuCompleteSheet.Visible = False
                Menuexport.Visible = False
                ExportInAdif1.Visible = True
                CmbAward.Items.Add("EURA")
                CmbAward.Items.Add("EUCC")

            ' Group 99 only adjusts the menus and adds no awards. The combo stays empty, which is
            ' why the selection step below checks Count first.
            Case 99
                MenuCompleteSheet.Visible = False
                Menuexport.Visible = False
                ExportInAdif1.Visible = True

        End Select


        ' Enum.GetNames returns names ordered by their underlying values, so band positions follow
        ' OMBand's numeric order. Setting_HF_WARC and the saved settings string both rely on those
        ' positions. Underscores are removed only from the displayed text.
        For Each itm As String In [Enum].GetNames(GetType(OMBand))
            CheckeBand.Items.Add(itm.Replace("_", String.Empty))
        Next

        ' Position matters here: 0 is SSB, 1 CW, 2 RTTY, 5 FM and 6 AM, and SetModeDXCC, SetWaip
        ' and the fallback defaults check modes by these indexes. SSB, CW and RTTY start checked.
        CheckedClassicMode.Items.Add("SSB", True)
        CheckedClassicMode.Items.Add("CW", True)
        CheckedClassicMode.Items.Add("RTTY", True)
        CheckedClassicMode.Items.Add("SSTV")
        CheckedClassicMode.Items.Add("FAX")
        CheckedClassicMode.Items.Add("FM")
        CheckedClassicMode.Items.Add("AM")
        CheckedClassicMode.Items.Add("DV")
        CheckedClassicMode.Items.Add("ATV")
        CheckedClassicMode.Items.Add("PCW")

        ' All seven continents start checked. Index 3, EUROPE, is the only one SetWaip leaves
        ' checked.
        CheckedCont.Items.Add("AFRICA", True)
        CheckedCont.Items.Add("ANTARCTICA", True)
        CheckedCont.Items.Add("ASIA", True)
        CheckedCont.Items.Add("EUROPE", True)
        CheckedCont.Items.Add("NORTH AMERICA", True)
        CheckedCont.Items.Add("OCEANIA", True)
        CheckedCont.Items.Add("SOUTH AMERICA", True)

        LoadModes()

        ' After underscores are stripped, propagation item text must read exactly "SAT" or "EME"
        ' for the DXCC_SAT branches to find and check those items.
        For Each itm As String In [Enum].GetNames(GetType(ViaMode))
            CheckProp.Items.Add(itm.Replace("_", String.Empty))

        Next
        ' A fresh ClassAward is created on every load, replacing any instance held in AW.
        AW = New ClassAward

        ' Group 0 selects DXCC_MIXED by text. Every other group selects the first entry in the
        ' list, if it has one.
        If SHOWAWARD = 0 Then
            CmbAward.Text = "DXCC_MIXED"

            ' Export captions follow BBL.OptDocuments. In group 0 the menu gets separate WKD and
            ' ALL captions because only this group keeps MenuCompleteSheet visible. With neither
            ' the OOP nor the MS option, the export menu and button are disabled instead of
            ' relabeled.
            If BBL.OptDocuments = DOCUMENTI.OOP Then
                BtnExpNoCreditedExcel.Text = "Export in OpenOffice"
                MenuGenericSheet.Text = "Export in OpenOffice (WKD)"
                MenuCompleteSheet.Text = "Export in OpenOffice (ALL)"
            ElseIf BBL.OptDocuments = DOCUMENTI.MS Then
                BtnExpNoCreditedExcel.Text = "Export in Excel"
                MenuGenericSheet.Text = "Export in Excel (WKD)"
                MenuCompleteSheet.Text = "Export in Excel (ALL)"
            Else
                Menuexport.Enabled = False
                BtnExpNoCreditedExcel.Enabled = False
            End If

        Else

            ' Other groups relabel only the generic sheet entry, since MenuCompleteSheet was
            ' hidden in the group's Case above.
            If BBL.OptDocuments = DOCUMENTI.OOP Then
                BtnExpNoCreditedExcel.Text = "Export in OpenOffice"
                MenuGenericSheet.Text = "Export in OpenOffice"
            ElseIf BBL.OptDocuments = DOCUMENTI.MS Then
                BtnExpNoCreditedExcel.Text = "Export in Excel"
                MenuGenericSheet.Text = "Export in Excel"
            Else
                Menuexport.Enabled = False
                BtnExpNoCreditedExcel.Enabled = False
            End If
            ' Setting SelectedIndex to 0 on an empty combo throws, so groups that add nothing
            ' leave the selection unset.
            If CmbAward.Items.Count > 0 Then
                CmbAward.SelectedIndex = 0
            End If
        End If


        OpzioniCalendari()


    End Sub
    ''' <summary>
    ''' Resets the band, classic-mode, digital-mode and propagation checks, then restores them for
    ''' MyAward. Continent checks are not cleared here. Any exception ends the method silently, so
    ''' the lists can be left partly restored.
    ''' </summary>
    Private Sub LoadSettingdefault()

        Try
            Dim LstSetting As String() = Nothing
            Dim ds As String = String.Empty
            ' SLot holds the saved LoTW choice. Val turns a missing or non-numeric value into 0,
            ' and CByte throws, caught below, for values outside 0 to 255.
            Dim SLot As Byte = 0
            For il As Short = 0 To CheckeBand.Items.Count - 1
                CheckeBand.SetItemChecked(il, False)
            Next
            For i21 As Short = 0 To CheckedClassicMode.Items.Count - 1
                CheckedClassicMode.SetItemChecked(i21, False)
            Next
            For i22 As Short = 0 To CheckedDigiMode.Items.Count - 1
                CheckedDigiMode.SetItemChecked(i22, False)
            Next
            For i4 As Short = 0 To CheckProp.Items.Count - 1
                CheckProp.SetItemChecked(i4, False)
            Next

            ' DXCC variants and CQ_DX each read their own settings key plus the shared SetLotw
            ' value. All other awards use the generic "Setting" key.
            Select Case MyAward
                Case tipoAward.DXCC_CW
                    ':Lettura File Setting.ini
                    ds = LeggeFileIniBBLogger("AwardSetting", "SettingCw")
                    SLot = CByte(Val(LeggeFileIniBBLogger("AwardSetting", "SetLotw")))
                ' DXCC_DIAMOND_CHALLENGE, DXCC_MIXED and CQ_DX share the SettingMixed string, so
                ' saving one changes the defaults of all three.
                Case tipoAward.DXCC_DIAMOND_CHALLENGE, tipoAward.DXCC_MIXED, tipoAward.CQ_DX
                    ':Lettura File Setting.ini
                    ds = LeggeFileIniBBLogger("AwardSetting", "SettingMixed")
                    SLot = CByte(Val(LeggeFileIniBBLogger("AwardSetting", "SetLotw")))
                Case tipoAward.DXCC_PHONE
                    ':Lettura File Setting.ini
                    ds = LeggeFileIniBBLogger("AwardSetting", "SettingPhone")
                    SLot = CByte(Val(LeggeFileIniBBLogger("AwardSetting", "SetLotw")))
                Case tipoAward.DXCC_RTTY
                    ':Lettura File Setting.ini
                    ds = LeggeFileIniBBLogger("AwardSetting", "SettingRtty")
                    SLot = CByte(Val(LeggeFileIniBBLogger("AwardSetting", "SetLotw")))
                Case tipoAward.DXCC_SAT
                    ':Lettura File Setting.ini
                    ds = LeggeFileIniBBLogger("AwardSetting", "SettingSat")
                    SLot = CByte(Val(LeggeFileIniBBLogger("AwardSetting", "SetLotw")))
                ' SetLotw is not read for these awards, so SLot stays 0 and the QSL-only option is
                ' selected.
                Case Else
                    ':Lettura File Setting.ini
                    ds = LeggeFileIniBBLogger("AwardSetting", "Setting")
            End Select

            ' Only 0, 1 and 2 map to an option; any other byte leaves the radio buttons as they
            ' were.
            Select Case SLot
                Case 0
                    OptOnlyQsl.Checked = True
                Case 1
                    OptOnlyLotw.Checked = True
                Case 2
                    OptLotwAndQsl.Checked = True

            End Select
            ' Splitting on ";" yields one field per checklist item, in list order.
            LstSetting = ds.Split(CType(";", Char))

            ' Fields run as all bands first, then the ten classic modes, then the digital modes.
            ' For example, with B bands, classic mode i is field B+i and digital mode j is field
            ' B+10+j. Only the 95-field threshold is checked. A field that does not convert to
            ' Boolean, or an index past the array, throws and is swallowed, leaving earlier lists
            ' restored.
            If LstSetting.Length >= 95 Then

                For i1 As Short = 0 To CheckeBand.Items.Count - 1
                    CheckeBand.SetItemChecked(i1, CType(LstSetting(i1), Boolean))
                Next
                For i2 As Short = 0 To CheckedClassicMode.Items.Count - 1
                    CheckedClassicMode.SetItemChecked(i2, CType(LstSetting(i2 + CheckeBand.Items.Count), Boolean))
                Next
                For i3 As Short = 0 To CheckedDigiMode.Items.Count - 1
                    CheckedDigiMode.SetItemChecked(i3, CType(LstSetting(i3 + CheckedClassicMode.Items.Count + CheckeBand.Items.Count), Boolean))
                Next

                ' The saved string holds no propagation or LoTW data. DXCC awards keep the SLot
                ' choice, DXCC_SAT also gets SAT and EME propagation, and every other award is
                ' forced to QSL only. For example, CQ_DX with SetLotw 1 first selects LoTW only,
                ' then falls to Case Else here and ends on QSL only.
                Select Case MyAward
                    ' This branch is empty on purpose, so these awards keep the LoTW option chosen
                    ' from SLot.
                    Case tipoAward.DXCC_MIXED, tipoAward.DXCC_PHONE, tipoAward.DXCC_CW, tipoAward.DXCC_RTTY, tipoAward.DXCC_DIAMOND_CHALLENGE
                    Case tipoAward.DXCC_SAT
                        For mm As Short = 0 To CheckProp.Items.Count - 1
                            If CheckProp.Items.Item(mm).ToString = "SAT" Or CheckProp.Items.Item(mm).ToString = "EME" Then
                                CheckProp.SetItemChecked(mm, True)
                            End If
                        Next

                    Case Else
                        OptOnlyQsl.Checked = True
                End Select
            Else

                ' No usable saved string exists, so built-in presets apply. DXCC awards and CQ_DX
                ' get SetModeDXCC. Everything else gets QSL only, bands 3 to 16, and SSB, RTTY and
                ' CW (indexes 0, 2 and 1).
                Select Case MyAward
                    Case tipoAward.CQ_DX, tipoAward.DXCC_MIXED, tipoAward.DXCC_PHONE, tipoAward.DXCC_CW, tipoAward.DXCC_RTTY,
                         tipoAward.DXCC_SAT, tipoAward.DXCC_DIAMOND_CHALLENGE
                        SetModeDXCC()

                    Case Else
                        OptOnlyQsl.Checked = True
                        Setting_HF_WARC()
                        CheckedClassicMode.SetItemChecked(0, True)
                        CheckedClassicMode.SetItemChecked(2, True)
                        CheckedClassicMode.SetItemChecked(1, True)
                End Select
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Checks band positions 3 through 16 by index and never clears other bands, so callers must
    ''' clear first. It needs at least 17 band items. Positions follow OMBand's numeric order, so
    ''' adding or reordering enum members shifts which bands this selects.
    ''' </summary>
    Private Sub Setting_HF_WARC()
        CheckeBand.SetItemChecked(3, True)
        CheckeBand.SetItemChecked(4, True)
        CheckeBand.SetItemChecked(5, True)
        CheckeBand.SetItemChecked(6, True)
        CheckeBand.SetItemChecked(7, True)
        CheckeBand.SetItemChecked(8, True)
        CheckeBand.SetItemChecked(9, True)
        CheckeBand.SetItemChecked(10, True)
        CheckeBand.SetItemChecked(11, True)
        CheckeBand.SetItemChecked(12, True)
        CheckeBand.SetItemChecked(13, True)
        CheckeBand.SetItemChecked(14, True)
        CheckeBand.SetItemChecked(15, True)
        CheckeBand.SetItemChecked(16, True)
    End Sub
    ''' <summary>
    ''' Adds checks only: bands from Setting_HF_WARC, modes chosen by MyAward, then all continents.
    ''' It relies on LoadSettingdefault having cleared modes and propagation first. Mode indexes
    ''' follow the load order: 0 SSB, 1 CW, 2 RTTY, 5 FM, 6 AM.
    ''' </summary>
    Private Sub SetModeDXCC()
        Setting_HF_WARC()
        Select Case MyAward
            Case tipoAward.DXCC_CW
                CheckedClassicMode.SetItemChecked(1, True)
            ' RTTY counts every digital mode as well as classic RTTY.
            Case tipoAward.DXCC_RTTY
                CheckedClassicMode.SetItemChecked(2, True)
                For i22 As Short = 0 To CheckedDigiMode.Items.Count - 1
                    CheckedDigiMode.SetItemChecked(i22, True)
                Next
            ' Phone means SSB, FM and AM.
            Case tipoAward.DXCC_PHONE
                CheckedClassicMode.SetItemChecked(0, True)
                CheckedClassicMode.SetItemChecked(5, True)
                CheckedClassicMode.SetItemChecked(6, True)
            ' Mixed selects SSB, CW, RTTY, FM, AM and every digital mode.
            Case tipoAward.DXCC_MIXED, tipoAward.DXCC_DIAMOND_CHALLENGE, tipoAward.CQ_DX
                CheckedClassicMode.SetItemChecked(0, True)
                CheckedClassicMode.SetItemChecked(1, True)
                CheckedClassicMode.SetItemChecked(2, True)
                CheckedClassicMode.SetItemChecked(5, True)
                CheckedClassicMode.SetItemChecked(6, True)
                For i22 As Short = 0 To CheckedDigiMode.Items.Count - 1
                    CheckedDigiMode.SetItemChecked(i22, True)
                Next

            ' Satellite selects SAT and EME propagation plus SSB, CW, RTTY and AM. It adds no FM
            ' and no digital modes.
            Case tipoAward.DXCC_SAT
                For mm As Short = 0 To CheckProp.Items.Count - 1
                    If CheckProp.Items.Item(mm).ToString = "SAT" Or CheckProp.Items.Item(mm).ToString = "EME" Then
                        CheckProp.SetItemChecked(mm, True)
                    End If
                Next
                CheckedClassicMode.SetItemChecked(0, True)
                CheckedClassicMode.SetItemChecked(1, True)
                CheckedClassicMode.SetItemChecked(2, True)
                CheckedClassicMode.SetItemChecked(6, True)

        End Select

        ' Re-checks all seven continents, which also undoes the single-continent selection SetWaip
        ' leaves behind.
        CheckedCont.SetItemChecked(0, True)
        CheckedCont.SetItemChecked(1, True)
        CheckedCont.SetItemChecked(2, True)
        CheckedCont.SetItemChecked(3, True)
        CheckedCont.SetItemChecked(4, True)
        CheckedCont.SetItemChecked(5, True)
        CheckedCont.SetItemChecked(6, True)
    End Sub
    ''' <summary>
    ''' Replaces only the mode selection: classic and digital modes are cleared, then one of four
    ''' presets is applied. An unrecognized ParMode leaves every mode unchecked. Bands and
    ''' propagation are not touched.
    ''' </summary>
    Private Sub SetWaip(ParMode As String)

        For ii As Short = 0 To CheckedClassicMode.Items.Count - 1
            CheckedClassicMode.SetItemChecked(ii, False)
        Next
        For i22 As Short = 0 To CheckedDigiMode.Items.Count - 1
            CheckedDigiMode.SetItemChecked(i22, False)
        Next

        Select Case ParMode
            Case "CW"
                CheckedClassicMode.SetItemChecked(1, True)
            ' DIGI selects classic RTTY plus every digital mode.
            Case "DIGI"
                CheckedClassicMode.SetItemChecked(2, True)
                For i22 As Short = 0 To CheckedDigiMode.Items.Count - 1
                    CheckedDigiMode.SetItemChecked(i22, True)
                Next
            Case "PHONE"
                CheckedClassicMode.SetItemChecked(0, True)
            ' MIXED selects SSB, CW, RTTY and all digital modes. Unlike the DXCC mixed preset, it
            ' leaves FM and AM unchecked.
            Case "MIXED"
                CheckedClassicMode.SetItemChecked(0, True)
                CheckedClassicMode.SetItemChecked(2, True)
                CheckedClassicMode.SetItemChecked(1, True)
                For i22 As Short = 0 To CheckedDigiMode.Items.Count - 1
                    CheckedDigiMode.SetItemChecked(i22, True)
                Next
        End Select

        ' Leaves only continent index 3 checked, which is EUROPE in the load order. All others are
        ' explicitly unchecked.
        CheckedCont.SetItemChecked(0, False)
        CheckedCont.SetItemChecked(1, False)
        CheckedCont.SetItemChecked(2, False)
        CheckedCont.SetItemChecked(3, True)
        CheckedCont.SetItemChecked(4, False)
        CheckedCont.SetItemChecked(5, False)
        CheckedCont.SetItemChecked(6, False)

    End Sub

End Class
