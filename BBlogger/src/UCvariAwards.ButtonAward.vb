' Fills the award grid with the reference list for the award the user picks, and adds two smaller
' helpers: one asks for a QTH zip code and one fills an empty EUCC reference box. ButtonAwardClick
' is the main path. It clears the grid, dispatches on the award type, either binds a table from
' varAward (often filtered by nQso.CODEDXCC) or hands S to a per-country helper, then styles the
' grid, writes a row-count label and calls FindRefOnGrid(S). Several awards depend on other
' UCaward controls in FlowAW, so those boxes must be filled before the button is used.
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

    ''' =========================================================================================================================================================
    ''' <summary>
    '''     SELECT ALL THE REFERENCES FOR CUSTOMER AWARD P[ASSED BY PARAMETERS
    ''' </summary>
    Private Sub ButtonAwardClick(ByVal AwType As ClassAward.CUSTOMERaward, ByVal S As String)

        ' The award type is recorded in varAward before any branch runs, so varAward already holds
        ' the award being shown while its tables and helpers execute.
        varAward.AwardName = AwType

        ' The data source is reset to Nothing first. The checks after the Select, and the EUCC
        ' fallback, treat Nothing as "no table bound yet". Without this reset, the previous
        ' award's table would pass those checks and be relabelled as the new award.
        DataGridAwd.DataSource = Nothing
        Dim DummyFile As String = String.Empty
        Dim NameAward As String = String.Empty
        ' The label is cleared up front, so a branch that binds no table leaves it empty rather
        ' than showing the previous award's count.
        LblInfoGridAwd.Text = String.Empty

        ' The wait cursor is restored after the Try/Catch. Because the Catch swallows every
        ' exception, control always reaches that restore line.
        Cursor = Cursors.WaitCursor
        Try
            ' Each branch does one of two things: it assigns a DataTable from a varAward getter
            ' directly, or it delegates to a …Informations helper with S. Several award types
            ' share a getter or helper, so a change to one of those can affect more than one
            ' award.
            Select Case AwType
                Case ClassAward.CUSTOMERaward.DAI
                    DataGridAwd.DataSource = varAward.GetDataTableDAI(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DCI
                    DataGridAwd.DataSource = varAward.GetDataTableDCI(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DOK
                    DataGridAwd.DataSource = varAward.GetDataTableDOK()
                Case ClassAward.CUSTOMERaward.IOCA
                    DataGridAwd.DataSource = varAward.GetDataTableIOCA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.MIA
                    DataGridAwd.DataSource = varAward.GetDataTableMIA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.OBLAST
                    DataGridAwd.DataSource = varAward.GetDataTableOBLAST(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.COUNTY
                    ' COUNTY sets no data source here, so the label further down is set only if
                    ' USAinformations binds a table itself.
                    USAinformations(S)
                Case ClassAward.CUSTOMERaward.CORA
                    ' CORA takes its filter from the first UCaward in FlowAW whose type is OBLAST.
                    ' If no such control exists, nothing is bound and the grid stays empty. Every
                    ' control in FlowAW is expected to be a UCaward for this loop.
                    For Each Ctl As UCaward In FlowAW.Controls
                        If Ctl.Type = ClassAward.CUSTOMERaward.OBLAST Then
                            DataGridAwd.DataSource = varAward.GetDataTableCORA(Ctl.TxtRefAW.Text)
                            Exit For
                        End If
                    Next
                Case ClassAward.CUSTOMERaward.H26
                    SwisseInformations(S)
                Case ClassAward.CUSTOMERaward.WAIP
                    ItalyInformations(S)
                Case ClassAward.CUSTOMERaward.DDFM
                    FranceInformations(S)
                Case ClassAward.CUSTOMERaward.DPF
                    DataGridAwd.DataSource = varAward.GetDataTableDPF(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.IIA
                    ' IIA is the only branch that passes both the DXCC code and nQso.DATAUTC_ON.
                    ' USISL, JCC and JCG also pass the QSO date, in their own argument order.
                    DataGridAwd.DataSource = varAward.GetDataTableIIA(nQso.CODEDXCC, nQso.DATAUTC_ON)

                Case ClassAward.CUSTOMERaward.RDA
                    ' RDA uses the same OBLAST lookup as CORA, but it always calls the getter. If
                    ' no OBLAST control is found, the empty string from this line is passed along
                    ' with the whole nQso.
                    Dim ParamRDA As String = ""
                    For Each Ctl As UCaward In FlowAW.Controls
                        If Ctl.Type = ClassAward.CUSTOMERaward.OBLAST Then
                            ParamRDA = Ctl.TxtRefAW.Text
                            Exit For
                        End If
                    Next
                    DataGridAwd.DataSource = varAward.GetDataTableRDA(ParamRDA, nQso)
                Case ClassAward.CUSTOMERaward.WAJA
                    DataGridAwd.DataSource = varAward.GetDataTableWAJA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.JCC
                    ' The argument order is date first, then DXCC, the reverse of IIA and USISL.
                    ' Keep this order when editing.
                    DataGridAwd.DataSource = varAward.GetDataTableJCC(nQso.DATAUTC_ON, nQso.CODEDXCC)
                    Try
                        ' The NR column is hidden only after binding, because the grid's columns
                        ' exist only once DataSource is set. If the table has no NR column, Item
                        ' throws and the empty Catch lets the method carry on.
                        DataGridAwd.Columns.Item("NR").Visible = False
                    Catch ex As Exception
                    End Try
                Case ClassAward.CUSTOMERaward.JCG
                    DataGridAwd.DataSource = varAward.GetDataTableJCG(nQso.DATAUTC_ON, nQso.CODEDXCC)
                    Try
                        DataGridAwd.Columns.Item("NR").Visible = False
                    Catch ex As Exception
                    End Try
                Case ClassAward.CUSTOMERaward.WAS
                    DataGridAwd.DataSource = varAward.GetDataTableWAS()
                Case ClassAward.CUSTOMERaward.POLSKA
                    PolandInformations(S)
                Case ClassAward.CUSTOMERaward.SP_POWIAT
                    PolandInformations(S)
                Case ClassAward.CUSTOMERaward.C19D
                    DataGridAwd.DataSource = varAward.GetDataTableURUGUAY()
                Case ClassAward.CUSTOMERaward.TRA
                    DataGridAwd.DataSource = varAward.GetDataTableARGENTINA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.WACE
                    DataGridAwd.DataSource = varAward.GetDataTableCHILE()
                Case ClassAward.CUSTOMERaward.WABRA
                    DataGridAwd.DataSource = varAward.GetDataTableBRASIL()
                Case ClassAward.CUSTOMERaward.CCC
                    DataGridAwd.DataSource = varAward.GetDataTableCCC(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.URDA
                    UkrainaInformations(S)
                Case ClassAward.CUSTOMERaward.WAU
                    DataGridAwd.DataSource = varAward.GetDataTableWAU()
                Case ClassAward.CUSTOMERaward.CDM
                    ' CDM and ATDA filter by nQso.WPX; CDM also passes CODEDXCC.
                    DataGridAwd.DataSource = varAward.GetDataTableCDM(nQso.WPX, nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.IOSA
                    DataGridAwd.DataSource = varAward.GetDataTableIOSA()
                    Try
                        ' IOSA hides its "scotia" column, and SCOTIA further down hides
                        ' "iosa_code". The two tables appear to share structure, but each shows
                        ' only its own code.
                        DataGridAwd.Columns.Item("scotia").Visible = False
                    Catch ex As Exception
                    End Try
                Case ClassAward.CUSTOMERaward.LIGHTHOUSES
                    DataGridAwd.DataSource = varAward.GetDataTableLIGHHOUSE(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DLI
                    DataGridAwd.DataSource = varAward.GetDataTableDLI(nQso)
                Case ClassAward.CUSTOMERaward.TPEA
                    SpainInformations(S)
                    ' The order matters here. SpainInformations runs first, then this assignment
                    ' replaces any data source that helper may have set, so the TPEA table is
                    ' always the one shown.
                    DataGridAwd.DataSource = varAward.GetDataTableTPEA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DCIN
                    DataGridAwd.DataSource = varAward.GetDataTableDCIN(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DCS
                    DataGridAwd.DataSource = varAward.GetDataTableDCS(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.WASL
                    DataGridAwd.DataSource = varAward.GetDataTableWASL(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.BCA
                    DataGridAwd.DataSource = varAward.GetDataTableBCA()
                Case ClassAward.CUSTOMERaward.DFCF
                    DataGridAwd.DataSource = varAward.GetDataTableDFCF(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DCE
                    DataGridAwd.DataSource = varAward.GetDataTableDCE(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DIE
                    DataGridAwd.DataSource = varAward.GetDataTableDIE(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DIEI
                    DataGridAwd.DataSource = varAward.GetDataTableDIEI(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DME
                    DataGridAwd.DataSource = varAward.GetDataTableDME(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DIA
                    DataGridAwd.DataSource = varAward.GetDataTableDIA()
                Case ClassAward.CUSTOMERaward.GIA
                    DataGridAwd.DataSource = varAward.GetDataTableGIA()
                Case ClassAward.CUSTOMERaward.DIFM
                    DataGridAwd.DataSource = varAward.GetDataTableDIFM(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.CANADAWARD
                    DataGridAwd.DataSource = varAward.GetDataTableCANADAAWARD()
                Case ClassAward.CUSTOMERaward.CISA
                    DataGridAwd.DataSource = varAward.GetDataTableCISA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.USISL
                    DataGridAwd.DataSource = varAward.GetDataTableUSISL(nQso.CODEDXCC, nQso.DATAUTC_ON)
                Case ClassAward.CUSTOMERaward.GCOTA
                    DataGridAwd.DataSource = varAward.GetDataTableGCOTA()
                Case ClassAward.CUSTOMERaward.CASHOTA
                    DataGridAwd.DataSource = varAward.GetDataTableCASHOTA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.COTA_RUSSIA
                    DataGridAwd.DataSource = varAward.GetDataTableCOTA_RUSSIA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.WFF
                    ' WFF and IFFA bind the same GetDataTable_WFF_Total result. Only the label
                    ' differs: WFF is relabelled "WWFF" further down, while IFFA keeps its enum
                    ' name.
                    DataGridAwd.DataSource = varAward.GetDataTable_WFF_Total(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.WALA
                    WalaInformations(S)
                Case ClassAward.CUSTOMERaward.WANCA
                    WancaInformations(S)
                Case ClassAward.CUSTOMERaward.HOLYLAND
                    DataGridAwd.DataSource = varAward.GetDataTableHOLYLAND()
                Case ClassAward.CUSTOMERaward.WASA
                    ' WASA and SCA both go to SveziaInformations, just as POLSKA, SP_POWIAT and
                    ' PGA all go to PolandInformations. The helper receives only S, not the award
                    ' type.
                    SveziaInformations(S)
                Case ClassAward.CUSTOMERaward.SCA
                    SveziaInformations(S)
                Case ClassAward.CUSTOMERaward.IFFA
                    DataGridAwd.DataSource = varAward.GetDataTable_WFF_Total(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DMI
                    DataGridAwd.DataSource = varAward.GetDataTableDMI(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.WAB_SQ
                    DataGridAwd.DataSource = varAward.GetDataTableWAB(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.EURA
                    ' EURA picks a national helper by the QSO's DXCC code. A comma list such as
                    ' 225, 248 matches either value. Codes not listed fall to EuraInformations
                    ' through Case Else, so every EURA click reaches some handler.
                    Select Case nQso.CODEDXCC
                        Case 269 'poland
                            PolandInformations(S)
                        Case 212 'BULGARIA
                            BulgariaInformations(S)
                        Case 239 'UNGHERIA ZUHUC
                            UngheriaInformations(S)
                        Case 272 'PORTUGAL  PIP
                            PortugalInformations(S)
                        Case 497 'CROAZIA		Hrvatska			CCA
                            CroaziaInformations(S)
                        Case 225, 248 'ITALY		Italy			WAIP
                            ItalyInformations(S)
                        Case 503
                            CzechInformations(S)
                        Case 504
                            SLOVAKIAInformations(S)
                        Case 284
                            SveziaInformations(S)
                        Case 145
                            LettoniaInformations(S)
                        Case 221
                            DenMarkInformations(S)
                        Case 263 'netherland
                            NetherlandInformations(S)
                        Case 224 'FINLAND
                            FinlandInformations(S)
                        Case 499
                            SloveniaInformations(S)
                        Case 52
                            EstoniaInformations(S)
                        Case 40, 45, 236
                            GreciaInformations(S)
                        Case 254 'luxemburgo
                            LuxemburgoInformations(S)
                        Case 215 'CIPRO
                            CiproInformations(S)
                        Case 106, 114, 122, 223, 245, 265, 279, 294
                            ' This group of eight codes shares a single table, and the DXCC code
                            ' is passed on as the filter.
                            DataGridAwd.DataSource = varAward.GetDataTableEURA_Britannia_Irlanda(nQso.CODEDXCC)
                        Case 146 ' lITUANIA
                            LituaniaInformations(S)
                        Case 206 ' AUSTRIA
                            AustriaInformations(S)
                        Case Else
                            EuraInformations(S)
                    End Select

                Case ClassAward.CUSTOMERaward.WABP
                    BelgiumInformations(S)
                Case ClassAward.CUSTOMERaward.RAAG
                    GreciaInformations(S)
                Case ClassAward.CUSTOMERaward.CCA
                    CroaziaInformations(S)
                Case ClassAward.CUSTOMERaward.WAHUC ' ungheria zuhuc
                    UngheriaInformations(S)

                Case ClassAward.CUSTOMERaward.WLOTA
                    DataGridAwd.DataSource = varAward.GetDataTableWLOTA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.SCOTIA
                    DataGridAwd.DataSource = varAward.GetDataTableSCOTIA()
                    Try
                        ' Hiding by name goes through the same Try/Catch, so a table without
                        ' iosa_code still displays.
                        DataGridAwd.Columns.Item("iosa_code").Visible = False
                    Catch ex As Exception
                    End Try

                Case ClassAward.CUSTOMERaward.SOTA
                    DataGridAwd.DataSource = varAward.GetDataTableSOTA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.JIA
                    DataGridAwd.DataSource = varAward.GetDataTableJIA(nQso.CODEDXCC)
                    Try
                        ' The three hides sit in one Try. If JCG_CODE is missing, Item throws at
                        ' the first line, and JCC_CODE and NR stay visible.
                        DataGridAwd.Columns.Item("JCG_CODE").Visible = False
                        DataGridAwd.Columns.Item("JCC_CODE").Visible = False
                        DataGridAwd.Columns.Item("NR").Visible = False
                    Catch ex As Exception
                    End Try
                Case ClassAward.CUSTOMERaward.RRA
                    DataGridAwd.DataSource = varAward.GetDataTableRRA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.PIP_PORTUGAL
                    ' PIP_PORTUGAL and DIP share one getter, which receives the whole nQso. The
                    ' only difference is the Boolean: False here and True for DIP.
                    DataGridAwd.DataSource = varAward.GetDataTablePORTUGAL(nQso, False)

                Case ClassAward.CUSTOMERaward.DIP
                    DataGridAwd.DataSource = varAward.GetDataTablePORTUGAL(nQso, True)

                Case ClassAward.CUSTOMERaward.DIFO
                    DataGridAwd.DataSource = varAward.GetDataTableDIFO(nQso.CODEDXCC)

                Case ClassAward.CUSTOMERaward.SPIA
                    DataGridAwd.DataSource = varAward.GetDataTableSPIA()

                Case ClassAward.CUSTOMERaward.ATDA
                    DataGridAwd.DataSource = varAward.GetDataTableATDA(nQso.WPX)

                Case ClassAward.CUSTOMERaward.ROMANIA
                    RomaniaInformations(S)
                Case ClassAward.CUSTOMERaward.DAV
                    DataGridAwd.DataSource = varAward.GetDataTableDAV(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.WVA
                    DataGridAwd.DataSource = varAward.GetDataTableWVA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DAS
                    DataGridAwd.DataSource = varAward.GetDataTableDAS(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DAIN
                    DataGridAwd.DataSource = varAward.GetDataTableDAIN(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.PGA
                    PolandInformations(S)
                Case ClassAward.CUSTOMERaward.GIOTA
                    DataGridAwd.DataSource = varAward.GetDataTableGIOTA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DVGE
                    DataGridAwd.DataSource = varAward.GetDataTableDVGE(nQso.CODEDXCC)
                    Try
                        ' These hides go by column position, so they depend on the getter's column
                        ' order. For example, if the table had only 4 columns, indices 2 and 3
                        ' would be hidden, Item(4) would throw, and index 5 would never be
                        ' attempted.
                        DataGridAwd.Columns.Item(2).Visible = False
                        DataGridAwd.Columns.Item(3).Visible = False
                        DataGridAwd.Columns.Item(4).Visible = False
                        DataGridAwd.Columns.Item(5).Visible = False
                    Catch ex As Exception
                    End Try
                Case ClassAward.CUSTOMERaward.WCA
                    DataGridAwd.DataSource = varAward.GetDataTableWCA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.OK_COUNTIES_AWARD
                    CzechInformations(S)
                Case ClassAward.CUSTOMERaward.SLOVENSKO
                    SLOVAKIAInformations(S)
                Case ClassAward.CUSTOMERaward.COTA_9A
                    DataGridAwd.DataSource = varAward.GetDataTable_9A_COTA()
                Case ClassAward.CUSTOMERaward.CCA_OK
                    DataGridAwd.DataSource = varAward.GetDataTableCCA_OK()
                    Try
                        ' Same positional scheme: columns 0–2 stay visible and 3–6 are hidden,
                        ' provided the table has at least 7 columns.
                        DataGridAwd.Columns.Item(3).Visible = False
                        DataGridAwd.Columns.Item(4).Visible = False
                        DataGridAwd.Columns.Item(5).Visible = False
                        DataGridAwd.Columns.Item(6).Visible = False
                    Catch ex As Exception
                    End Try

                Case ClassAward.CUSTOMERaward.SCA_OM
                    DataGridAwd.DataSource = varAward.GetDataTableSCA_OM()
                    Try
                        ' Columns 4 and 5 are hidden by position, so inserting a column earlier in
                        ' the SCA_OM table would hide the wrong fields.
                        DataGridAwd.Columns.Item(4).Visible = False
                        DataGridAwd.Columns.Item(5).Visible = False

                    Catch ex As Exception

                    End Try

                Case ClassAward.CUSTOMERaward.S5_WCA
                    DataGridAwd.DataSource = varAward.GetDataTableS5_WCA()

                Case ClassAward.CUSTOMERaward.ZWP
                    DataGridAwd.DataSource = varAward.GetDataTableZWP()
                    Try
                        DataGridAwd.Columns.Item(4).Visible = False
                        DataGridAwd.Columns.Item(5).Visible = False
                        DataGridAwd.Columns.Item(6).Visible = False
                        DataGridAwd.Columns.Item(7).Visible = False
                    Catch ex As Exception
                    End Try

                Case ClassAward.CUSTOMERaward.RHO
                    DataGridAwd.DataSource = varAward.GetDataTableRHO()
                    Try
                        DataGridAwd.Columns.Item(5).Visible = False
                        DataGridAwd.Columns.Item(6).Visible = False
                        DataGridAwd.Columns.Item(7).Visible = False
                    Catch ex As Exception
                    End Try

                Case ClassAward.CUSTOMERaward.COTA_YL
                    DataGridAwd.DataSource = varAward.GetDataTableCOTA_YL()
                Case ClassAward.CUSTOMERaward.DCFP
                    ' DCFP, DMHP and IDES share GetDataTableMultiPortugal and pass their own enum
                    ' value to select the table. DMHP hides one more column (index 6) than the
                    ' other two.
                    DataGridAwd.DataSource = varAward.GetDataTableMultiPortugal(nQso.CODEDXCC, ClassAward.CUSTOMERaward.DCFP)
                    Try
                        DataGridAwd.Columns.Item(4).Visible = False
                        DataGridAwd.Columns.Item(5).Visible = False
                    Catch ex As Exception
                    End Try

                Case ClassAward.CUSTOMERaward.DMHP
                    DataGridAwd.DataSource = varAward.GetDataTableMultiPortugal(nQso.CODEDXCC, ClassAward.CUSTOMERaward.DMHP)
                    Try
                        DataGridAwd.Columns.Item(4).Visible = False
                        DataGridAwd.Columns.Item(5).Visible = False
                        DataGridAwd.Columns.Item(6).Visible = False
                    Catch ex As Exception
                    End Try

                Case ClassAward.CUSTOMERaward.IDES
                    DataGridAwd.DataSource = varAward.GetDataTableMultiPortugal(nQso.CODEDXCC, ClassAward.CUSTOMERaward.IDES)
                    Try
                        DataGridAwd.Columns.Item(4).Visible = False
                        DataGridAwd.Columns.Item(5).Visible = False
                    Catch ex As Exception
                    End Try
                Case ClassAward.CUSTOMERaward.ASC_AWARD
                    DataGridAwd.DataSource = varAward.GetDataTableASC()
                Case ClassAward.CUSTOMERaward.IIA_NEW
                    DataGridAwd.DataSource = varAward.GetDataTableIIA_NEW(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.LDK
                    GERMANY_LDK_EUCC(S)
                Case ClassAward.CUSTOMERaward.DMF
                    DataGridAwd.DataSource = varAward.GetDataTableDMF(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DPI
                    DataGridAwd.DataSource = varAward.GetDataTableDPI()
                Case ClassAward.CUSTOMERaward.WHSA
                    DataGridAwd.DataSource = varAward.GetDataTableWHSA(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.WAIL
                    DataGridAwd.DataSource = varAward.GetDataTableWAIL(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DIA_IT
                    DataGridAwd.DataSource = varAward.GetDataTableDIA_IT(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DVR
                    DataGridAwd.DataSource = varAward.GetDataTableDVR(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.DEE
                    DataGridAwd.DataSource = varAward.GetDataTableDEE(nQso.CODEDXCC)
                Case ClassAward.CUSTOMERaward.EUCC
                    ' Unlike EURA, this inner Select has no Case Else. Codes not listed, or
                    ' branches whose helper binds nothing, are caught by the Nothing check after
                    ' it.
                    Select Case nQso.CODEDXCC

                        Case 230 ' germania LDK
                            GERMANY_LDK_EUCC(S)

                        Case 497 'CROAZIA		Hrvatska			CCA
                            CroaziaInformations(S)

                        Case 212 'BULGARIA
                            BulgariaInformations(S)

                        Case 239 'UNGHERIA ZUHUC
                            UngheriaInformations(S)

                        Case 272 'PORTUGAL  PIP
                            PortugalInformations(S)

                        Case 269 'poland
                            PolandInformations(S)

                        Case 206 ' AUSTRIA
                            AustriaInformations(S)

                        Case 275 'ROMANIA
                            RomaniaInformations(S)

                        Case 284
                            SveziaInformations(S)

                        Case 209 'BELGIO
                            BelgiumInformations(S)

                        Case 225, 248 'ITALY		Italy			WAIP
                            ItalyInformations(S)

                        Case 63, 79, 214, 227
                            FranceInformations(S)

                        Case 21, 29, 32, 281
                            SpainInformations(S)

                        Case 503 ' Czech
                            CzechInformations(S)

                        Case 504 'SLOVAKIA
                            SLOVAKIAInformations(S)

                        Case 145 'LATVIA

                            LettoniaInformations(S)

                        Case 221
                            DenMarkInformations(S)

                        Case 263 'netherland
                            NetherlandInformations(S)

                        Case 224 'FINLAND
                            FinlandInformations(S)

                        Case 499 ' SLOVENIA
                            SloveniaInformations(S)

                        Case 52 'ESTONIA
                            EstoniaInformations(S)

                        Case 146 ' lituania
                            LituaniaInformations(S)

                        Case 40, 45, 236
                            GreciaInformations(S)

                        Case 254  'luxemburgo
                            LuxemburgoInformations(S)

                        Case 215 'CIPRO
                            CiproInformations(S)

                        Case 106, 114, 122, 223, 245, 265, 279, 294
                            ' The British/Irish codes use a separate EUCC table, distinct from the
                            ' EURA one above, though the code list is the same.
                            DataGridAwd.DataSource = varAward.GetDataTableEUCC_Britannia_Irlanda(nQso.CODEDXCC)

                    End Select


                    ' This fallback works only because DataSource was cleared at the start.
                    ' Whenever no table has been bound after the inner Select, the generic EUCC
                    ' table for the DXCC code is loaded instead.
                    If DataGridAwd.DataSource Is Nothing Then
                        DataGridAwd.DataSource = varAward.GetDataTableEUCC(nQso.CODEDXCC)
                    End If

            End Select

            ' Styling and the count label apply only when some table was bound. For example, DAI
            ' with 42 grid rows gives "DAI (42) ref.", while WFF with 42 rows gives "WWFF (42)
            ' ref." because its enum name differs from the displayed one.
            If DataGridAwd.DataSource IsNot Nothing Then
                SetGridStyleAward()
                If AwType = ClassAward.CUSTOMERaward.WFF Then
                    LblInfoGridAwd.Text = "WWFF (" & DataGridAwd.RowCount & ") ref."
                Else
                    LblInfoGridAwd.Text = AwType.ToString & " (" & DataGridAwd.RowCount & ") ref."
                End If

            End If

            ' FindRefOnGrid(S) is called even when no table was bound, and also for award types
            ' that matched no Case. So it runs after every path that reaches this point without an
            ' exception.
            FindRefOnGrid(S)
        Catch ex As Exception
        End Try
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns 0 unless the dialog supplies a value. This includes the case where creating or
    ''' showing FormInputBox throws, because the Catch leaves ZipCode at its initial 0.
    ''' </summary>
    Private Function GetZipCode() As Integer
        Dim ZipCode As Integer = 0
        Try
            Dim DlgB As New FormInputBox
            DlgB.Text = "QTH Zip Code?"
            ' ShowDialog blocks until the input box closes, so zipcode is read only after the user
            ' has finished with it.
            DlgB.ShowDialog()
            ZipCode = DlgB.zipcode
            DlgB.Dispose()
        Catch ex As Exception
        End Try

        ' The result is the dialog's zipcode property as it stands after closing; this method does
        ' no range check on it.
        Return ZipCode
    End Function
    ''' <summary>
    ''' route for   EUCC
    ''' </summary>
    Private Sub FindForEUCC()
        ' Any exception from the scan or the lookup is swallowed, so a failed lookup leaves the
        ' box as it was, apart from the stored reference cleared below.
        Try
            Dim RefEUCC As String = ""

            ' The stored EUCC reference on nQso is cleared before the scan on every call, even
            ' when the EUCC box already has text and no new reference is fetched.
            nQso.REF_AWD.EUCC = String.Empty
            ' The scan stops at the first matching control, so at most one EUCC box is filled per
            ' call.
            For Each Ctl As UCaward In FlowAW.Controls
                ' A box is filled only when its type is EUCC and it is empty, so a reference the
                ' user typed is never overwritten.
                If Ctl.Type = ClassAward.CUSTOMERaward.EUCC AndAlso Ctl.TxtRefAW.Text = "" Then

                    ' The reference is computed from the whole nQso by
                    ' varAward.Get_EUCC_FromAwards and written straight into the control's text
                    ' box.
                    RefEUCC = varAward.Get_EUCC_FromAwards(nQso)
                    Ctl.TxtRefAW.Text = RefEUCC
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


End Class
