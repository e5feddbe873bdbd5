' Builds a per-mode statistics table for the current log: how many contacts were worked in each
' mode and how many of those were confirmed by QSL, eQSL and LoTW. GetTotalStatMode lays out the
' grid with one row per built-in mode, plus one for each custom mode not already among them. It
' then runs three aggregate queries against mylog, each filtered by the current callsign and log
' name. Each result is handed to one of the LoadStatGridMode methods, which fill their columns row
' by row in the same mode order the rows were created in. Afterwards empty rows are dropped and
' the rest sorted by worked count. A total row is appended and a bar chart built from the worked
' counts.
Imports System
Imports System.Object
Imports System.Math

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Entry point for the mode statistics. The grid columns are added here, and BeginProcess is
    ''' paired with the EndProcess call placed after the Try block.
    ''' </summary>
    Private Sub GetTotalStatMode()

        BeginProcess()

        Try
            Dim TSQL As String = String.Empty
            Dim MyTable As DataTable = Nothing
            Dim SubCount As Integer
            ' Maps mode name to worked count. It is filled while empty rows are pruned and then
            ' passed to the chart control.
            Dim Hlist As New Hashtable

            ' Running totals over all modes. TotWkd is also the denominator of every percentage in
            ' the total row.
            Dim TotWkd As Integer = 0
            Dim TotQsl As Integer = 0
            Dim TotEqsl As Integer = 0
            Dim TotLoTW As Integer = 0
            Dim TotNOQsl As Integer = 0



            With gAW.GridAward
                .Columns.Add("modo", "Mode")
                .Columns.Add("worked", "WORKED")
                .Columns.Add("wkdp", "WORKED %")
                .Columns.Add("qslr", "QSL Cfm")
                .Columns.Add("qslrp", "QSL Cfm %")
                .Columns.Add("eqsl", "eQsl Cfm")
                .Columns.Add("eqslp", "eQsl Cfm %")
                .Columns.Add("LoTW", "LoTW Cfm")
                .Columns.Add("lotwp", "LoTW Cfm %")
                .Columns.Add("qslno", "Qsl Not Cfm")
                .Columns.Add("qslnop", "Qsl Not Cfm %")
            End With

            ' Only stops the user from re-sorting by clicking headers. The Sort call further down
            ' still orders the rows by worked count, and the total row must stay last.
            For SubCount = 0 To gAW.GridAward.Columns.Count - 1
                gAW.GridAward.Columns(SubCount).SortMode = DataGridViewColumnSortMode.NotSortable
            Next


            ' Adding custom modes
            Dim custModi As New ArrayList
            Dim CMode As String = ""
            ' Pipe-delimited list of the built-in mode names. The lookup below puts a "|" before
            ' the list and around the name, so only a whole name matches.
            For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                CMode &= cMod & "|"
            Next

            If VistaLogOM.CustomModes.Count > 0 Then
                Dim icm As Integer = -1
                For Each MM As String In VistaLogOM.CustomModes
                    icm += 1
                    ' Text comparison makes the match case-insensitive. If the built-in names were
                    ' CW and SSB, a custom mode "ssb" would be skipped as a duplicate, while "SS"
                    ' would be added because "|SS|" does not occur.
                    If InStr("|" & CMode, ("|" & MM & "|"), CompareMethod.Text) < 1 Then
                        custModi.Add(VistaLogOM.CustomModes.Item(icm))
                    End If
                Next
            End If

            ' One row per built-in mode followed by one per custom mode. The three loaders walk
            ' the modes in this same order and advance their row index for every mode, so this
            ' order is what ties query columns to grid rows.
            SubCount = [Enum].GetValues(GetType(ClassBBlogger.OMMode)).Length + custModi.Count
            gAW.GridAward.Rows.Add(SubCount)

            SubCount = 0
            For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                gAW.GridAward.Rows(SubCount).Cells("modo").Value = cMod
                gAW.GridAward.Rows(SubCount).Cells("modo").Style.Font = New Font("Tahoma", 8, FontStyle.Bold)
                SubCount += 1
            Next

            If custModi.Count > 0 Then
                For Each MM As String In custModi
                    gAW.GridAward.Rows(SubCount).Cells("modo").Value = MM
                    gAW.GridAward.Rows(SubCount).Cells("modo").Style.Font = New Font("Tahoma", 8, FontStyle.Bold)
                    SubCount += 1
                Next
            End If

            ' work
            TSQL = "SELECT "
            ' Each SUM(iif(...,1,0)) counts the contacts of one mode, so the query returns a
            ' single row with one column per mode; iif is the Access SQL conditional. Custom mode
            ' aliases are bracketed so they are read as quoted identifiers.
            For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                TSQL &= "SUM(iif(modo=" & CTsql(cMod) & ",1,0)) AS " & cMod & ","
            Next

            If custModi.Count > 0 Then
                For Each MM As String In custModi
                    TSQL &= "SUM(iif(modo=" & CTsql(MM) & ",1,0)) AS [" & MM & "],"
                Next
            End If

            ' qslr
            For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                ' A contact counts as QSL-confirmed when qslr is Y or D. The QSL prefix keeps
                ' these aliases apart from the worked-count columns of the same mode.
                TSQL &= "SUM(iif((qslr='Y' or qslr='D') and modo=" & CTsql(cMod) & ",1,0)) as QSL" & cMod & ","
            Next

            If custModi.Count > 0 Then
                For Each MM As String In custModi
                    TSQL &= "SUM(iif((qslr='Y' or qslr='D') and modo=" & CTsql(MM) & ",1,0)) as [QSL" & MM & "],"
                Next
            End If

            ' Drops the trailing comma left by the last SUM term before FROM is appended. The
            ' WHERE restricts all counts to the current callsign and log name.
            TSQL = TSQL.Substring(0, TSQL.Length - 1) & " FROM mylog"
            TSQL &= " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            TSQL &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            MyTable = New DataTable
            BBL.GetTableAwardInLog(TSQL, MyTable, False)
            ' Rows(0) is the only row, since an aggregate SELECT without GROUP BY returns exactly
            ' one.
            If Not MyTable Is Nothing Then

                For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                    TotWkd += Val(MyTable.Rows(0).Item(cMod))
                    TotQsl += Val(MyTable.Rows(0).Item("QSL" & cMod))
                Next

                If custModi.Count > 0 Then
                    For Each MM As String In custModi
                        TotWkd += Val(MyTable.Rows(0).Item(MM))
                        TotQsl += Val(MyTable.Rows(0).Item("QSL" & MM))
                    Next
                End If

                ' Worked contacts without a QSL confirmation, e.g. 800 worked and 600 confirmed
                ' give 200.
                TotNOQsl = TotWkd - TotQsl
                ' Runs before the eQSL and LoTW loaders and is the only one that writes the worked
                ' column, which the pruning loop below tests.
                LoadStatGridModeQsl(MyTable, TotWkd, custModi)

                MyTable.Dispose()

            End If

            ' eqsl
            TSQL = "SELECT "
            ' The worked counts are selected again because LoadStatGridModeEqsl needs them per
            ' mode, both to skip modes with no contacts and as the denominator of its percentages.
            For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                TSQL &= "SUM(iif(modo=" & CTsql(cMod) & ",1,0)) AS " & cMod & ","
            Next

            If custModi.Count > 0 Then
                For Each MM As String In custModi
                    TSQL &= "SUM(iif(modo=" & CTsql(MM) & ",1,0)) AS [" & MM & "],"
                Next
            End If

            For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                TSQL &= "SUM(iif(eqslr='Y' and modo=" & CTsql(cMod) & ",1,0)) as EQSL" & cMod & ","
            Next

            If custModi.Count > 0 Then
                For Each MM As String In custModi
                    TSQL &= "SUM(iif(eqslr='Y' and modo=" & CTsql(MM) & ",1,0)) as [EQSL" & MM & "],"
                Next
            End If

            TSQL = TSQL.Substring(0, TSQL.Length - 1)
            ' The LEFT JOIN keeps every mylog row even when no eqsl row matches, so the worked
            ' counts agree with those of the first query.
            TSQL &= " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id"
            TSQL &= " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            TSQL &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            MyTable = New DataTable
            BBL.GetTableAwardInLog(TSQL, MyTable, False)
            If Not MyTable Is Nothing Then
                For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                    ' Lets the form process pending messages between steps so the window keeps
                    ' responding.
                    Application.DoEvents()
                    TotEqsl += Val(MyTable.Rows(0).Item("EQSL" & cMod))
                Next

                If custModi.Count > 0 Then
                    For Each MM As String In custModi
                        Application.DoEvents()
                        TotEqsl += Val(MyTable.Rows(0).Item("EQSL" & MM))
                    Next
                End If

                ' TotWkd from the first query is passed along. TotEqsl is summed independently for
                ' the total row.
                LoadStatGridModeEqsl(MyTable, TotWkd, custModi)
                MyTable.Dispose()

            End If

            ' LoTW
            TSQL = "SELECT "
            For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                TSQL &= "SUM(iif(modo=" & CTsql(cMod) & ",1,0)) AS " & cMod & ","
            Next

            If custModi.Count > 0 Then
                For Each MM As String In custModi
                    TSQL &= "SUM(iif(modo=" & CTsql(MM) & ",1,0)) AS [" & MM & "],"
                Next
            End If

            ' LoTW confirmations are counted from lotwqslr='Y', using LoTW-prefixed aliases that
            ' the loader reads back.
            For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                TSQL &= "SUM(iif(lotwqslr='Y' and modo=" & CTsql(cMod) & ",1,0)) as LoTW" & cMod & ","
            Next

            If custModi.Count > 0 Then
                For Each MM As String In custModi
                    TSQL &= "SUM(iif(lotwqslr='Y' and modo=" & CTsql(MM) & ",1,0)) as [LoTW" & MM & "],"
                Next
            End If

            TSQL = TSQL.Substring(0, TSQL.Length - 1)
            TSQL &= " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id"
            TSQL &= " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            TSQL &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            MyTable = New DataTable
            BBL.GetTableAwardInLog(TSQL, MyTable, False)
            If Not MyTable Is Nothing Then
                For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
                    Application.DoEvents()
                    TotLoTW += Val(MyTable.Rows(0).Item("LoTW" & cMod))
                Next

                If custModi.Count > 0 Then
                    For Each MM As String In custModi
                        Application.DoEvents()
                        TotLoTW += Val(MyTable.Rows(0).Item("LoTW" & MM))
                    Next
                End If

                LoadStatGridModeLotw(MyTable, TotWkd, custModi)
                MyTable.Dispose()
            End If

            ' Runs from the last row to the first so that RemoveAt does not shift rows not yet
            ' visited. A worked cell that was never written holds Nothing; appending an empty
            ' string makes Val read it as 0, so modes with no contacts are removed.
            For SubCount = gAW.GridAward.Rows.Count - 1 To 0 Step -1
                If Val(gAW.GridAward.Rows(SubCount).Cells("worked").Value & "") = 0 Then
                    gAW.GridAward.Rows.RemoveAt(SubCount)
                Else
                    ' Only modes with contacts reach the chart, keyed by mode name.
                    Hlist.Add(gAW.GridAward.Rows(SubCount).Cells("modo").Value, gAW.GridAward.Rows(SubCount).Cells("worked").Value)
                End If
            Next

            ' Sorts descending by worked count before the total row exists, so Total stays at the
            ' bottom instead of being sorted in among the modes.
            gAW.GridAward.Sort(gAW.GridAward.Columns("worked"), System.ComponentModel.ListSortDirection.Descending)

            'Totale Banda
            gAW.GridAward.Rows.Add()
            SubCount = gAW.GridAward.Rows.Count - 1
            gAW.GridAward.Rows(SubCount).DefaultCellStyle.ForeColor = Color.Red
            gAW.GridAward.Rows(SubCount).DefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)
            gAW.GridAward.Rows(SubCount).Cells("modo").Value = "Total"
            gAW.GridAward.Rows(SubCount).Cells("worked").Value = TotWkd
            gAW.GridAward.Rows(SubCount).Cells("qslr").Value = TotQsl
            ' VB / is floating-point division, so percentages keep decimals. For example, 150
            ' confirmed out of 800 worked gives Round(15000/800, 2) = 18.75 %.
            gAW.GridAward.Rows(SubCount).Cells("qslrp").Value = Round((TotQsl * 100) / TotWkd, 2) & " %"
            gAW.GridAward.Rows(SubCount).Cells("eqsl").Value = TotEqsl
            gAW.GridAward.Rows(SubCount).Cells("eqslp").Value = Round((TotEqsl * 100) / TotWkd, 2) & " %"
            gAW.GridAward.Rows(SubCount).Cells("LoTW").Value = TotLoTW
            gAW.GridAward.Rows(SubCount).Cells("lotwp").Value = Round((TotLoTW * 100) / TotWkd, 2) & " %"
            gAW.GridAward.Rows(SubCount).Cells("qslno").Value = TotNOQsl
            gAW.GridAward.Rows(SubCount).Cells("qslnop").Value = Round((TotNOQsl * 100) / TotWkd, 2) & " %"
            gAW.GridAward.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells


            TabControl1.TabPages.Add(TabMaps)
            TabMaps.Text = "Graphics"
            ' The chart control receives the mode-to-worked map built during pruning. DisegnaBarra
            ' is called once the control is docked and added to the tab.
            Dim UCS As New BBMaps2.UCSTAT(Hlist, "M")
            UCS.Dock = DockStyle.Fill
            TabMaps.Controls.Add(UCS)

            UCS.DisegnaBarra()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ' Runs even after an exception, since it sits outside the Try. The grid may then
        ' be only partly filled.
        EndProcess()
        ' Switches back to the list tab when the work ends, including after an error.
        TabControl1.SelectedTab = TabLista
    End Sub

    ''' <summary>
    ''' Fills the worked, QSL and not-confirmed columns from the first query's single row.
    ''' ParWorkedTot is the all-mode total used for the worked share, while the QSL shares are
    ''' relative to the mode's own worked count.
    ''' </summary>
    Private Sub LoadStatGridModeQsl(ByVal ParTable As DataTable, ByVal ParWorkedTot As Integer, ByVal custModi As ArrayList)

        Dim TotWkdBANDA As Integer = 0
        Dim TotQslBANDA As Integer = 0
        Dim TotNOQslBANDA As Integer = 0
        Dim GridRow As Integer = 0

        For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
            Application.DoEvents()
            ' ToString turns the value into text for Val, which reads its leading number.
            TotWkdBANDA = Val(ParTable.Rows(0).Item(cMod).ToString)
            ' Modes with no contacts leave their cells empty, which the pruning loop in
            ' GetTotalStatMode relies on. This also keeps the row percentages from dividing by
            ' zero.
            If TotWkdBANDA > 0 Then
                'CALCOLO E SCRIVO TOTALE WKD, QSL, NO_QSL BANDA
                TotQslBANDA = Val(ParTable.Rows(0).Item("QSL" & cMod))
                TotNOQslBANDA = TotWkdBANDA - TotQslBANDA

                gAW.GridAward.Rows(GridRow).Cells("worked").Value = TotWkdBANDA
                ' Example: 200 contacts in a mode out of 800 overall gives 25 %.
                gAW.GridAward.Rows(GridRow).Cells("wkdp").Value = Round((TotWkdBANDA * 100) / ParWorkedTot, 2) & " %"
                gAW.GridAward.Rows(GridRow).Cells("qslr").Value = TotQslBANDA
                gAW.GridAward.Rows(GridRow).Cells("qslrp").Value = Round((TotQslBANDA * 100) / TotWkdBANDA, 2) & " %"
                gAW.GridAward.Rows(GridRow).Cells("qslno").Value = TotNOQslBANDA
                ' With 200 worked and 150 confirmed, 50 are unconfirmed and shown as 25 %, while
                ' qslrp above shows 75 %.
                gAW.GridAward.Rows(GridRow).Cells("qslnop").Value = Round((TotNOQslBANDA * 100) / TotWkdBANDA, 2) & " %"
            End If
            ' Advances for every mode, even skipped ones, so GridRow stays aligned with the row
            ' order created in GetTotalStatMode.
            GridRow += 1
        Next
        ' Custom modes continue after the built-in rows, in the same order as their query columns.
        If custModi.Count > 0 Then
            For Each MM As String In custModi
                Application.DoEvents()
                TotWkdBANDA = Val(ParTable.Rows(0).Item(MM).ToString)
                If TotWkdBANDA > 0 Then
                    'CALCOLO E SCRIVO TOTALE WKD, QSL, NO_QSL BANDA
                    TotQslBANDA = Val(ParTable.Rows(0).Item("QSL" & MM))
                    TotNOQslBANDA = TotWkdBANDA - TotQslBANDA
                    gAW.GridAward.Rows(GridRow).Cells("worked").Value = TotWkdBANDA
                    gAW.GridAward.Rows(GridRow).Cells("wkdp").Value = Round((TotWkdBANDA * 100) / ParWorkedTot, 2) & " %"
                    gAW.GridAward.Rows(GridRow).Cells("qslr").Value = TotQslBANDA
                    gAW.GridAward.Rows(GridRow).Cells("qslrp").Value = Round((TotQslBANDA * 100) / TotWkdBANDA, 2) & " %"
                    gAW.GridAward.Rows(GridRow).Cells("qslno").Value = TotNOQslBANDA
                    gAW.GridAward.Rows(GridRow).Cells("qslnop").Value = Round((TotNOQslBANDA * 100) / TotWkdBANDA, 2) & " %"
                End If
                GridRow += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes only the eQSL count and its share of the mode's worked contacts. The other columns
    ''' come from LoadStatGridModeQsl.
    ''' </summary>
    Private Sub LoadStatGridModeEqsl(ByVal ParTable As DataTable, ByVal ParWorkedTot As Integer, ByVal custModi As ArrayList)

        Dim TotWkdBANDA As Integer = 0
        Dim TotEqslBANDA As Integer = 0
        Dim GridRow As Integer = 0

        For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
            Application.DoEvents()
            TotWkdBANDA = Val(ParTable.Rows(0).Item(cMod).ToString)
            If TotWkdBANDA > 0 Then
                TotEqslBANDA = Val(ParTable.Rows(0).Item("EQSL" & cMod))

                gAW.GridAward.Rows(GridRow).Cells("eqsl").Value = TotEqslBANDA
                ' E.g. 40 eQSL confirmations out of 200 worked give 20 %.
                gAW.GridAward.Rows(GridRow).Cells("eqslp").Value = Round((TotEqslBANDA * 100) / TotWkdBANDA, 2) & " %"
            End If
            GridRow += 1
        Next
        If custModi.Count > 0 Then
            For Each MM As String In custModi
                Application.DoEvents()
                TotWkdBANDA = Val(ParTable.Rows(0).Item(MM).ToString)
                If TotWkdBANDA > 0 Then
                    TotEqslBANDA = Val(ParTable.Rows(0).Item("EQSL" & MM))

                    gAW.GridAward.Rows(GridRow).Cells("eqsl").Value = TotEqslBANDA
                    gAW.GridAward.Rows(GridRow).Cells("eqslp").Value = Round((TotEqslBANDA * 100) / TotWkdBANDA, 2) & " %"
                End If
                GridRow += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Walks the modes the same way as the eQSL loader but fills the LoTW columns, reading the
    ''' LoTW-prefixed aliases of the third query.
    ''' </summary>
    Private Sub LoadStatGridModeLotw(ByVal ParTable As DataTable, ByVal ParWorkedTot As Integer, ByVal custModi As ArrayList)

        Dim TotWkdBANDA As Integer = 0
        Dim TotLoTWBANDA As Integer = 0
        Dim GridRow As Integer = 0

        For Each cMod As String In [Enum].GetNames(GetType(ClassBBlogger.OMMode))
            Application.DoEvents()
            TotWkdBANDA = Val(ParTable.Rows(0).Item(cMod).ToString)
            If TotWkdBANDA > 0 Then
                TotLoTWBANDA = Val(ParTable.Rows(0).Item("LoTW" & cMod))
                gAW.GridAward.Rows(GridRow).Cells("LoTW").Value = TotLoTWBANDA
                gAW.GridAward.Rows(GridRow).Cells("lotwp").Value = Round((TotLoTWBANDA * 100) / TotWkdBANDA, 2) & " %"
            End If
            ' Incremented outside the If, which keeps the rows aligned in the same way as in the
            ' other loaders.
            GridRow += 1
        Next
        If custModi.Count > 0 Then
            For Each MM As String In custModi
                Application.DoEvents()
                TotWkdBANDA = Val(ParTable.Rows(0).Item(MM).ToString)
                If TotWkdBANDA > 0 Then
                    TotLoTWBANDA = Val(ParTable.Rows(0).Item("LoTW" & MM))
                    gAW.GridAward.Rows(GridRow).Cells("LoTW").Value = TotLoTWBANDA
                    gAW.GridAward.Rows(GridRow).Cells("lotwp").Value = Round((TotLoTWBANDA * 100) / TotWkdBANDA, 2) & " %"
                End If
                GridRow += 1
            Next
        End If
    End Sub

End Class
