' Builds the award totals and maps shown on the award-management form, and manages the credited
' state of award entries. CalcolaAward is the central routine: the Calculate button calls it, and
' both credit buttons call it again after they change the database, so the grid is rebuilt from
' fresh data. It dispatches on MyAward to a table-building routine and, for many awards, to a map
' loader. The Critery helpers turn the band, mode, date and continent check lists into SQL
' fragments. On an empty selection, the band, mode and log-continent helpers warn the user, call
' EndProcess and return an empty string.
Imports System.Net.Mail
Imports MailKit
Imports AxMMVARILib

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Calculate button does no work of its own; every recomputation, including those after
    ''' credit changes, goes through CalcolaAward.
    ''' </summary>
    Private Sub BtnCalcola_Click(sender As Object, e As EventArgs) Handles BtnCalcola.Click
        CalcolaAward()
    End Sub

    ''' <summary>
    ''' Recomputes the award selected in MyAward. The order is fixed: BeginProcess, then the
    ''' missing-data repair, then exactly one Select branch. The branch normally builds the table
    ''' and, for some awards, loads a map. If MyAward matches no Case, nothing is built after the
    ''' repair step.
    ''' </summary>
    Private Sub CalcolaAward()

        BeginProcess()

        ' The repair runs on every recompute, for every award, before any table routine reads the
        ' log.
        BBL.CorreggeDatiMancanti()

        ' The export button is re-enabled on each recompute, so a previous Top or Statistics run
        ' does not leave it disabled. Only the TOP_MODE, TOP_BAND, TOP_LIST and STATISTICS
        ' branches turn it off again.
        BtnExpNoCreditedExcel.Enabled = True

        Select Case MyAward

            Case ClassAward.tipoAward.CCC
                ' Most awards share GetTotalCUSTOMERtable with an award key. The second argument
                ' is 0 for most awards, 2 for WALA, WASA, WABP and WAHUC, and 3, 7 or 12 for the
                ' POLSKA levels. The key usually equals the enum name, but RUSSIA passes "OBLAST",
                ' SPPA passes "SP_POWIAT" and USA_CA passes "COUNTY".
                GetTotalCUSTOMERtable("CCC", 0)
            Case ClassAward.tipoAward.C19D
                GetTotalCUSTOMERtable("C19D", 0)
                ' Map loading always comes after the table routine. Which loader is used (LoadMaps
                ' or LoadMaps1 to LoadMaps5) is fixed per award, and awards with no loader call
                ' build only the table.
                LoadMaps3()
            Case ClassAward.tipoAward.CORA
                GetTotalCUSTOMERtable("CORA", 0)
            Case ClassAward.tipoAward.DAI
                GetTotalCUSTOMERtable("DAI", 0)
            Case ClassAward.tipoAward.DCI
                GetTotalCUSTOMERtable("DCI", 0)
            Case ClassAward.tipoAward.DCIN
                GetTotalCUSTOMERtable("DCIN", 0)
            Case ClassAward.tipoAward.DCS
                GetTotalCUSTOMERtable("DCS", 0)
            Case ClassAward.tipoAward.DDFM
                GetTotalCUSTOMERtable("DDFM", 0)
                LoadMaps1()
            Case ClassAward.tipoAward.DPF
                GetTotalCUSTOMERtable("DPF", 0)
                LoadMaps1()
            ' All five DXCC variants share one table routine and the same LoadMaps call.
            Case ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.DXCC_PHONE, ClassAward.tipoAward.DXCC_CW, ClassAward.tipoAward.DXCC_RTTY, ClassAward.tipoAward.DXCC_SAT
                GetTotalDXCCtable()
                LoadMaps()
            Case ClassAward.tipoAward.CQ_DX
                GetTotalCQDXtable()
                LoadMaps()
            Case ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                GetTotalDXCCtableVINTAGE()
            Case ClassAward.tipoAward.DXCC_STATUS
                GetTotalLotWDXCCtable()
            Case ClassAward.tipoAward.DOK
                GetTotalCUSTOMERtable("DOK", 0)
            Case ClassAward.tipoAward.H26
                GetTotalCUSTOMERtable("H26", 0)
                LoadMaps1()
            Case ClassAward.tipoAward.IIA
                GetTotalCUSTOMERtable("IIA", 0)
            Case ClassAward.tipoAward.IIA_NEW
                GetTotalCUSTOMERtable("IIA_NEW", 0)
            Case ClassAward.tipoAward.IOTA
                GetTotalIOTATable()
            Case ClassAward.tipoAward.IOCA
                GetTotalCUSTOMERtable("IOCA", 0)
            Case ClassAward.tipoAward.JCC
                GetTotalCUSTOMERtable("JCC", 0)
            Case ClassAward.tipoAward.JCG
                GetTotalCUSTOMERtable("JCG", 0)
            Case ClassAward.tipoAward.MIA
                GetTotalCUSTOMERtable("MIA", 0)
            Case ClassAward.tipoAward.RUSSIA
                GetTotalCUSTOMERtable("OBLAST", 0)
                LoadMaps3()
            Case ClassAward.tipoAward.POLSKA
                ' The POLSKA level comes from the combo text, not from MyAward. If the text
                ' matches none of the four strings, no table is built, but LoadMaps2 still runs.
                Select Case CmbAward.Text
                    Case "POLSKA BASIC"
                        GetTotalCUSTOMERtable("POLSKA", 0)
                    Case "POLSKA BRONZE"
                        GetTotalCUSTOMERtable("POLSKA", 3)
                    Case "POLSKA SILVER"
                        GetTotalCUSTOMERtable("POLSKA", 7)
                    Case "POLSKA GOLD"
                        GetTotalCUSTOMERtable("POLSKA", 12)
                End Select
                LoadMaps2()
            Case ClassAward.tipoAward.RDA
                GetTotalCUSTOMERtable("RDA", 0)
            Case ClassAward.tipoAward.SPPA
                GetTotalCUSTOMERtable("SP_POWIAT", 0)
                LoadMaps2()
            Case ClassAward.tipoAward.TRA
                GetTotalCUSTOMERtable("TRA", 0)
                LoadMaps1()
            Case ClassAward.tipoAward.WAC
                GetTotalWACtable()
            Case ClassAward.tipoAward.WACE
                GetTotalCUSTOMERtable("WACE", 0)
                LoadMaps3()
            Case ClassAward.tipoAward.WABRA
                GetTotalCUSTOMERtable("WABRA", 0)
                LoadMaps1()
            Case ClassAward.tipoAward.WAU
                GetTotalCUSTOMERtable("WAU", 0)
                LoadMaps1()
            Case ClassAward.tipoAward.URDA
                GetTotalCUSTOMERtable("URDA", 0)
            Case ClassAward.tipoAward.CDM
                GetTotalCUSTOMERtable("CDM", 0)
                LoadMaps3()
            Case ClassAward.tipoAward.IOSA
                GetTotalCUSTOMERtable("IOSA", 0)
            Case ClassAward.tipoAward.SCOTIA
                GetTotalCUSTOMERtable("SCOTIA", 0)
            Case ClassAward.tipoAward.LIGHTHOUSES
                GetTotalCUSTOMERtable("LIGHTHOUSES", 0)
            Case ClassAward.tipoAward.DLI
                GetTotalCUSTOMERtable("DLI", 0)
            Case ClassAward.tipoAward.WAIP
                ' The W.A.I.P. variant is also chosen by combo text. Unmatched text skips the
                ' table while LoadMaps1 still runs.
                Select Case CmbAward.Text
                    Case "W.A.I.P. MIXED"
                        GetTotalWAIP_Mixed_Table()
                    Case "W.A.I.P. CW"
                        GetTotalWAIP_Mode_Table("CW")
                    Case "W.A.I.P. PHONE"
                        GetTotalWAIP_Mode_Table("PHONE")
                    Case "W.A.I.P. DIGI"
                        GetTotalWAIP_Mode_Table("DIGI")
                End Select
                LoadMaps1()
            Case ClassAward.tipoAward.WAJA
                GetTotalCUSTOMERtable("WAJA", 0)
                LoadMaps4()
            Case ClassAward.tipoAward.WAS
                GetTotalCUSTOMERtable("WAS", 0)
                LoadMaps1()
            Case ClassAward.tipoAward.WASL
                GetTotalCUSTOMERtable("WASL", 0)
            Case ClassAward.tipoAward.TPEA
                GetTotalCUSTOMERtable("TPEA", 0)
                LoadMaps4()
            Case ClassAward.tipoAward.WAZ
                GetTotalWAZtable()
                LoadMaps1()
            Case ClassAward.tipoAward.WPX
                GetTotalWPXtable()
            Case ClassAward.tipoAward.USA_CA
                GetTotalCUSTOMERtable("COUNTY", 0)
                LoadMaps3()
            Case ClassAward.tipoAward.TOP_MODE
                ' The Top and Statistics branches disable the non-credited export.
                ' TOP_FIELDS_SQUARES is the exception and leaves it enabled.
                BtnExpNoCreditedExcel.Enabled = False
                GetTotalTOPMODE()
            Case ClassAward.tipoAward.TOP_BAND
                BtnExpNoCreditedExcel.Enabled = False
                GetTotalTOPBAND()
            Case ClassAward.tipoAward.TOP_LIST
                BtnExpNoCreditedExcel.Enabled = False
                GetTotalTOPLIST()
            Case ClassAward.tipoAward.TOP_FIELDS_SQUARES
                GetTotalTOPLISTSQUARES_CUSTOM()
                LoadMaps4()
            Case ClassAward.tipoAward.DFCF
                GetTotalCUSTOMERtable("DFCF", 0)
            Case ClassAward.tipoAward.BCA
                GetTotalCUSTOMERtable("BCA", 0)
            Case ClassAward.tipoAward.DCE
                GetTotalCUSTOMERtable("DCE", 0)
            Case ClassAward.tipoAward.DIE
                GetTotalCUSTOMERtable("DIE", 0)
            Case ClassAward.tipoAward.DME
                GetTotalCUSTOMERtable("DME", 0)
            Case ClassAward.tipoAward.DIEI
                GetTotalCUSTOMERtable("DIEI", 0)
            Case ClassAward.tipoAward.DIA
                GetTotalCUSTOMERtable("DIA", 0)
            Case ClassAward.tipoAward.GIA
                GetTotalCUSTOMERtable("GIA", 0)
            Case ClassAward.tipoAward.DIFM
                GetTotalCUSTOMERtable("DIFM", 0)
            Case ClassAward.tipoAward.CANADAWARD
                GetTotalCUSTOMERtable("CANADAWARD", 0)
                LoadMaps4()
            Case ClassAward.tipoAward.CISA
                GetTotalCUSTOMERtable("CISA", 0)
            Case ClassAward.tipoAward.USISL
                GetTotalCUSTOMERtable("USISL", 0)
            Case ClassAward.tipoAward.CASHOTA
                GetTotalCUSTOMERtable("CASHOTA", 0)
            Case ClassAward.tipoAward.GCOTA
                GetTotalCUSTOMERtable("GCOTA", 0)
            Case ClassAward.tipoAward.COTA_RUSSIA
                GetTotalCUSTOMERtable("COTA_RUSSIA", 0)
            Case ClassAward.tipoAward.WALA
                ' WALA is the only award with a check step, CheckWalaWrongRef, which runs before
                ' its table is built.
                CheckWalaWrongRef()
                GetTotalCUSTOMERtable("WALA", 2)
                LoadMaps4()
            Case ClassAward.tipoAward.WANCA
                GetTotalCUSTOMERtable("WANCA", 0)
            Case ClassAward.tipoAward.HOLYLAND
                GetTotalCUSTOMERtable("HOLYLAND", 0)
            Case ClassAward.tipoAward.WASA
                GetTotalCUSTOMERtable("WASA", 2)
                LoadMaps4()
            Case ClassAward.tipoAward.SCA
                GetTotalCUSTOMERtable("SCA", 0)
            Case ClassAward.tipoAward.DMI
                GetTotalCUSTOMERtable("DMI", 0)
            Case ClassAward.tipoAward.EURA
                GetTotalCUSTOMERtable("EURA", 0)
                LoadMaps3()
            ' WAB_SQ and WAB_CHANNEL_ISL both build the "WAB_SQ" table without a map. WAB_LARGE_SQ
            ' uses the same key but also loads LoadMaps4.
            Case ClassAward.tipoAward.WAB_SQ, ClassAward.tipoAward.WAB_CHANNEL_ISL
                GetTotalWABtable("WAB_SQ")
            Case ClassAward.tipoAward.WAB_LARGE_SQ
                GetTotalWABtable("WAB_SQ")
                LoadMaps4()
            Case ClassAward.tipoAward.WAB_BOOK_NR
                GetTotalWabBookTable()
            Case ClassAward.tipoAward.WAB_OVERSEAS_BH
                GetTotalWabBookOverSeas()
            Case ClassAward.tipoAward.WAB_DX
                GetTotalWabDX()
            Case ClassAward.tipoAward.WAB_ISLANDS
                GetTotalWabIslands()
            Case ClassAward.tipoAward.WABP
                GetTotalCUSTOMERtable("WABP", 2)
                LoadMaps4()
            Case ClassAward.tipoAward.RAAG
                GetTotalCUSTOMERtable("RAAG", 0)
                LoadMaps4()
            Case ClassAward.tipoAward.DAI_VFOA
                ' DAI_VFOA, IDCA and DDI all go through GetTotal_SPECIAL_AWARDS.
                GetTotal_SPECIAL_AWARDS()
            Case ClassAward.tipoAward.CCA
                GetTotalCUSTOMERtable("CCA", 0)
                LoadMaps4()
            Case ClassAward.tipoAward.WAHUC
                GetTotalCUSTOMERtable("WAHUC", 2)
                LoadMaps4()
            Case ClassAward.tipoAward.WLOTA
                GetTotalCUSTOMERtable("WLOTA", 0)
            Case ClassAward.tipoAward.IARU_R1_ALL_BANDS, ClassAward.tipoAward.IARU_R1_28_MHZ
                GetTotal_TABLE_IARU()
            Case ClassAward.tipoAward.STATISTICS_BAND
                BtnExpNoCreditedExcel.Enabled = False
                GetTotalStatBanda()
            Case ClassAward.tipoAward.STATISTICS_MODE
                BtnExpNoCreditedExcel.Enabled = False
                GetTotalStatMode()
            Case ClassAward.tipoAward.STATISTICS_ZONE
                BtnExpNoCreditedExcel.Enabled = False
                GetTotalStatCQ()
            Case ClassAward.tipoAward.SOTA
                GetTotalCUSTOMERtable("SOTA", 0)
            Case ClassAward.tipoAward.JIA
                GetTotalCUSTOMERtable("JIA", 0)
            Case ClassAward.tipoAward.RRA
                GetTotalCUSTOMERtable("RRA", 0)
            Case ClassAward.tipoAward.PIP_PORTUGAL
                GetTotalCUSTOMERtable("PIP_PORTUGAL", 0)
            Case ClassAward.tipoAward.DIP
                GetTotalCUSTOMERtable("DIP", 0)
            Case ClassAward.tipoAward.DIFO
                GetTotalCUSTOMERtable("DIFO", 0)
            Case ClassAward.tipoAward.SPIA
                GetTotalCUSTOMERtable("SPIA", 0)
            Case ClassAward.tipoAward.ATDA
                GetTotalCUSTOMERtable("ATDA", 0)
                LoadMaps5()
            Case ClassAward.tipoAward.ROMANIA
                GetTotalCUSTOMERtable("ROMANIA", 0)
                LoadMaps5()
            Case ClassAward.tipoAward.IDCA
                GetTotal_SPECIAL_AWARDS()
            Case ClassAward.tipoAward.DDI
                GetTotal_SPECIAL_AWARDS()
            Case ClassAward.tipoAward.DAV
                GetTotalCUSTOMERtable("DAV", 0)
            Case ClassAward.tipoAward.WVA
                GetTotalCUSTOMERtable("WVA", 0)
            Case ClassAward.tipoAward.DAS
                GetTotalCUSTOMERtable("DAS", 0)
            Case ClassAward.tipoAward.DAIN
                GetTotalCUSTOMERtable("DAIN", 0)
            Case ClassAward.tipoAward.PGA
                GetTotalCUSTOMERtable("PGA", 0)
            Case ClassAward.tipoAward.GIOTA
                GetTotalCUSTOMERtable("GIOTA", 0)
            Case ClassAward.tipoAward.DVGE
                GetTotalCUSTOMERtable("DVGE", 0)
            Case ClassAward.tipoAward.WCA
                GetTotalCUSTOMERtable("WCA", 0)
            Case ClassAward.tipoAward.OK_COUNTIES_AWARD
                GetTotalCUSTOMERtable("OK_COUNTIES_AWARD", 0)
                LoadMaps5()
            Case ClassAward.tipoAward.SLOVENSKO
                GetTotalCUSTOMERtable("SLOVENSKO", 0)
                LoadMaps5()
            Case ClassAward.tipoAward.COTA_9A
                GetTotalCUSTOMERtable("COTA_9A", 0)
            Case ClassAward.tipoAward.CCA_OK
                GetTotalCUSTOMERtable("CCA_OK", 0)
            Case ClassAward.tipoAward.SCA_OM
                GetTotalCUSTOMERtable("SCA_OM", 0)
            Case ClassAward.tipoAward.S5_WCA
                GetTotalCUSTOMERtable("S5_WCA", 0)
            Case ClassAward.tipoAward.ZWP
                GetTotalCUSTOMERtable("ZWP", 0)
            Case ClassAward.tipoAward.RHO
                GetTotalCUSTOMERtable("RHO", 0)
            Case ClassAward.tipoAward.COTA_YL
                GetTotalCUSTOMERtable("COTA_YL", 0)
            Case ClassAward.tipoAward.DCFP
                GetTotalCUSTOMERtable("DCFP", 0)
            Case ClassAward.tipoAward.DMHP
                GetTotalCUSTOMERtable("DMHP", 0)
            Case ClassAward.tipoAward.IDES
                GetTotalCUSTOMERtable("IDES", 0)
            Case ClassAward.tipoAward.ASC_AWARD
                GetTotalCUSTOMERtable("ASC_AWARD", 0)
            Case ClassAward.tipoAward.LDK
                GetTotalCUSTOMERtable("LDK", 0)
                LoadMaps5()
            Case ClassAward.tipoAward.DMF
                GetTotalCUSTOMERtable("DMF", 0)
            Case ClassAward.tipoAward.DPI
                GetTotalCUSTOMERtable("DPI", 0)
            Case ClassAward.tipoAward.WHSA
                GetTotalCUSTOMERtable("WHSA", 0)
            Case ClassAward.tipoAward.SIA
                GetTotal_SIA()
            Case ClassAward.tipoAward.WAIL
                GetTotalCUSTOMERtable("WAIL", 0)
            Case ClassAward.tipoAward.DIA_IT
                GetTotalCUSTOMERtable("DIA_IT", 0)
            Case ClassAward.tipoAward.DVR
                GetTotalCUSTOMERtable("DVR", 0)
            Case ClassAward.tipoAward.DEE
                GetTotalCUSTOMERtable("DEE", 0)
            Case ClassAward.tipoAward.EUCC
                GetTotalCUSTOMERtable("EUCC", 0)
            Case ClassAward.tipoAward.TRIPLE_PLAY_WAS
                GetTotalTRIPLE_PLAYtable()
                LoadMaps1()
            Case ClassAward.tipoAward.IFFA, ClassAward.tipoAward.FFF, ClassAward.tipoAward.YOFF, ClassAward.tipoAward.DLFF, ClassAward.tipoAward.LZFF, ClassAward.tipoAward.RFFA, ClassAward.tipoAward.MFF, ClassAward.tipoAward.URFF, ClassAward.tipoAward.UNFF, ClassAward.tipoAward.EAFF, ClassAward.tipoAward.LYFF, ClassAward.tipoAward.DPRN, ClassAward.tipoAward.SPFF, ClassAward.tipoAward.HAFF, ClassAward.tipoAward.GMFF, ClassAward.tipoAward.SVFF, ClassAward.tipoAward.ONFF, ClassAward.tipoAward.EWFF, ClassAward.tipoAward._9AFF, ClassAward.tipoAward.EIFF, ClassAward.tipoAward.SMFF, ClassAward.tipoAward.OEFF, ClassAward.tipoAward.Z3FF, ClassAward.tipoAward.E7WFF, ClassAward.tipoAward.EXFFA, ClassAward.tipoAward.OHFF, ClassAward.tipoAward.KFF
                ' Every award in this long Case list shares GetTotal_REGWFF. WFF and GFF have
                ' their own routines below.
                GetTotal_REGWFF()
            Case ClassAward.tipoAward.WFF
                GetTotal_WWFF()
            Case ClassAward.tipoAward.GFF
                GetTotal_GFF()
        End Select

    End Sub

    ''' <summary>
    ''' Clears all credits for the current award after two confirmations. In both prompts, each
    ''' "DXCC" in the resource text is replaced by the combo text.
    ''' </summary>
    Private Sub BtnResetCredit_Click(sender As Object, e As EventArgs) Handles BtnResetCredit.Click

        Dim DOWhat As String = BBL.GetResource("String125").Replace("DXCC", Me.CmbAward.Text) & vbCrLf & "                        " & BBL.GetResource("String134")
        Dim AreU As String = BBL.GetResource("String139").Replace("DXCC", Me.CmbAward.Text)

        If MsgBox(DOWhat, vbYesNo) = vbYes Then
            If MsgBox(AreU, vbYesNo) = vbYes Then
                ' The column name is "a" plus the enum name, for example DXCC_MIXED gives
                ' "aDXCC_MIXED". Three names are remapped: any name starting with CQ_DX gives
                ' "aCQDX", IOTA gives "aIOTA_REF" and USA_CA gives "aCOUNTY".
                Dim mStr As String = "a" & MyAward.ToString
                If mStr.StartsWith("aCQ_DX") Then mStr = "aCQDX"
                If mStr = "aIOTA" Then mStr = "aIOTA_REF"
                If mStr = "aUSA_CA" Then mStr = "aCOUNTY"
                Dim sqlString As String = String.Empty
                ' DXCC_STATUS resets only the rows whose aDXCC value is 'A'. Every other award
                ' sets its column to 'N' on every row of awdtable, with no WHERE clause.
                Select Case MyAward
                    Case ClassAward.tipoAward.DXCC_STATUS
                        sqlString = "update awdtable set aDXCC='N' where aDXCC='A'"
                    Case Else
                        sqlString = "update awdtable set " & mStr & "='N'"
                End Select

                ' The button is hidden and the table recomputed only when the SQL reports
                ' ExecSqlOK. On any other state the form is left as it was.
                If BBL.ExecSqlOnDBLog(sqlString) = ClassBBlogger.SqlState.ExecSqlOK Then
                    BtnResetCredit.Visible = False
                    CalcolaAward()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Marks every row of the current grid as credited ("A") after two confirmations, then
    ''' recomputes.
    ''' </summary>
    Private Sub BtnSetAllCredits_Click(sender As Object, e As EventArgs) Handles BtnSetAllCredits.Click

        Try

            Dim CheckIDexist As Boolean = False

            ' Only grids with an "id" column, matched case-insensitively, can be credited row by
            ' row. Other grids, and an empty grid, return silently, so nothing is credited.
            If gAW.GridAward.Rows.Count = 0 Then Return
            ' The column check looks only at the first row's cells, because all rows of a
            ' DataGridView share the same columns.
            For Each C As DataGridViewCell In gAW.GridAward.Rows(0).Cells
                If C.OwningColumn.Name.ToLower = "id" Then
                    CheckIDexist = True
                    Exit For
                End If
            Next

            If Not CheckIDexist Then Return

            Dim DOWhat As String = BBL.GetResource("String227")

            Dim AreU As String = BBL.GetResource("String134")

            Dim T As Integer = 0

            If MsgBox(DOWhat, vbYesNo) = vbYes Then
                If MsgBox(AreU, vbYesNo) = vbYes Then

                    Me.Cursor = Cursors.WaitCursor

                    ' DoEvents runs once per row, so the form keeps processing messages during a
                    ' long crediting loop.
                    For Each R As DataGridViewRow In gAW.GridAward.Rows
                        Windows.Forms.Application.DoEvents()
                        ' CInt fails on a row with no id value. The exception ends the loop, rows
                        ' already processed stay credited, and the Catch reports the error and
                        ' recomputes the table.
                        T = CInt(R.Cells("id").Value)
                        ' Each row is credited by its id under the plain enum name of the award,
                        ' one call per row.
                        BBL.SetCreditOnTableAWD(MyAward.ToString, T, "A", "", True)
                    Next

                    ' The button is hidden only after the whole loop has finished without an
                    ' exception.
                    BtnSetAllCredits.Visible = False

                    CalcolaAward()

                End If
            End If

        Catch ex As Exception
            ' After an error, the recompute shows the state left by the rows that were credited
            ' before the failure.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            CalcolaAward()
        End Try

        ' This runs outside the Try, so the wait cursor is cleared even after an
        ' exception.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds a " banda IN (...)" fragment from the checked bands, each passed through CTsql and
    ''' separated by commas. For example, two checked bands give the two CTsql results joined by a
    ''' comma. The fragment starts with a space and carries no AND. With nothing checked, the user
    ''' is warned, EndProcess runs and "" is returned, so callers must test for an empty result.
    ''' </summary>
    Private Function GetBandCritery() As String

        Dim mBand As String = ""
        Dim mNSSQLBanda As String = ""
        For i As Short = 0 To CheckeBand.Items.Count - 1
            If CheckeBand.GetItemChecked(i) Then
                mNSSQLBanda &= CTsql(CType(CheckeBand.Items(i), String)) & ","
            End If
        Next

        If mNSSQLBanda = "" Then
            MsgBox(BBL.GetResource("StrNoselBand"), MsgBoxStyle.Exclamation)
            EndProcess()
        ElseIf mNSSQLBanda.EndsWith(",") Then
            mNSSQLBanda = mNSSQLBanda.Substring(0, mNSSQLBanda.Length - 1)
            mBand = " banda IN (" & mNSSQLBanda & ")"
        End If

        Return mBand

    End Function

    ''' <summary>
    ''' Builds a " modo IN (...)" fragment. Checked classic modes come first, then checked digital
    ''' modes, in a single comma list. An empty selection warns, calls EndProcess and returns "", as
    ''' GetBandCritery does.
    ''' </summary>
    Private Function GetModeCritery() As String

        Dim mMode As String = ""
        Dim mNSSQLMode As String = ""
        For i As Short = 0 To CheckedClassicMode.Items.Count - 1
            If CheckedClassicMode.GetItemChecked(i) Then
                mNSSQLMode &= CTsql(CType(CheckedClassicMode.Items(i), String)) & ","
            End If
        Next
        For i As Short = 0 To CheckedDigiMode.Items.Count - 1
            If CheckedDigiMode.GetItemChecked(i) Then
                mNSSQLMode &= CTsql(CType(CheckedDigiMode.Items(i), String)) & ","
            End If
        Next

        If mNSSQLMode = "" Then
            MsgBox(BBL.GetResource("StrNoselMode"), MsgBoxStyle.Exclamation)
            EndProcess()
        ElseIf mNSSQLMode.EndsWith(",") Then
            mNSSQLMode = mNSSQLMode.Substring(0, mNSSQLMode.Length - 1)
            mMode = " modo IN (" & mNSSQLMode & ")"

        End If

        Return mMode

    End Function

    ''' <summary>
    ''' Returns "" when CheckDate is unchecked. Otherwise it returns a DATAUTC range that, unlike
    ''' the band and mode fragments, begins with " AND ".
    ''' </summary>
    Private Function GetDateCritery() As String
        Dim mOut As String = String.Empty

        If CheckDate.Checked Then

            ' Each bound joins a date picker's day with a time picker's hour and minute. The
            ' minimum uses second 0 and the maximum second 59, so the whole last minute is
            ' included. For example, a 10:15 start and an 18:30 end give 10:15:00 to 18:30:59.
            Dim TMIN As Date = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, TimeMin.Value.Hour, TimeMin.Value.Minute, 0)
            Dim TMAX As Date = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, TimeMax.Value.Hour, TimeMax.Value.Minute, 59)

            mOut = " AND DATAUTC BETWEEN " & ModuleGlobal.DTsql(TMIN) & " AND " & ModuleGlobal.DTsql(TMAX) & ""

        End If

        Return mOut
    End Function

    ''' <summary>
    ''' Builds an OR group on the log's WAC column from the first seven continent items, in the
    ''' order AF, AN, AS, EU, NA, OC, SA. For example, AF and EU checked give "(WAC='AF' or
    ''' WAC='EU')". If reading an item throws, the empty Catch skips the join, mOut stays "" and the
    ''' no-selection warning follows.
    ''' </summary>
    Private Function GetContinentCriteryLog() As String

        Dim mOut As String = String.Empty

        Try
            Dim i As Short
            Dim StringContinent(6) As String
            If Me.CheckedCont.GetItemChecked(0) Then StringContinent(0) = "WAC='AF'"
            If Me.CheckedCont.GetItemChecked(1) Then StringContinent(1) = "WAC='AN'"
            If Me.CheckedCont.GetItemChecked(2) Then StringContinent(2) = "WAC='AS'"
            If Me.CheckedCont.GetItemChecked(3) Then StringContinent(3) = "WAC='EU'"
            If Me.CheckedCont.GetItemChecked(4) Then StringContinent(4) = "WAC='NA'"
            If Me.CheckedCont.GetItemChecked(5) Then StringContinent(5) = "WAC='OC'"
            If Me.CheckedCont.GetItemChecked(6) Then StringContinent(6) = "WAC='SA'"
            ' Unchecked slots remain Nothing, and VB's string operator treats Nothing as equal to
            ' "", so those slots are skipped.
            For i = 0 To CShort(StringContinent.Length - 1)
                If StringContinent(i) <> "" Then
                    mOut &= StringContinent(i) & " or "
                End If
            Next
        Catch ex As Exception

        End Try

        If mOut = "" Then
            MsgBox(BBL.GetResource("StrNoselCont"), MsgBoxStyle.Exclamation)
            EndProcess()
        ElseIf mOut.EndsWith(" or ") Then
            ' Removes the four characters of the trailing " or " and wraps the rest in
            ' parentheses, so the group can be combined with AND.
            mOut = "(" & mOut.Substring(0, mOut.Length - 4) & ")"
        End If

        Return mOut

    End Function
    ''' <summary>
    ''' Same OR group as GetContinentCriteryLog, but on the CONT column. An empty selection returns
    ''' "" silently, with no warning and no EndProcess call.
    ''' </summary>
    Private Function GetContinentCriteryDxcc() As String

        Dim mOut As String = String.Empty

        Try

            Dim i As Short
            Dim StringContinent(6) As String
            If Me.CheckedCont.GetItemChecked(0) Then StringContinent(0) = "CONT='AF'"
            If Me.CheckedCont.GetItemChecked(1) Then StringContinent(1) = "CONT='AN'"
            If Me.CheckedCont.GetItemChecked(2) Then StringContinent(2) = "CONT='AS'"
            If Me.CheckedCont.GetItemChecked(3) Then StringContinent(3) = "CONT='EU'"
            If Me.CheckedCont.GetItemChecked(4) Then StringContinent(4) = "CONT='NA'"
            If Me.CheckedCont.GetItemChecked(5) Then StringContinent(5) = "CONT='OC'"
            If Me.CheckedCont.GetItemChecked(6) Then StringContinent(6) = "CONT='SA'"
            For i = 0 To CShort(StringContinent.Length - 1)
                If StringContinent(i) <> "" Then
                    mOut &= StringContinent(i) & " or "
                End If
            Next

        Catch ex As Exception

        End Try

        If mOut <> "" AndAlso mOut.EndsWith(" or ") Then
            mOut = "(" & mOut.Substring(0, mOut.Length - 4) & ")"
        End If

        Return mOut

    End Function

End Class
