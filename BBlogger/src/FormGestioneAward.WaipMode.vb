' Builds the WAIP award view for the award form. GetTotalWAIP_Mode_Table runs a credited query,
' then one or two confirmed queries chosen by the QSL option buttons, then an unconfirmed query,
' and passes each result to a Loop method that adds at most one grid row per WAIP reference. The
' loops share a DataTable of references already placed, so the first pass that lists a reference
' fixes its row, colour and counters, and later passes skip it. All counts gather in one BandeOM
' object, which then feeds the InsertAwardInfo summary lines and LoadBonusObject.
' SommarioWAIP_Mixed recounts an already filled grid from cell tags and colours, and the WFF
' region supplies a column layout and the SQL for the WFF-family awards selected by MyAward.
Imports System.Data.OleDb
Imports BBlogger.ClassAward

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "CAMPI PRIVATI"

#End Region

#Region "WAIP WAIT ALL IN ONE"
    ''' <summary>
    ''' Fills the WAIP grid for one mode and posts the totals. The order of the passes is the
    ''' priority order: credited, then eQSL, then paper QSL, then unconfirmed, because each loop
    ''' skips references that an earlier pass already put in TabStato. Example: a reference with one
    ''' credited QSO and one unconfirmed QSO shows only its cyan credited row, and it adds nothing
    ''' to NAAcc.
    ''' </summary>
    Private Sub GetTotalWAIP_Mode_Table(ByVal ParMode As String)
        BeginProcess()
        ' NBAND is passed to every loop and gathers TotQslY, TotQslN, TotQslAcc and NAAcc across
        ' all passes; it is created on each call, so totals never carry over from an earlier run.
        Dim NBAND As New ClassAward.BandeOM()
        Dim sQueryBase As String
        Dim TmpTable As DataTable
        Dim TabStato As DataTable
        Dim TotalRecord As Integer
        Try
            sQueryBase = GetQueryWAIP_Mode(ParMode)
            ' Without a base query there is nothing to show, so the busy state opened by
            ' BeginProcess is closed before leaving; the summary lines and tab switch below are
            ' skipped as well.
            If sQueryBase = "" Then EndProcess() : Exit Sub
            CreaColonneWAIP_Mode(ParMode)
            ' TabStato is the shared list of references already in the grid: column R holds the
            ' WAIP value, and each loop looks it up with Select before adding a row.
            TabStato = New DataTable()
            TabStato.Columns.Add("R", GetType(String))
            '  DEFINIZIONE STATO
            TmpTable = New DataTable()
            '  CREDITED
            ModuleGlobal.BBL.GetTableAwardInLog(sQueryBase & " AND (aWAIP='A' or aWAIP='P')", TmpTable, False)
            ' The query also returns rows whose aWAIP is 'P', but LoopWaipModeCredited lists only
            ' rows whose aWAIP is 'A'.
            LoopWaipModeCredited(NBAND, TmpTable, TabStato)
            If Not TmpTable Is Nothing Then
                TmpTable.Dispose()
            End If
            '   CONFERMATE
            If OptOnlyQsl.Checked Then
                TmpTable = New DataTable()
                ModuleGlobal.BBL.GetTableAwardInLog(sQueryBase & " AND (qslr='Y' or qslr='D')", TmpTable, False)
                LoopWaipMode_YD(NBAND, TmpTable, TabStato)
            ElseIf OptOnlyeQsl.Checked Then
                TmpTable = New DataTable()
                ModuleGlobal.BBL.GetTableAwardInLog(sQueryBase & " AND (eqslr='Y')", TmpTable, False)
                LoopWaipMode_eQSL(NBAND, TmpTable, TabStato)
            ElseIf OpteQslAndQsl.Checked Then
                ' With both options set, the eQSL pass runs before the paper pass, so a reference
                ' confirmed both ways gets one yellow row and is counted once. If no option is
                ' checked, no confirmed pass runs, and a confirmed reference that is not credited
                ' never reaches the grid.
                TmpTable = New DataTable()
                ModuleGlobal.BBL.GetTableAwardInLog(sQueryBase & " AND (eqslr='Y')", TmpTable, False)
                LoopWaipMode_eQSL(NBAND, TmpTable, TabStato)
                If Not TmpTable Is Nothing Then
                    TmpTable.Dispose()
                End If
                TmpTable = New DataTable()
                ModuleGlobal.BBL.GetTableAwardInLog(sQueryBase & " AND (qslr='Y' or qslr='D')", TmpTable, False)
                LoopWaipMode_YD(NBAND, TmpTable, TabStato)
            End If
            ' Disposes the table of whichever confirmed pass ran last; when no option is checked,
            ' this is the credited table again.
            If Not TmpTable Is Nothing Then
                TmpTable.Dispose()
            End If
            '   NON CONFERMATE
            ModuleGlobal.BBL.GetTableAwardInLog(sQueryBase & " AND (qslr='N' or qslr='I')", TmpTable, False)
            ' Unconfirmed pass last: rows with qslr 'N' or 'I' become orange-red rows only for
            ' references that no earlier pass listed.
            LoopWaipMode_N(NBAND, TmpTable, TabStato)
            If Not TmpTable Is Nothing Then
                TmpTable.Dispose()
            End If
            ' Rows were appended pass by pass, so sorting on the ref column afterwards orders
            ' every reference regardless of which pass added it.
            gAW.GridAward.Sort(gAW.GridAward.Columns("ref"), System.ComponentModel.ListSortDirection.Ascending)
            ' The floor keeps the not-credited summary line from showing a negative count.
            If NBAND.NAAcc < 0 Then NBAND.NAAcc = 0
        Catch ex As Exception

        End Try
        ' This line and the summary lines are outside the Try, so they still run when a pass
        ' failed, reporting whatever the counters had reached before the failure.
        TotalRecord = AW.GetRecordCountAward(MyAward)
        ' Linked references are TotQslY plus TotQslN, and the next line takes the rest of the
        ' award total; for example, 120 references in the award with 30 confirmed and 12
        ' unconfirmed give 42 linked and 78 not linked.
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefCollegate") & " : " & CStr(NBAND.TotQslY + NBAND.TotQslN), TipoCalcoloAward.TotColl, MyAward, NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefNonCollegate") & " : " & CStr(TotalRecord - (NBAND.TotQslY + NBAND.TotQslN)), TipoCalcoloAward.TotNonColl, MyAward, NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefConfermate") & " : " & CStr(NBAND.TotQslY), TipoCalcoloAward.TotQslY, MyAward, NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefNonConfermate") & " : " & CStr(NBAND.TotQslN), TipoCalcoloAward.TotQslN, MyAward, NomiColonne.IDALL, Nothing, "", "")
        ' The credited count comes only from the credited pass, one per reference it listed, while
        ' the not-credited line uses NAAcc, the number of non-DELETED references added by the
        ' later passes.
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_accreditate") & " : " & CStr(NBAND.TotQslAcc), TipoCalcoloAward.TotQslAcc, MyAward, NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_nonaccreditate") & " : " & CStr(NBAND.NAAcc), TipoCalcoloAward.TotQslNotAcc, MyAward, NomiColonne.IDALL, Nothing, "", "")
        EndProcess()
        TabControl1.SelectedTab = TabLista
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)

        ' LoadBonusObject receives the same BandeOM with its final counters.
        LoadBonusObject(NBAND)
    End Sub
    ''' <summary>
    ''' Recounts a grid that is already filled: the Tag of the ref cell marks confirmation, and a
    ''' cyan cell in any column to the right of the ref column marks a credited band. It then shows
    ''' only the band columns checked in CheckeBand and writes six WAIP summary lines. Counts are
    ''' added onto whatever nBand already holds, and the local tallies are Int16, so they are
    ''' limited to that type's range.
    ''' </summary>
    Private Sub SommarioWAIP_Mixed(ByVal nBand As ClassAward.BandeOM)

        Dim fIdNumber As Int16
        Dim sRef As Int16
        fIdNumber = gAW.GridAward.Columns("ref").Index
        sRef = AW.GetRecordCountAward(MyAward)
        Dim sRefCol As Int16 = 0
        ' The first pass counts linked references, meaning every grid row whose ref text does not
        ' contain DELETED.
        For Each wDataGridRow As DataGridViewRow In gAW.GridAward.Rows
            If wDataGridRow.Cells("ref").Value.ToString.Contains("DELETED") = False Then
                sRefCol = sRefCol + 1
            End If
        Next
        For Each wDataGridRow As DataGridViewRow In gAW.GridAward.Rows
            If Not wDataGridRow.Cells("ref").Value.ToString.Contains("DELETED") Then
                ' A row counts as confirmed when the Tag of its ref cell is "Y".
                If wDataGridRow.Cells("ref").Tag = "Y" Then
                    nBand.TotQslY += 1
                End If
                For Each cl As DataGridViewCell In wDataGridRow.Cells
                    ' Only cells to the right of the ref column are band cells. The first cyan
                    ' cell with a value credits the row, and Exit For stops further checks, so a
                    ' reference credited on three bands still adds 1.
                    If gAW.GridAward.Columns(cl.ColumnIndex).Index > fIdNumber Then
                        If cl.Value IsNot Nothing And cl.Style.BackColor = Color.Cyan Then
                            nBand.TotQslAcc += 1
                            Exit For
                        End If
                    End If
                Next
            End If
        Next

        ' Not credited is linked minus credited; for example, 50 linked rows with 20 credited give
        ' 30.
        Dim sRefNotAcc As Int16 = sRefCol - nBand.TotQslAcc
        With gAW.GridAward
            ' Each band column is tied to a fixed item index of CheckeBand; indexes 0, 2 and 5
            ' drive no column here.
            .Columns("_630M").Visible = CheckeBand.GetItemChecked(1)
            .Columns("_160M").Visible = CheckeBand.GetItemChecked(3)
            .Columns("_80M").Visible = CheckeBand.GetItemChecked(4)
            .Columns("_40M").Visible = CheckeBand.GetItemChecked(6)
            .Columns("_30M").Visible = CheckeBand.GetItemChecked(7)
            .Columns("_20M").Visible = CheckeBand.GetItemChecked(8)
            .Columns("_17M").Visible = CheckeBand.GetItemChecked(9)
            .Columns("_15M").Visible = CheckeBand.GetItemChecked(10)
            .Columns("_12M").Visible = CheckeBand.GetItemChecked(11)
            .Columns("_10M").Visible = CheckeBand.GetItemChecked(12)
            .Columns("_8M").Visible = CheckeBand.GetItemChecked(13)
            .Columns("_6M").Visible = CheckeBand.GetItemChecked(14)
            .Columns("_4M").Visible = CheckeBand.GetItemChecked(15)
            .Columns("_2M").Visible = CheckeBand.GetItemChecked(16)
            .Columns("_125CM").Visible = CheckeBand.GetItemChecked(17)
            .Columns("_70CM").Visible = CheckeBand.GetItemChecked(18)
            .Columns("_33CM").Visible = CheckeBand.GetItemChecked(19)
            .Columns("_23CM").Visible = CheckeBand.GetItemChecked(20)
            .Columns("_13CM").Visible = CheckeBand.GetItemChecked(21)
            .Columns("_9CM").Visible = CheckeBand.GetItemChecked(22)
            .Columns("_6CM").Visible = CheckeBand.GetItemChecked(23)
            .Columns("_3CM").Visible = CheckeBand.GetItemChecked(24)
            .Columns("_12MM").Visible = CheckeBand.GetItemChecked(25)
            .Columns("_6MM").Visible = CheckeBand.GetItemChecked(26)
            .Columns("_4MM").Visible = CheckeBand.GetItemChecked(27)
            .Columns("_2MM").Visible = CheckeBand.GetItemChecked(28)
            .Columns("_1MM").Visible = CheckeBand.GetItemChecked(29)
        End With
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_Collegati") & " : " & CStr(sRefCol), TipoCalcoloAward.TotColl, tipoAward.WAIP, NomiColonne.IDALL, Nothing, "", "")
        ' Not linked is the award's total record count minus the linked rows counted above.
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_noncollegati") & " : " & CStr(sRef - sRefCol), TipoCalcoloAward.TotNonColl, tipoAward.WAIP, NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_Confermati") & " : " & CStr(nBand.TotQslY), TipoCalcoloAward.TotQslY, tipoAward.WAIP, NomiColonne.IDALL, Nothing, "", "")
        ' Unconfirmed is derived here as linked minus confirmed, not taken from TotQslN.
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_NonConfermati") & " : " & CStr(sRefCol - nBand.TotQslY), TipoCalcoloAward.TotQslN, tipoAward.WAIP, NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_accreditate") & " : " & CStr(nBand.TotQslAcc), TipoCalcoloAward.TotQslAcc, tipoAward.WAIP, NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_nonaccreditati") & " : " & CStr(sRefNotAcc), TipoCalcoloAward.TotQslNotAcc, tipoAward.WAIP, NomiColonne.IDALL, Nothing, "", "")
    End Sub
    ''' <summary>
    ''' Lists each credited reference once. A row with aWAIP 'A' and a WAIP value not yet in
    ''' ParTabella gets a grid row with a cyan callsign cell and is recorded in ParTabella. It then
    ''' adds to TotQslAcc, plus TotQslY or TotQslN according to qslr, with no DELETED check in this
    ''' pass. The loop sits inside one Try, so an exception on any row, such as a null date in
    ''' CDate, ends the pass and keeps the rows and counts added so far.
    ''' </summary>
    Private Sub LoopWaipModeCredited(ByRef ParBand As BandeOM, ByVal ParTable As DataTable, ByRef ParTabella As DataTable)
        Dim qRef As String
        Dim qNewRow As Boolean
        Dim dr As DataRow
        Try
            qRef = ""
            qNewRow = False
            If Not ParTable Is Nothing Then
                For Each MyRow As DataRow In ParTable.Rows
                    ' Lets the form process pending messages between rows, so it stays responsive
                    ' on long logs.
                    Application.DoEvents()
                    qNewRow = False
                    If (MyRow("aWAIP") & "") = "A" Then
                        ' The WAIP value, passed through CTsql, becomes a Select filter on column
                        ' R. Any match means the reference is already listed, so later rows for
                        ' the same reference in this table are dropped too.
                        qRef = "R=" & CTsql(MyRow("WAIP").ToString) & ""
                        If ParTabella.Select(qRef).Length > 0 Then qNewRow = True
                        If qNewRow = False Then
                            Dim NewRow As New DataGridViewRow()
                            NewRow.CreateCells(gAW.GridAward)
                            ' Cell layout filled by all four loops: 0 id, 1 data1 as dd-MM-yyyy, 2
                            ' data2 as HH:mm, 3 callsign, 4 mode, 5 band, 6 WAIP reference.
                            NewRow.Cells(0).Value = MyRow("id").ToString
                            NewRow.Cells(1).Value = CDate(MyRow("data1")).ToString("dd-MM-yyyy")
                            NewRow.Cells(2).Value = CDate(MyRow("data2")).ToString("HH:mm")
                            NewRow.Cells(3).Value = MyRow("callsign").ToString
                            ' Cyan on the callsign cell marks a credited reference; the other
                            ' passes use yellow, light green and orange-red.
                            NewRow.Cells(3).Style.BackColor = Color.Cyan
                            NewRow.Cells(4).Value = MyRow("modo").ToString
                            NewRow.Cells(5).Value = MyRow("banda").ToString
                            NewRow.Cells(6).Value = MyRow("waip").ToString
                            gAW.GridAward.Rows.Add(NewRow)
                            dr = ParTabella.NewRow
                            dr("R") = MyRow("waip").ToString
                            ParTabella.Rows.Add(dr)
                            ' A qslr value of Y or D counts as confirmed and anything else as
                            ' unconfirmed; the Tag on the callsign cell records which.
                            If NTV(MyRow("qslr"), "") = "Y" Or NTV(MyRow("qslr"), "") = "D" Then
                                NewRow.Cells(3).Tag = "Y"
                                ParBand.TotQslY += 1
                            Else
                                NewRow.Cells(3).Tag = "N"
                                ParBand.TotQslN += 1
                            End If
                            ' Counted once per reference, on its first listed row.
                            ParBand.TotQslAcc += 1
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Lists eQSL-confirmed references not yet shown: rows with eqslr 'Y' get a yellow callsign
    ''' cell tagged "Y". The whole loop is in one Try, so the first failing row ends the pass.
    ''' </summary>
    Private Sub LoopWaipMode_eQSL(ByRef ParBand As BandeOM, ByVal ParTable As DataTable, ByRef ParTabella As DataTable)
        Dim qRef As String
        Dim qNewRow As Boolean
        Dim dr As DataRow
        Try
            qRef = ""
            qNewRow = False
            If Not ParTable Is Nothing Then
                For Each MyRow As DataRow In ParTable.Rows
                    Application.DoEvents()
                    qNewRow = False
                    ' Concatenating an empty string turns a DBNull eqslr into text, so a row with
                    ' no EQSL match fails the test instead of throwing.
                    If (MyRow("eqslr") & "") = "Y" Then
                        qRef = "R=" & CTsql(MyRow("waip").ToString) & ""
                        If ParTabella.Select(qRef).Length > 0 Then qNewRow = True
                        If qNewRow = False Then
                            Dim NewRow As New DataGridViewRow()
                            NewRow.CreateCells(gAW.GridAward)
                            NewRow.Cells(0).Value = MyRow("id").ToString
                            NewRow.Cells(1).Value = CDate(MyRow("data1")).ToString("dd-MM-yyyy")
                            NewRow.Cells(2).Value = CDate(MyRow("data2")).ToString("HH:mm")
                            NewRow.Cells(3).Value = MyRow("callsign").ToString
                            NewRow.Cells(3).Tag = "Y"
                            NewRow.Cells(3).Style.BackColor = Color.Yellow
                            NewRow.Cells(4).Value = MyRow("modo").ToString
                            NewRow.Cells(5).Value = MyRow("banda").ToString
                            NewRow.Cells(6).Value = MyRow("waip").ToString
                            gAW.GridAward.Rows.Add(NewRow)
                            dr = ParTabella.NewRow
                            dr("R") = MyRow("waip").ToString
                            ParTabella.Rows.Add(dr)
                            ' A reference whose text contains DELETED still gets its row and its
                            ' entry in ParTabella, which hides it from later passes, but it adds
                            ' nothing to TotQslY or NAAcc.
                            If Not MyRow("waip").ToString.Contains("DELETED") Then
                                ParBand.TotQslY += 1
                                ParBand.NAAcc += 1
                            End If
                        End If

                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Lists paper-confirmed references, those with qslr 'Y' or 'D', with a light-green callsign
    ''' cell tagged "Y"; it applies the same dedupe, DELETED and error handling as the eQSL pass.
    ''' </summary>
    Private Sub LoopWaipMode_YD(ByRef ParBand As BandeOM, ByVal ParTable As DataTable, ByRef ParTabella As DataTable)
        Dim qRef As String
        Dim qNewRow As Boolean
        Dim dr As DataRow
        Try
            qRef = ""
            qNewRow = False
            If Not ParTable Is Nothing Then
                For Each MyRow As DataRow In ParTable.Rows
                    Application.DoEvents()
                    qNewRow = False
                    If (MyRow("qslr") & "") = "Y" Or (MyRow("qslr") & "") = "D" Then
                        qRef = "R=" & CTsql(MyRow("waip").ToString) & ""
                        If ParTabella.Select(qRef).Length > 0 Then qNewRow = True
                        If qNewRow = False Then
                            Dim NewRow As New DataGridViewRow()
                            NewRow.CreateCells(gAW.GridAward)
                            NewRow.Cells(0).Value = MyRow("id").ToString
                            NewRow.Cells(1).Value = CDate(MyRow("data1")).ToString("dd-MM-yyyy")
                            NewRow.Cells(2).Value = CDate(MyRow("data2")).ToString("HH:mm")
                            NewRow.Cells(3).Value = MyRow("callsign").ToString
                            NewRow.Cells(3).Tag = "Y"
                            ' Light green separates paper confirmation from the yellow eQSL rows,
                            ' although both carry Tag "Y".
                            NewRow.Cells(3).Style.BackColor = Color.LightGreen
                            NewRow.Cells(4).Value = MyRow("modo").ToString
                            NewRow.Cells(5).Value = MyRow("banda").ToString
                            NewRow.Cells(6).Value = MyRow("waip").ToString
                            gAW.GridAward.Rows.Add(NewRow)
                            dr = ParTabella.NewRow
                            dr("R") = MyRow("waip").ToString
                            ParTabella.Rows.Add(dr)
                            If Not MyRow("waip").ToString.Contains("DELETED") Then
                                ParBand.TotQslY += 1
                                ParBand.NAAcc += 1
                            End If

                        End If

                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Lists unconfirmed references, those with qslr 'N' or 'I', with an orange-red callsign cell
    ''' tagged "N". As the last pass, it reaches only references that no credited or confirmed pass
    ''' listed.
    ''' </summary>
    Private Sub LoopWaipMode_N(ByRef ParBand As BandeOM, ByVal ParTable As DataTable, ByRef ParTabella As DataTable)
        Dim qRef As String
        Dim qNewRow As Boolean
        Dim dr As DataRow
        Try
            qRef = ""
            qNewRow = False
            If Not ParTable Is Nothing Then
                For Each MyRow As DataRow In ParTable.Rows
                    Application.DoEvents()
                    qNewRow = False
                    If (MyRow("qslr") & "") = "N" Or (MyRow("qslr") & "") = "I" Then
                        qRef = "R=" & CTsql(MyRow("waip").ToString) & ""
                        If ParTabella.Select(qRef).Length > 0 Then qNewRow = True
                        If qNewRow = False Then
                            Dim NewRow As New DataGridViewRow()
                            NewRow.CreateCells(gAW.GridAward)
                            NewRow.Cells(0).Value = MyRow("id").ToString
                            NewRow.Cells(1).Value = CDate(MyRow("data1")).ToString("dd-MM-yyyy")
                            NewRow.Cells(2).Value = CDate(MyRow("data2")).ToString("HH:mm")
                            NewRow.Cells(3).Value = MyRow("callsign").ToString
                            NewRow.Cells(3).Tag = "N"
                            NewRow.Cells(3).Style.BackColor = Color.OrangeRed
                            NewRow.Cells(4).Value = MyRow("modo").ToString
                            NewRow.Cells(5).Value = MyRow("banda").ToString
                            NewRow.Cells(6).Value = MyRow("waip").ToString
                            gAW.GridAward.Rows.Add(NewRow)
                            dr = ParTabella.NewRow
                            dr("R") = MyRow("waip").ToString
                            ParTabella.Rows.Add(dr)
                            ' Each non-DELETED reference counted here adds to both TotQslN and
                            ' NAAcc, so it also counts as not credited.
                            If Not MyRow("waip").ToString.Contains("DELETED") Then
                                ParBand.NAAcc += 1
                                ParBand.TotQslN += 1
                            End If

                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "GESTIONE WFF WorldWide Flora & Fauna"

    ''' <summary>
    ''' Sets the WFF grid columns: a hidden id, then date, time, callsign, band, mode, reference and
    ''' description; band comes before mode here, unlike the cell order the WAIP loops fill.
    ''' </summary>
    Private Sub CreaColonne_WFF()
        With gAW.GridAward
            .Columns.Add("id", "ID")
            .Columns.Add("data1", "QSO DATE (DD-MM-YYYY)")
            .Columns.Add("data2", "TIME UTC")
            .Columns.Add("callsign", "CALLSIGN")
            .Columns.Add("banda", "BAND")
            .Columns.Add("modo", "MODE")
            .Columns.Add("ref", "REFERENCE")
            .Columns.Add("descr", "DESCRIPTION")
            .Columns(0).Visible = False
        End With
    End Sub
    ''' <summary>
    ''' Builds the WFF log query from a prefix filter on mylog.wff chosen by MyAward, MYCALL and
    ''' LOGNAME from VistaLogOM, the date limits from GetDateCritery and then the caller's arg,
    ''' ordered by wff. Award types with no matching Case, and the listed Cases with no body, get no
    ''' wff filter at all.
    ''' </summary>
    Private Function GetQuery_WFF(ByVal arg As String) As String
        Dim WFF As String = String.Empty
        Select Case MyAward
            Case tipoAward.FFF
                ' The prefixes FFF, RFF, IFF and KFF compare left(mylog.wff,3); every other prefix
                ' compares four characters.
                WFF = " and left(mylog.wff,3)='FFF'"
            Case tipoAward.YOFF
                WFF = " and left(mylog.wff,4)='YOFF'"
            Case tipoAward.DLFF
                ' DLFF is the only case that adds a second condition, on codedxcc, besides the
                ' prefix.
                WFF = " and left(mylog.wff,4)='DLFF' and codedxcc=230"
            Case tipoAward.LZFF
                WFF = " and left(mylog.wff,4)='LZFF'"
            Case tipoAward.RFFA
                WFF = " and left(mylog.wff,3)='RFF'"
            Case tipoAward.MFF
                WFF = " and left(mylog.wff,4)='ERFF'"
            Case tipoAward.URFF
                WFF = " and left(mylog.wff,4)='URFF'"
            Case tipoAward.UNFF
                WFF = " and left(mylog.wff,4)='UNFF'"
            Case tipoAward.EAFF
                WFF = " and left(mylog.wff,4)='EAFF'"
            Case tipoAward.LYFF
                WFF = " and left(mylog.wff,4)='LYFF'"
            Case tipoAward.DPRN
                WFF = " and left(mylog.wff,4)='CTFF'"
            Case tipoAward.SPFF
                WFF = " and left(mylog.wff,4)='SPFF'"
            Case tipoAward.HAFF
                WFF = " and left(mylog.wff,4)='HAFF'"
            Case tipoAward.GMFF
                WFF = " and left(mylog.wff,4)='GMFF'"
            Case tipoAward.SVFF
                WFF = " and left(mylog.wff,4)='SVFF'"
            Case tipoAward.ONFF
                WFF = " and left(mylog.wff,4)='ONFF'"
            Case tipoAward.EWFF
                WFF = " and left(mylog.wff,4)='EWFF'"
            Case tipoAward._9AFF
                WFF = " and left(mylog.wff,4)='9AFF'"
            Case tipoAward.EIFF
                WFF = " and left(mylog.wff,4)='EIFF'"
            Case tipoAward.SMFF
                WFF = " and left(mylog.wff,4)='SMFF'"
            Case tipoAward.OEFF
                WFF = " and left(mylog.wff,4)='OEFF'"
            Case tipoAward.Z3FF
                WFF = " and left(mylog.wff,4)='Z3FF'"
            Case tipoAward.E7WFF
                WFF = " and left(mylog.wff,4)='E7FF'"
            Case tipoAward.EXFFA
                WFF = " and left(mylog.wff,4)='EXFF'"
            Case tipoAward.IFFA
                WFF = " and left(mylog.wff,3)='IFF'"
            Case tipoAward.OHFF
                WFF = " and left(mylog.wff,4)='OHFF'"
            Case tipoAward.KFF
                WFF = " and left(mylog.wff,3)='KFF'"
            ' WFF and GFF accept any non-empty wff instead of a prefix.
            Case tipoAward.WFF
                WFF = " and mylog.wff <>''"
            Case tipoAward.GFF
                WFF = " and mylog.wff <>''"
            Case tipoAward.ASC_AWARD
            Case tipoAward.IIA_NEW
            Case tipoAward.LDK
            Case tipoAward.DMF
            Case tipoAward.DPI
            Case tipoAward.WHSA
            Case tipoAward.SIA
            Case tipoAward.WAIL
            Case tipoAward.DIA_IT
            Case tipoAward.DVR
            Case tipoAward.DEE
            Case tipoAward.EUCC

        End Select
        Dim Sql As String = String.Empty
        Sql = "select mylog.id,mylog.datautc as data1,mylog.datautc as data2," _
            & "mylog.callsign,mylog.banda,mylog.modo,mylog.qslr,mylog.wff,AWDTABLE.aWFF"
        ' The EQSL table is joined, and eqslr selected, only when an eQSL option is checked. The
        ' parentheses around the first join give the nesting Access SQL needs for two joins, and
        ' LEFT JOIN keeps QSOs that have no matching row.
        If OpteQslAndQsl.Checked Or OptOnlyeQsl.Checked Then
            Sql = Sql & ",eqsl.eqslr" _
                & " FROM (mylog LEFT JOIN AWDTABLE ON" & _
                " AWDTABLE.aIDQSO=MYLOG.ID)" _
                & " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
        Else
            Sql = Sql & " FROM mylog LEFT JOIN AWDTABLE ON" & _
               " AWDTABLE.aIDQSO=MYLOG.ID"
        End If

        ' Restricts the rows to the current log's MYCALL and LOGNAME, both passed through CTsql.
        Sql = Sql _
            & " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND" _
            & " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & ""
        Sql = Sql & WFF
        Sql = Sql & GetDateCritery()
        ' arg is appended after the date criteria and before ORDER BY, so it must be conditions
        ' that continue the WHERE clause, starting with a connector such as " and".
        Sql = Sql & arg
        Sql = Sql & " order by wff asc"
        Return Sql
    End Function

#End Region

End Class
