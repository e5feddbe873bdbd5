' Builds the WAB book-holder listings on the award form. Each routine reads the log rows for the
' current award from GetQueryWAB and matches each contact's callsign against a book table sorted
' by callsign. Matches go into gAW.GridAward. The first two routines make two passes: rows flagged
' "A" in the award column are painted cyan, then every other match is painted by its qslr value.
' In those routines the grid itself is the record of callsigns already listed. Each routine runs
' BeginProcess, builds columns, fills the grid, writes a summary, then calls EndProcess, switches
' to TabLista and passes the BandeOM counters to LoadBonusObject.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports BBlogger.ClassAward
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form


#Region "HOLDER"

#Region "WAB"
    ''' <summary>
    ''' Lists book holders one series at a time. For each of six book-number ranges it reloads the
    ''' book table filtered to that range, then runs the two passes over the log. Each series count
    ''' goes into a different VarBandOM field: series 1 uses Acc10, 2 uses Acc2, 3 uses Acc30, 4
    ''' uses Acc4, 5 uses Acc15 and 6 uses Acc6. Six summary lines follow the loop.
    ''' </summary>
    Private Sub GetTotalWabBookTable()
        ' Paired with EndProcess after the Try block, which still runs when an exception is caught
        ' below.
        BeginProcess()
        ' Declared outside the Try so the counters, even partly filled after an error, still reach
        ' LoadBonusObject at the end.
        Dim VarBandOM As New ClassAward.BandeOM
        Try
            ' The grid needs its columns before any Rows.Add. Each row added here carries four
            ' values: id, series name, callsign and a final value.
            CreaColonneWAB()
            Dim sql As String = GetQueryWAB()
            Dim dt As New DataTable()
            Dim dtcall As DataTable = Nothing
            Dim find As Boolean = False
            Dim Index As Integer = 0
            Dim MyCall As String = ""
            Dim Num As Integer = 0
            Dim whereFilter As String = ""
            ' Reused for every row added. Each slot is overwritten before Rows.Add, so colum(1)
            ' always holds the series name set by the Select Case just before.
            Dim colum As String() = {"", "", "", ""}
            ' Fills dt with the log rows returned by the award query; every pass below reads from
            ' this one table.
            BBL.GetTableAwardInLog(sql, dt, False)
            If dt IsNot Nothing Then
                ' One iteration per book-number series. The grid is not cleared between
                ' iterations, so a callsign listed under an earlier series is skipped in every
                ' later one.
                For indice As Byte = 1 To 6
                    Select Case indice
                        ' The ranges leave gaps. A book numbered 2500 falls in 2000–3434 and
                        ' counts as "Second", but 1800 or 3500 match no filter and are never
                        ' counted.
                        Case 1
                            'PRIMA SERIE
                            whereFilter = " where (book >= 1 and book <=1676)"
                        Case 2
                            'SECONDA SERIE
                            whereFilter = " where (book >= 2000 and book <=3434)"
                        Case 3
                            'TERZA SERIE
                            whereFilter = " where (book >= 4000 and book <=9999)"
                        Case 4
                            'QUARTA SERIE
                            whereFilter = " where (book >= 10000 and book <=14999)"
                        Case 5
                            'QUINTA SERIE
                            whereFilter = " where (book >= 15000 and book <=17999)"
                        Case 6
                            'SESTA SERIE
                            whereFilter = " where book >= 18000"
                    End Select
                    ' A new table per series, so lookups see only books in the current range; it
                    ' is disposed at the end of the iteration.
                    dtcall = New DataTable()
                    AW.GetDataTableBOOKS(dtcall, whereFilter)
                    If dtcall IsNot Nothing Then

                        ' DataView.Find searches the sort key, so this sort is needed for Find to
                        ' locate a callsign; it returns a row index, or -1 when absent.
                        Dim viewcall As New DataView(dtcall) With {
                            .Sort = "callsign"
                        }
                        ' First pass: only log rows whose award column ("a" followed by the award
                        ' id) holds "A".
                        For Each row As DataRow In dt.Rows
                            ' Lets the form keep repainting during these nested loops, which can
                            ' be long on large logs.
                            System.Windows.Forms.Application.DoEvents()
                            ' Appending "" turns a DBNull cell into an empty string, so the
                            ' comparison does not throw on empty award columns.
                            If row("a" & MyAward.ToString()) & "" = "A" Then
                                ' The swl_callsign value wins when present; otherwise
                                ' GetOwnCallforCallbook derives the lookup call from the logged
                                ' callsign.
                                If row("swl_callsign").ToString = "" Then
                                    MyCall = BBL.GetOwnCallforCallbook(row("callsign").ToString)
                                Else
                                    MyCall = row("swl_callsign").ToString
                                End If
                                ' Kept in Index because the matching book row is read again when
                                ' the grid row is built.
                                Index = viewcall.Find(MyCall)
                                If Index >= 0 Then
                                    find = False

                                    ' Linear scan of grid column 2, where callsigns are written.
                                    ' It keeps each callsign to a single row across both passes
                                    ' and all six series; the cost grows with the grid size.
                                    For Each rowg As DataGridViewRow In gAW.GridAward.Rows
                                        If rowg.Cells(2).Value.ToString = MyCall Then
                                            find = True
                                            Exit For
                                        End If
                                    Next

                                    If find = False Then
                                        'VERIFICO CHE SIA VALIDO ALLA DATA DEL QSO
                                        If AW.AwardIsValid(MyAward.ToString(), CDate(row("datautc")), False, 0) Then
                                            Num = 0
                                            ' Uses the same range filter as the book table, so the
                                            ' count refers only to the current series.
                                            Num = AW.GetNumberBOOKS(MyCall, whereFilter, CDate(row("datautc")))
                                            ' Num is added to the series counter before the Num >
                                            ' 0 test; a zero adds nothing. Example: two callsigns
                                            ' with 2 and 3 in the third range bring Acc30 to 5,
                                            ' reported as "Third Series : 5".
                                            Select Case indice
                                                Case 1
                                                    colum(1) = "First"
                                                    VarBandOM.Acc10 += Num
                                                Case 2
                                                    colum(1) = "Second"
                                                    VarBandOM.Acc2 += Num
                                                Case 3
                                                    colum(1) = "Third"
                                                    VarBandOM.Acc30 += Num
                                                Case 4
                                                    colum(1) = "Fourth"
                                                    VarBandOM.Acc4 += Num
                                                Case 5
                                                    colum(1) = "Fifth"
                                                    VarBandOM.Acc15 += Num
                                                Case 6
                                                    colum(1) = "Sixth"
                                                    VarBandOM.Acc6 += Num
                                            End Select
                                            ' Only a positive count adds a row. A callsign with
                                            ' zero here stays absent from the grid, so the second
                                            ' pass or a later series can still list it.
                                            If Num > 0 Then
                                                ' The id is converted into the String array
                                                ' implicitly, as is the count in the second pass.
                                                colum(0) = row("id")
                                                colum(2) = MyCall
                                                ' In this pass the last column shows the "c" field
                                                ' of the matched book row; the second pass stores
                                                ' Num there instead.
                                                colum(3) = viewcall(Index)("c").ToString()
                                                gAW.GridAward.Rows.Add(colum)
                                                ' Colors the callsign cell of the row just appended,
                                                ' which is always the last index.
                                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(2).Style.BackColor = Color.Cyan
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' Second pass over every log row, without the "A" filter. Callsigns added
                        ' by the first pass are skipped by the grid scan, so only the remaining
                        ' matches are added.
                        For Each row As DataRow In dt.Rows
                            System.Windows.Forms.Application.DoEvents()

                            If row("swl_callsign").ToString = "" Then
                                MyCall = BBL.GetOwnCallforCallbook(row("callsign").ToString)
                            Else
                                MyCall = row("swl_callsign").ToString
                            End If
                            Index = viewcall.Find(MyCall)
                            If Index >= 0 Then
                                find = False

                                For Each rowg As DataGridViewRow In gAW.GridAward.Rows
                                    If rowg.Cells(2).Value.ToString = MyCall Then
                                        find = True
                                        Exit For
                                    End If
                                Next

                                If find = False Then

                                    'VERIFICO CHE SIA VALIDO ALLA DATA DEL QSO
                                    If AW.AwardIsValid(MyAward.ToString(), CDate(row("datautc")), False, 0) Then
                                        Num = 0
                                        Num = AW.GetNumberBOOKS(MyCall, whereFilter, CDate(row("datautc")))
                                        Select Case indice
                                            Case 1
                                                colum(1) = "First"
                                                VarBandOM.Acc10 += Num
                                            Case 2
                                                colum(1) = "Second"
                                                VarBandOM.Acc2 += Num
                                            Case 3
                                                colum(1) = "Third"
                                                VarBandOM.Acc30 += Num
                                            Case 4
                                                colum(1) = "Fourth"
                                                VarBandOM.Acc4 += Num
                                            Case 5
                                                colum(1) = "Fifth"
                                                VarBandOM.Acc15 += Num
                                            Case 6
                                                colum(1) = "Sixth"
                                                VarBandOM.Acc6 += Num
                                        End Select
                                        If Num > 0 Then
                                            colum(0) = row("id")
                                            colum(2) = MyCall
                                            colum(3) = Num
                                            gAW.GridAward.Rows.Add(colum)
                                            ' qslr "N" gives OrangeRed. Any other value, including
                                            ' an empty one, gives LightGreen. These colors are not
                                            ' counted; only the series counters change.
                                            If row("qslr") & "" = "N" Then
                                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(2).Style.BackColor = Color.OrangeRed
                                            Else
                                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(2).Style.BackColor = Color.LightGreen
                                            End If

                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' Released before the next series builds its own filtered table.
                        dtcall.Dispose()
                    End If
                Next

                'SCRIVO IN LISTA IL RIEPILOGO
                InsertAwardInfo("First Series : " & VarBandOM.Acc10, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
                InsertAwardInfo("Second Series : " & VarBandOM.Acc2, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
                InsertAwardInfo("Third Series : " & VarBandOM.Acc30, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
                InsertAwardInfo("Fourth Series : " & VarBandOM.Acc4, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
                InsertAwardInfo("Fifth Series : " & VarBandOM.Acc15, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
                InsertAwardInfo("Sixth Series : " & VarBandOM.Acc6, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
                ' Disposed only on the normal path; an exception skips it.
                dt.Dispose()
            End If
        Catch ex As Exception
            ' Only the message is shown. The exception is swallowed, so a partly filled grid and
            ' counters remain and the closing steps still run.
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try


        EndProcess()
        ' Shows the list tab after processing, whether or not an error occurred.
        Me.TabControl1.SelectedTab = Me.TabLista
        LoadBonusObject(VarBandOM)
    End Sub
    ''' <summary>
    ''' Overseas variant: matches each log callsign against the whole book table, with no range
    ''' filter. Each grid row has seven values: id, sequence number, count, callsign, dxcc, banda
    ''' and modo. First-pass rows add to TotQslAcc; second-pass rows add to TotQslN or TotQslY
    ''' according to qslr.
    ''' </summary>
    Private Sub GetTotalWabBookOverSeas()
        BeginProcess()
        Dim VarBandOM As New ClassAward.BandeOM
        Try
            CreaColonneWAB()
            Dim sql As String = GetQueryWAB()
            Dim dt As New DataTable()
            Dim dtcall As DataTable = Nothing
            Dim find As Boolean = False

            Dim MyCall As String = ""
            Dim Num As Integer = 0

            ' Seven slots; the callsign sits at index 3, so the duplicate scan and coloring here
            ' use column 3, not column 2.
            Dim colum As String() = {"", "", "", "", "", "", ""}
            BBL.GetTableAwardInLog(sql, dt, False)
            If dt IsNot Nothing Then

                dtcall = New DataTable()
                ' Empty filter: the table holds books from every range.
                AW.GetDataTableBOOKS(dtcall, "")
                If dtcall IsNot Nothing Then

                    Dim viewcall As New DataView(dtcall) With {
                        .Sort = "callsign"
                    }
                    For Each row As DataRow In dt.Rows
                        ' Same "A" award-flag filter as the series routine; this routine makes no
                        ' DoEvents calls, so the form does not repaint until it ends.
                        If row("a" & MyAward.ToString()) & "" = "A" Then
                            If row("swl_callsign").ToString = "" Then
                                MyCall = BBL.GetOwnCallforCallbook(row("callsign").ToString)
                            Else
                                MyCall = row("swl_callsign").ToString
                            End If
                            If viewcall.Find(MyCall) >= 0 Then

                                find = False

                                For Each rowg As DataGridViewRow In gAW.GridAward.Rows
                                    ' Column 3 holds the callsign in this layout, so this scan
                                    ' keeps one row per callsign across both passes.
                                    If rowg.Cells(3).Value.ToString = MyCall Then
                                        find = True
                                        Exit For
                                    End If
                                Next

                                If find = False Then
                                    Num = 0
                                    ' The count is computed before the award-date check, which
                                    ' only decides whether the row is added.
                                    Num = AW.GetNumberBOOKS(MyCall, "", CDate(row("datautc")))
                                    If Num > 0 Then

                                        colum(0) = row("id")
                                        ' Left blank here and filled with a running number after
                                        ' the grid is sorted.
                                        colum(1) = ""
                                        colum(2) = Num
                                        colum(3) = MyCall
                                        colum(4) = row("dxcc")
                                        colum(5) = row("banda")
                                        colum(6) = row("modo")
                                        'VERIFICO CHE SIA VALIDO ALLA DATA DEL QSO
                                        If AW.AwardIsValid(MyAward.ToString(), CDate(row("datautc")), False, 0) Then
                                            gAW.GridAward.Rows.Add(colum)
                                            ' First-pass rows are counted only in TotQslAcc, which
                                            ' the summary line below does not include.
                                            VarBandOM.TotQslAcc += 1
                                            gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.Cyan
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' Second pass over all log rows; callsigns already added in the first pass are
                    ' skipped by the scan on column 3.
                    For Each row As DataRow In dt.Rows
                        If row("swl_callsign").ToString = "" Then
                            MyCall = BBL.GetOwnCallforCallbook(row("callsign").ToString)
                        Else
                            MyCall = row("swl_callsign").ToString
                        End If
                        If viewcall.Find(MyCall) >= 0 Then
                            find = False

                            For Each rowg As DataGridViewRow In gAW.GridAward.Rows
                                If rowg.Cells(3).Value.ToString = MyCall Then
                                    find = True
                                    Exit For
                                End If
                            Next

                            If find = False Then
                                Num = 0
                                Num = AW.GetNumberBOOKS(MyCall, "", CDate(row("datautc")))
                                If Num > 0 Then
                                    colum(0) = row("id")
                                    colum(1) = ""
                                    colum(2) = Num
                                    colum(3) = MyCall
                                    colum(4) = row("dxcc")
                                    colum(5) = row("banda")
                                    colum(6) = row("modo")
                                    'VERIFICO CHE SIA VALIDO ALLA DATA DEL QSO
                                    If AW.AwardIsValid(MyAward.ToString(), CDate(row("datautc")), False, 0) Then
                                        gAW.GridAward.Rows.Add(colum)
                                        ' Each row added here increments exactly one of TotQslN
                                        ' ("N") or TotQslY (any other value), matching its cell
                                        ' color.
                                        If row("qslr") & "" = "N" Then
                                            VarBandOM.TotQslN += 1
                                            gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.OrangeRed
                                        Else
                                            VarBandOM.TotQslY += 1
                                            gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.LightGreen
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' Sorts by the callsign column, then numbers the rows 1, 2, 3… in that sorted
                    ' order. For example, three rows sorted alphabetically receive 1 to 3
                    ' regardless of the pass that added them.
                    gAW.GridAward.Sort(gAW.GridAward.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
                    Dim index As Integer = 1
                    For Each row As DataGridViewRow In gAW.GridAward.Rows
                        row.Cells(1).Value = index
                        index += 1
                    Next

                    ' Disposed only when the book table was built, before the summary line.
                    dtcall.Dispose()
                End If
                ' The + operator binds tighter than &, so the sum is taken first. TotQslN 3 and
                ' TotQslY 5 give "Overseas BookHolders : 8"; cyan first-pass rows are not
                ' included.
                InsertAwardInfo("Overseas BookHolders : " & VarBandOM.TotQslN + VarBandOM.TotQslY, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
                dt.Dispose()
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try


        EndProcess()
        Me.TabControl1.SelectedTab = Me.TabLista
        LoadBonusObject(VarBandOM)
    End Sub
    ''' <summary>
    ''' DX variant: every band and mode-group combination is delegated to LoopTableWabDX, which
    ''' shares VarBandOM, the unsorted log view and the callsign-sorted book view. All HF groups run
    ''' first, then all VHF groups, then SummaryWabDX builds the summary from the shared counters.
    ''' </summary>
    Private Sub GetTotalWabDX()
        BeginProcess()
        Dim VarBandOM As New ClassAward.BandeOM
        Try
            CreaColonneWAB()
            Dim sql As String = GetQueryWAB()
            Dim dt As New DataTable()
            Dim dtcall As DataTable = Nothing

            Dim vista As DataView = Nothing
            Dim viewcall As DataView = Nothing

            ' LightCyan is passed with every HF call. It is reassigned to LightGray once, between
            ' the HF and VHF blocks, so that assignment must stay between them.
            Dim itemColor As New Color()
            itemColor = System.Drawing.Color.LightCyan

            BBL.GetTableAwardInLog(sql, dt, False)
            If dt IsNot Nothing Then
                dtcall = New DataTable()
                AW.GetDataTableBOOKS(dtcall, "")
                If dtcall IsNot Nothing Then
                    ' The unsorted view over the whole log; each LoopTableWabDX call receives it
                    ' together with a band filter string such as "banda='20m'".
                    vista = New DataView(dt)
                    viewcall = New DataView(dtcall) With {
                        .Sort = "callsign"
                    }

                    ''''''''''''''''
                    ''' HF '''''''''
                    ''''''''''''''''
                    If (CheckedClassicMode.GetItemChecked(0)) Or (CheckedClassicMode.GetItemChecked(5)) Or (CheckedClassicMode.GetItemChecked(6)) Then 'PHONE
                        'BAND='160m'
                        If CheckeBand.GetItemChecked(3) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='160m'", itemColor, "PHONE", "HF")
                        End If
                        'BAND='80m'
                        If CheckeBand.GetItemChecked(4) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='80m'", itemColor, "PHONE", "HF")
                        End If
                        'BAND='40m'
                        If CheckeBand.GetItemChecked(6) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='40m'", itemColor, "PHONE", "HF")
                        End If
                        'BAND='30m'
                        If CheckeBand.GetItemChecked(7) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='30m'", itemColor, "PHONE", "HF")
                        End If
                        'BAND='20m'
                        If CheckeBand.GetItemChecked(8) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='20m'", itemColor, "PHONE", "HF")
                        End If
                        'BAND='17m'
                        If CheckeBand.GetItemChecked(9) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='17m'", itemColor, "PHONE", "HF")
                        End If
                        'BAND='15m'
                        If CheckeBand.GetItemChecked(10) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='15m'", itemColor, "PHONE", "HF")
                        End If
                        'BAND='12m'
                        If CheckeBand.GetItemChecked(11) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='12m'", itemColor, "PHONE", "HF")
                        End If
                        'BAND='10m'
                        If CheckeBand.GetItemChecked(12) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='10m'", itemColor, "PHONE", "HF")
                        End If
                    End If
                    ' The CW group runs when item 1 or 8 is checked and repeats the same HF band
                    ' list with the "CW" label.
                    If (CheckedClassicMode.GetItemChecked(1)) Or (CheckedClassicMode.GetItemChecked(8)) Then 'CW
                        'BAND='160m'
                        If CheckeBand.GetItemChecked(3) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='160m'", itemColor, "CW", "HF")
                        End If
                        'BAND='80m'
                        If CheckeBand.GetItemChecked(4) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='80m'", itemColor, "CW", "HF")
                        End If
                        'BAND='40m'
                        If CheckeBand.GetItemChecked(6) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='40m'", itemColor, "CW", "HF")
                        End If
                        'BAND='30m'
                        If CheckeBand.GetItemChecked(7) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='30m'", itemColor, "CW", "HF")
                        End If
                        'BAND='20m'
                        If CheckeBand.GetItemChecked(8) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='20m'", itemColor, "CW", "HF")
                        End If
                        'BAND='17m'
                        If CheckeBand.GetItemChecked(9) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='17m'", itemColor, "CW", "HF")
                        End If
                        'BAND='15m'
                        If CheckeBand.GetItemChecked(10) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='15m'", itemColor, "CW", "HF")
                        End If
                        'BAND='12m'
                        If CheckeBand.GetItemChecked(11) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='12m'", itemColor, "CW", "HF")
                        End If
                        'BAND='10m'
                        If CheckeBand.GetItemChecked(12) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='10m'", itemColor, "CW", "HF")
                        End If
                    End If
                    ' RTTY depends only on item 2.
                    If (CheckedClassicMode.GetItemChecked(2)) Then 'RTTY
                        'BAND='160m'
                        If CheckeBand.GetItemChecked(3) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='160m'", itemColor, "RTTY", "HF")
                        End If
                        'BAND='80m'
                        If CheckeBand.GetItemChecked(4) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='80m'", itemColor, "RTTY", "HF")
                        End If
                        'BAND='40m'
                        If CheckeBand.GetItemChecked(6) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='40m'", itemColor, "RTTY", "HF")
                        End If
                        'BAND='30m'
                        If CheckeBand.GetItemChecked(7) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='30m'", itemColor, "RTTY", "HF")
                        End If
                        'BAND='20m'
                        If CheckeBand.GetItemChecked(8) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='20m'", itemColor, "RTTY", "HF")
                        End If
                        'BAND='17m'
                        If CheckeBand.GetItemChecked(9) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='17m'", itemColor, "RTTY", "HF")
                        End If
                        'BAND='15m'
                        If CheckeBand.GetItemChecked(10) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='15m'", itemColor, "RTTY", "HF")
                        End If
                        'BAND='12m'
                        If CheckeBand.GetItemChecked(11) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='12m'", itemColor, "RTTY", "HF")
                        End If
                        'BAND='10m'
                        If CheckeBand.GetItemChecked(12) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='10m'", itemColor, "RTTY", "HF")
                        End If
                    End If
                    ' Items 3, 7 and 4 share one group, passed under the "IMAGE" label.
                    If (CheckedClassicMode.GetItemChecked(3)) Or (CheckedClassicMode.GetItemChecked(7)) Or (CheckedClassicMode.GetItemChecked(4)) Then 'IMAGE and Digital
                        'BAND='160m'
                        If CheckeBand.GetItemChecked(3) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='160m'", itemColor, "IMAGE", "HF")
                        End If
                        'BAND='80m'
                        If CheckeBand.GetItemChecked(4) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='80m'", itemColor, "IMAGE", "HF")
                        End If
                        'BAND='40m'
                        If CheckeBand.GetItemChecked(6) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='40m'", itemColor, "IMAGE", "HF")
                        End If
                        'BAND='30m'
                        If CheckeBand.GetItemChecked(7) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='30m'", itemColor, "IMAGE", "HF")
                        End If
                        'BAND='20m'
                        If CheckeBand.GetItemChecked(8) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='20m'", itemColor, "IMAGE", "HF")
                        End If
                        'BAND='17m'
                        If CheckeBand.GetItemChecked(9) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='17m'", itemColor, "IMAGE", "HF")
                        End If
                        'BAND='15m'
                        If CheckeBand.GetItemChecked(10) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='15m'", itemColor, "IMAGE", "HF")
                        End If
                        'BAND='12m'
                        If CheckeBand.GetItemChecked(11) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='12m'", itemColor, "IMAGE", "HF")
                        End If
                        'BAND='10m'
                        If CheckeBand.GetItemChecked(12) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='10m'", itemColor, "IMAGE", "HF")
                        End If
                    End If
                    ' Every VHF call below gets LightGray, so VHF results can be told apart from
                    ' HF ones.
                    itemColor = System.Drawing.Color.LightGray

                    ''''''''''''''''
                    ''' VHF '''''''
                    ''''''''''''''''
                    If (CheckedClassicMode.GetItemChecked(0)) Or (CheckedClassicMode.GetItemChecked(5)) Or (CheckedClassicMode.GetItemChecked(6)) Then 'PHONE
                        'BAND='8m'
                        If CheckeBand.GetItemChecked(13) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='8m'", itemColor, "PHONE", "VHF")
                        End If
                        'BAND='6m'
                        If CheckeBand.GetItemChecked(14) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='6m'", itemColor, "PHONE", "VHF")
                        End If
                        'BAND='4m'
                        If CheckeBand.GetItemChecked(15) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='4m'", itemColor, "PHONE", "VHF")
                        End If
                        'BAND='2m'
                        If CheckeBand.GetItemChecked(16) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='2m'", itemColor, "PHONE", "VHF")
                        End If

                    End If
                    If (CheckedClassicMode.GetItemChecked(1)) Or (CheckedClassicMode.GetItemChecked(8)) Then 'CW
                        'BAND='8m'
                        If CheckeBand.GetItemChecked(13) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='8m'", itemColor, "CW", "VHF")
                        End If
                        'BAND='6m'
                        If CheckeBand.GetItemChecked(14) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='6m'", itemColor, "CW", "VHF")
                        End If
                        'BAND='4m'
                        If CheckeBand.GetItemChecked(15) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='4m'", itemColor, "CW", "VHF")
                        End If
                        'BAND='2m'
                        If CheckeBand.GetItemChecked(16) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='2m'", itemColor, "CW", "VHF")
                        End If

                    End If
                    If (CheckedClassicMode.GetItemChecked(2)) Then 'RTTY
                        'BAND='8m'
                        If CheckeBand.GetItemChecked(13) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='8m'", itemColor, "RTTY", "VHF")
                        End If
                        'BAND='6m'
                        If CheckeBand.GetItemChecked(14) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='6m'", itemColor, "RTTY", "VHF")
                        End If
                        'BAND='4m'
                        If CheckeBand.GetItemChecked(15) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='4m'", itemColor, "RTTY", "VHF")
                        End If
                        'BAND='2m'
                        If CheckeBand.GetItemChecked(16) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='2m'", itemColor, "RTTY", "VHF")
                        End If

                    End If
                    If (CheckedClassicMode.GetItemChecked(3)) Or (CheckedClassicMode.GetItemChecked(7)) Or (CheckedClassicMode.GetItemChecked(4)) Then 'IMAGE and Digital
                        'BAND='8m'
                        If CheckeBand.GetItemChecked(13) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='8m'", itemColor, "IMAGE", "VHF")
                        End If
                        'BAND='6m'
                        If CheckeBand.GetItemChecked(14) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='6m'", itemColor, "IMAGE", "VHF")
                        End If
                        'BAND='4m'
                        If CheckeBand.GetItemChecked(15) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='4m'", itemColor, "IMAGE", "VHF")
                        End If
                        'BAND='2m'
                        If CheckeBand.GetItemChecked(16) Then
                            LoopTableWabDX(VarBandOM, vista, viewcall, "banda='2m'", itemColor, "IMAGE", "VHF")
                        End If

                    End If

                    ' The book table is released only after every band call has finished with
                    ' viewcall, which wraps it.
                    dtcall.Dispose()
                End If
                dt.Dispose()
            End If
            ' Called after the If blocks, so it also runs when no tables were processed, using
            ' whatever counters VarBandOM holds.
            SummaryWabDX(VarBandOM)

        Catch ex As Exception
            ' Same handling as the other routines: only the message is shown, and the closing
            ' steps below still run.
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

        EndProcess()
        Me.TabControl1.SelectedTab = Me.TabLista
        ' The counters go to LoadBonusObject after the summary, including partial values left by
        ' an error.
        LoadBonusObject(VarBandOM)
    End Sub


#End Region

#End Region
End Class
