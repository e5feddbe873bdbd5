' Builds the statistics and map views of the award form from the log database and from the award
' grid's cell colours. GetTotalStatBanda and GetTotalStatCQ follow the same path: they add a fixed
' set of columns to gAW.GridAward and build one SQL SELECT of conditional SUMs over mylog for the
' current VistaLogOM callsign and log name. They read the single result row returned by
' BBL.GetTableAwardInLog, fill one grid row per band or CQ zone, and append a red total row. Each
' then passes a Hashtable of worked counts to a BBMaps2.UCSTAT chart on TabMaps. LoadDLL_DAI loads
' an optional DAILibrary.dll at run time and shows its control on TabMaps. LoadMaps reads the
' grid's highlighted cells into key strings for a BBMaps.UCMap world map, so both it and the stat
' methods share TabMaps and TabControl1.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows, per OMBand value, the worked count, paper QSL, eQSL and LoTW confirmations and their
    ''' percentages. It drops bands with no contacts, appends a total row and charts worked counts
    ''' per band.
    ''' </summary>
    Private Sub GetTotalStatBanda()
        Me.BeginProcess()
        Try
            Dim sSql As String = String.Empty
            Dim dTable As New DataTable
            Dim MyStat As New Hashtable

            Dim Worked As Integer = 0
            Dim WKD As Integer = 0
            Dim QslR As Integer = 0
            Dim EqslR As Integer = 0
            Dim lotwR As Integer = 0
            Dim QslNR As Integer = 0

            Dim TotWKD As Integer = 0
            Dim TotQSLR As Integer = 0
            Dim TotEqslR As Integer = 0
            Dim TotLoTW As Integer = 0
            Dim TotQslNR As Integer = 0

            ' The first argument of each Columns.Add is the column name used by every later
            ' Cells("...") lookup, including the empty-row removal and the total row, so renaming
            ' one means changing all of them.
            With gAW.GridAward
                .Columns.Add("banda", "Band")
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

                ' Header clicks cannot reorder rows, so row i keeps matching the i-th enum name
                ' during the index-based fill below.
                For i As Integer = 0 To gAW.GridAward.Columns.Count - 1
                    gAW.GridAward.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                'aggiungo tutte le righe che mi serviranno
                Dim nband As Integer = System.Enum.GetValues(GetType(ClassBBlogger.OMBand)).Length
                ' All band rows are created at once. GetValues and GetNames return one entry per
                ' enum member, so the name loop below labels every row.
                gAW.GridAward.Rows.Add(nband)

                ' From here Worked is only a row index, not a contact count.
                Worked = 0
                For Each b As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                    Application.DoEvents()
                    ' Underscores are stripped, so a name like "A_B" shows as "AB". The same
                    ' stripped text is compared with the banda column and used as the SQL column
                    ' alias, which is how the result columns are found later.
                    .Rows(Worked).Cells("banda").Value = b.Replace("_", "")
                    .Rows(Worked).Cells("banda").Style.Font = New Font("Tahoma", 8, FontStyle.Bold)

                    Worked = Worked + 1
                Next

                ' The query returns one row. For two bands X and Y its columns are X, Y, then
                ' QSLX, EQSLX, LoTWX, QSLY, EQSLY, LoTWY; the later Item lookups depend on these
                ' exact aliases.
                sSql = "SELECT "
                For Each b As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                    Application.DoEvents()
                    ' Each iif gives 1 for a log row on that band and 0 otherwise, so the SUM
                    ' counts that band's contacts among the rows passing the WHERE clause.
                    sSql += "SUM(iif(banda=" & CTsql(b.Replace("_", "")) & ",1,0)) AS " & b.Replace("_", "") & ","
                Next

                For Each b As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                    Application.DoEvents()
                    ' A paper QSL counts as confirmed when qslr is 'Y' or 'D', while eQSL and LoTW
                    ' count only when their flag is 'Y'.
                    sSql += "SUM(iif((qslr='Y' or qslr='D') and banda=" & CTsql(b.Replace("_", "")) & ",1,0)) as QSL" & b.Replace("_", "") & ","
                    sSql += "SUM(iif(eqslr='Y' and banda=" & CTsql(b.Replace("_", "")) & ",1,0)) as EQSL" & b.Replace("_", "") & ","
                    sSql += "SUM(iif(lotwqslr='Y' and banda=" & CTsql(b.Replace("_", "")) & ",1,0)) as LoTW" & b.Replace("_", "") & ","
                Next

                ' Drops the comma left after the last appended SUM, which would otherwise sit
                ' before FROM.
                sSql = sSql.Substring(0, sSql.Length - 1)
                ' With a LEFT JOIN, log rows that have no eqsl match are still counted.
                sSql += " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id"
                ' Only contacts of the current callsign and log name are counted. Both values pass
                ' through CTsql before being joined into the text.
                sSql += " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
                sSql += " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)


                ' All values below are read from Rows(0) of the table filled here.
                BBL.GetTableAwardInLog(sSql, dTable, False)

                ''tabella risultato
                Worked = 0
                If dTable IsNot Nothing Then

                    For Each b As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                        Application.DoEvents()
                        ' Totals are summed in a first pass because each band's WORKED % below
                        ' divides by TotWKD.
                        TotWKD += Val(dTable.Rows(0).Item(b.Replace("_", "")).ToString)
                        TotQSLR += Val(dTable.Rows(0).Item("QSL" & b.Replace("_", "")).ToString)
                        TotEqslR += Val(dTable.Rows(0).Item("EQSL" & b.Replace("_", "")).ToString)
                        TotLoTW += Val(dTable.Rows(0).Item("LoTW" & b.Replace("_", "")).ToString)
                    Next
                    ' Not-confirmed counts only paper QSL, so a contact confirmed by eQSL or LoTW
                    ' alone still counts here. For example, 200 worked with 150 paper QSLs gives
                    ' 50.
                    TotQslNR = TotWKD - TotQSLR

                    For Each B As String In [Enum].GetNames(GetType(ClassBBlogger.OMBand))
                        Application.DoEvents()


                        ' Bands with zero contacts skip the fill but still advance Worked, so each
                        ' row index stays tied to its enum name. Their worked cell stays empty.
                        WKD = Val(dTable.Rows(0).Item(B.Replace("_", "")).ToString)

                        If WKD > 0 Then

                            QslR = Val(dTable.Rows(0).Item("QSL" & B.Replace("_", "")).ToString)
                            EqslR = Val(dTable.Rows(0).Item("EQSL" & B.Replace("_", "")).ToString)
                            lotwR = Val(dTable.Rows(0).Item("LoTW" & B.Replace("_", "")).ToString)
                            QslNR = WKD - QslR
                            '**************************************
                            .Rows(Worked).Cells("worked").Value = WKD
                            ' WORKED % is the band's share of all contacts, while the other
                            ' percentages are shares of that band's contacts. For example, 40 of
                            ' 200 gives "20 %", 10 of 40 gives "25 %", and 1 of 3 rounds to "33.33
                            ' %".
                            .Rows(Worked).Cells("wkdp").Value = Math.Round((WKD * 100 / TotWKD), 2) & " %"
                            .Rows(Worked).Cells("qslr").Value = QslR
                            .Rows(Worked).Cells("qslrp").Value = Math.Round((QslR * 100 / WKD), 2) & " %"
                            .Rows(Worked).Cells("eqsl").Value = EqslR
                            .Rows(Worked).Cells("eqslp").Value = Math.Round((EqslR * 100 / WKD), 2) & " %"

                            .Rows(Worked).Cells("LoTW").Value = lotwR
                            .Rows(Worked).Cells("lotwp").Value = Math.Round((lotwR * 100 / WKD), 2) & " %"
                            .Rows(Worked).Cells("qslno").Value = QslNR
                            .Rows(Worked).Cells("qslnop").Value = Math.Round((QslNR * 100 / WKD), 2) & " %"

                        End If
                        Worked = Worked + 1


                    Next
                    'ELIMINO LE RIGHE VUOTE
                    For i As Integer = gAW.GridAward.Rows.Count - 1 To 0 Step -1
                        If Val(gAW.GridAward.Rows(i).Cells("worked").Value & "") = 0 Then
                            gAW.GridAward.Rows.RemoveAt(i)
                        Else
                            ' The chart data maps band label to worked count. It is collected
                            ' bottom-up because this loop runs backwards.
                            MyStat.Add(gAW.GridAward.Rows(i).Cells("banda").Value, gAW.GridAward.Rows(i).Cells("worked").Value)
                        End If
                    Next

                    'ADD Row Total
                    .Rows.Add()
                    ' The total row is added after the removal, so it is neither deleted nor put
                    ' into MyStat; Worked now points at it as the last row.
                    Worked = gAW.GridAward.Rows.Count - 1

                    gAW.GridAward.Rows(Worked).DefaultCellStyle.ForeColor = Color.Red
                    gAW.GridAward.Rows(Worked).DefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)
                    gAW.GridAward.Rows(Worked).Cells("banda").Value = "Total"
                    ' WORKED % is left blank on the total row, and its other percentages use
                    ' TotWKD as their base.
                    gAW.GridAward.Rows(Worked).Cells("worked").Value = TotWKD

                    gAW.GridAward.Rows(Worked).Cells("qslr").Value = TotQSLR
                    gAW.GridAward.Rows(Worked).Cells("qslrp").Value = Math.Round((TotQSLR * 100 / TotWKD), 2) & " %"
                    gAW.GridAward.Rows(Worked).Cells("eqsl").Value = TotEqslR
                    gAW.GridAward.Rows(Worked).Cells("eqslp").Value = Math.Round((TotEqslR * 100 / TotWKD), 2) & " %"

                    gAW.GridAward.Rows(Worked).Cells("LoTW").Value = TotLoTW
                    gAW.GridAward.Rows(Worked).Cells("lotwp").Value = Math.Round((TotLoTW * 100 / TotWKD), 2) & " %"

                    gAW.GridAward.Rows(Worked).Cells("qslno").Value = TotQslNR
                    gAW.GridAward.Rows(Worked).Cells("qslnop").Value = Math.Round((TotQslNR * 100 / TotWKD), 2) & " %"
                    '*****************************************************************
                    TabControl1.TabPages.Add(TabMaps)
                    gAW.GridAward.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

                    '******************GRAPHICS
                    TabMaps.Text = "Graphics"
                    Dim UC As New BBMaps2.UCSTAT(MyStat, "B")
                    UC.Dock = DockStyle.Fill
                    TabMaps.Controls.Add(UC)
                    ' DisegnaBarra is called after the control is docked and added to the tab
                    ' page.
                    UC.DisegnaBarra()

                    dTable.Dispose()
                    '**********************
                End If

            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' The Catch handles every error, so the busy state always ends and the list tab is always
        ' selected, even after a failed query.
        EndProcess()
        TabControl1.SelectedTab = TabLista
    End Sub

    ''' <summary>
    ''' Builds the same statistics as the band method, but for CQ zones 1 to 40 taken from the waz
    ''' column. Unlike the band method it keeps zones with no contacts and sorts the rows by zone.
    ''' </summary>
    Private Sub GetTotalStatCQ()
        Me.BeginProcess()
        Try
            Dim sSql As String = String.Empty
            Dim dTable As New DataTable
            Dim MyStat As New Hashtable

            Dim Worked As Integer = 0
            Dim WKD As Integer = 0
            Dim QslR As Integer = 0
            Dim EqslR As Integer = 0
            Dim lotwR As Integer = 0
            Dim QslNR As Integer = 0

            Dim TotWKD As Integer = 0
            Dim TotQSLR As Integer = 0
            Dim TotEqslR As Integer = 0
            Dim TotLoTW As Integer = 0
            Dim TotQslNR As Integer = 0

            With gAW.GridAward

                .Columns.Add("cq", "CQ Zone")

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

                ' Exactly 40 rows are created, so zone n lives at row n - 1 until the sort below.
                .Rows.Add(40)

                For i As Integer = 0 To gAW.GridAward.Columns.Count - 1
                    gAW.GridAward.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                'aggiungo tutte le righe che mi serviranno

                sSql = "SELECT "

                ' One loop both labels each row with its zone number and adds the count columns
                ' cq1 to cq40.
                For Worked = 1 To 40
                    gAW.GridAward.Rows(Worked - 1).Cells("cq").Value = Worked
                    gAW.GridAward.Rows(Worked - 1).Cells("cq").Style.Font = New Font("Tahoma", 8, FontStyle.Bold)
                    ' The zone number goes into the SQL as a bare number, with no quoting, since
                    ' it is compared with waz.
                    sSql += "SUM(iif(waz=" & Worked & ",1,0)) AS cq" & Worked & ","
                Next

                For Worked = 1 To 40
                    Application.DoEvents()
                    sSql += "SUM(iif((qslr='Y' or qslr='D') and waz=" & Worked & ",1,0)) as QSL" & Worked & ","
                    sSql += "SUM(iif(eqslr='Y' and waz=" & Worked & ",1,0)) as EQSL" & Worked & ","
                    sSql += "SUM(iif(lotwqslr='Y' and waz=" & Worked & ",1,0)) as LoTW" & Worked & ","
                Next

                sSql = sSql.Substring(0, sSql.Length - 1)
                sSql += " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id"
                sSql += " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
                sSql += " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)

                BBL.GetTableAwardInLog(sSql, dTable, False)

                ''tabella risultato
                Worked = 0
                If dTable IsNot Nothing Then

                    ' Worked now runs over zone numbers 1 to 40, which rebuild the column aliases
                    ' cq1, QSL1 and so on.
                    For Worked = 1 To 40
                        Application.DoEvents()
                        ' The values are turned into strings first, so a DBNull sum, such as one
                        ' from an empty log, reads as 0.
                        TotWKD += Val(dTable.Rows(0).Item("cq" & Worked).ToString)
                        TotQSLR += Val(dTable.Rows(0).Item("QSL" & Worked).ToString)
                        TotEqslR += Val(dTable.Rows(0).Item("EQSL" & Worked).ToString)
                        TotLoTW += Val(dTable.Rows(0).Item("LoTW" & Worked).ToString)
                    Next
                    TotQslNR = TotWKD - TotQSLR

                    For Worked = 1 To 40
                        Application.DoEvents()

                        WKD = Val(dTable.Rows(0).Item("cq" & Worked).ToString)

                        ' A zone with no contacts keeps empty cells but stays in the grid.
                        If WKD > 0 Then

                            QslR = Val(dTable.Rows(0).Item("QSL" & Worked))
                            EqslR = Val(dTable.Rows(0).Item("EQSL" & Worked))
                            lotwR = Val(dTable.Rows(0).Item("LoTW" & Worked))
                            QslNR = WKD - QslR
                            '**************************************
                            .Rows(Worked - 1).Cells("worked").Value = WKD
                            .Rows(Worked - 1).Cells("wkdp").Value = Math.Round((WKD * 100 / TotWKD), 2) & " %"
                            .Rows(Worked - 1).Cells("qslr").Value = QslR
                            .Rows(Worked - 1).Cells("qslrp").Value = Math.Round((QslR * 100 / WKD), 2) & " %"
                            .Rows(Worked - 1).Cells("eqsl").Value = EqslR
                            .Rows(Worked - 1).Cells("eqslp").Value = Math.Round((EqslR * 100 / WKD), 2) & " %"

                            .Rows(Worked - 1).Cells("LoTW").Value = lotwR
                            .Rows(Worked - 1).Cells("lotwp").Value = Math.Round((lotwR * 100 / WKD), 2) & " %"
                            .Rows(Worked - 1).Cells("qslno").Value = QslNR
                            .Rows(Worked - 1).Cells("qslnop").Value = Math.Round((QslNR * 100 / WKD), 2) & " %"

                        End If

                    Next
                    ' The cq cells hold integers, so the order is numeric. The sort runs before
                    ' the total row exists, so "Total" stays last.
                    gAW.GridAward.Sort(gAW.GridAward.Columns("cq"), System.ComponentModel.ListSortDirection.Ascending)
                    '******************
                    For i As Integer = 0 To gAW.GridAward.Rows.Count - 1
                        ' Every zone goes into MyStat, including ones with no contacts, whose
                        ' worked cell was never set and so holds Nothing.
                        MyStat.Add(gAW.GridAward.Rows(i).Cells("cq").Value, gAW.GridAward.Rows(i).Cells("worked").Value)
                    Next

                    ''ADD Row Total
                    .Rows.Add()
                    ' Added after MyStat is filled, so the total row is not charted.
                    Worked = gAW.GridAward.Rows.Count - 1

                    gAW.GridAward.Rows(Worked).DefaultCellStyle.ForeColor = Color.Red
                    gAW.GridAward.Rows(Worked).DefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)
                    gAW.GridAward.Rows(Worked).Cells("cq").Value = "Total"
                    gAW.GridAward.Rows(Worked).Cells("worked").Value = TotWKD

                    gAW.GridAward.Rows(Worked).Cells("qslr").Value = TotQSLR
                    gAW.GridAward.Rows(Worked).Cells("qslrp").Value = Math.Round((TotQSLR * 100 / TotWKD), 2) & " %"
                    gAW.GridAward.Rows(Worked).Cells("eqsl").Value = TotEqslR
                    gAW.GridAward.Rows(Worked).Cells("eqslp").Value = Math.Round((TotEqslR * 100 / TotWKD), 2) & " %"

                    gAW.GridAward.Rows(Worked).Cells("LoTW").Value = TotLoTW
                    gAW.GridAward.Rows(Worked).Cells("lotwp").Value = Math.Round((TotLoTW * 100 / TotWKD), 2) & " %"

                    gAW.GridAward.Rows(Worked).Cells("qslno").Value = TotQslNR
                    gAW.GridAward.Rows(Worked).Cells("qslnop").Value = Math.Round((TotQslNR * 100 / TotWKD), 2) & " %"
                    '*****************************************************************
                    gAW.GridAward.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                    TabControl1.TabPages.Add(TabMaps)
                    '******************GRAPHICS
                    TabMaps.Text = "Graphics"
                    ' Same chart control as the band method, but given "Z" instead of "B".
                    Dim UC As New BBMaps2.UCSTAT(MyStat, "Z")
                    UC.Dock = DockStyle.Fill
                    TabMaps.Controls.Add(UC)
                    UC.DisegnaBarra()
                    '*****************
                    dTable.Dispose()
                    '**********************
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        EndProcess()
        TabControl1.SelectedTab = TabLista
    End Sub

    ''' <summary>
    ''' Shows an optional region control, loaded by reflection from DAILibrary.dll in the startup
    ''' folder and bound to ParTable. It does nothing when the file is missing.
    ''' </summary>
    Private Sub LoadDLL_DAI(ParTable As DataTable)
        Dim Dll As String
        Dll = Application.StartupPath & "\DAILibrary.dll"

        If IO.File.Exists(Dll) Then
            Try
                Dim DAI As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(Dll)
                ' GetTypes loads every type of the assembly, so a broken library fails here inside
                ' the Try, before any tab is added.
                DAI.GetTypes()

                ' DAIC is typed Object, so Dock and daitable are resolved at run time by late
                ' binding, and a missing member throws into the Catch.
                Dim DAIC As Object = Activator.CreateInstance(DAI.GetType("DAILibrary.UCdai"))

                DAIC.Dock = DockStyle.Fill
                DAIC.daitable = ParTable
                ' The tab is added only after the control is set up, so a failure above leaves no
                ' empty tab.
                TabControl1.TabPages.Add(TabMaps)
                TabMaps.Text = "REGIONS DAI"
                TabMaps.Controls.Add(DAIC)

            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Turns each award grid row into one map key of the form "dx_" + codedxcc + a suffix picked by
    ''' cell colour, then loads those keys into a world map. It reads a codedxcc column that it does
    ''' not create.
    ''' </summary>
    Private Sub LoadMaps()
        Try
            Dim MyStat As New ArrayList

            Dim mValue As String = String.Empty
            Dim mColor As Boolean = False

            ' The tab is added before the Select, so it appears for every award type, even those
            ' the Select does not handle.
            TabControl1.TabPages.Add(TabMaps)

            Select Case MyAward

                ' Only these award types gather keys and assign a new Mappa.
                Case ClassAward.tipoAward.CQ_DX,
                    ClassAward.tipoAward.Challenge_VHF,
                    ClassAward.tipoAward.DX_Quadrant,
                    ClassAward.tipoAward.WAE_Euro,
                    ClassAward.tipoAward.Worked_All_Provinces,
                     ClassAward.tipoAward.WAE_World, ClassAward.tipoAward.India_ICQZ

                    For Each gRow As DataGridViewRow In gAW.GridAward.Rows
                        Application.DoEvents()
                        mValue = String.Empty
                        mColor = False
                        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        For Each gCell As DataGridViewCell In gRow.Cells
                            If gCell.Value IsNot Nothing And gCell.Style.BackColor = Color.Cyan And gCell.Visible Then
                                mColor = True
                                mValue = "dx_" & gRow.Cells("codedxcc").Value & "ciano"
                                Exit For
                            End If
                        Next
                        If Not mColor Then
                            For Each gCell As DataGridViewCell In gRow.Cells
                                If gCell.Value IsNot Nothing And gCell.Visible And (gCell.Style.BackColor = Color.LightGreen Or gCell.Style.BackColor = Color.Plum) Then
                                    mColor = True
                                    mValue = "dx_" & gRow.Cells("codedxcc").Value & "verde"
                                    Exit For
                                End If
                            Next
                        End If
                        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                        If Not mColor Then
                            For Each gCell As DataGridViewCell In gRow.Cells
                                If gCell.Value IsNot Nothing And gCell.Visible And gCell.Style.BackColor = Color.Yellow Then
                                    mColor = True
                                    mValue = "dx_" & gRow.Cells("codedxcc").Value & "giallo"
                                    Exit For
                                End If
                            Next
                        End If
                        '++++++++++++++++++++++++++++++++++++++++++++++++++
                        If Not mColor Then
                            For Each gCell As DataGridViewCell In gRow.Cells
                                ' This last pass does not set mColor; Exit For alone is enough
                                ' because no later pass checks it.
                                If gCell.Value IsNot Nothing And (gCell.Style.BackColor = Color.OrangeRed Or gCell.Style.BackColor = Color.LightGray) And gCell.Visible Then
                                    mValue = "dx_" & gRow.Cells("codedxcc").Value & "rosso"
                                    Exit For
                                End If
                            Next
                        End If
                        ' A row with no visible coloured cell adds no key.
                        If mValue <> "" Then MyStat.Add(mValue)
                    Next
                    ' For award types outside this Case, Mappa is not assigned here and keeps
                    ' whatever value the field already had.
                    Mappa = New BBMaps.UCMap(BBMaps.UCMap.tipoAward.All_World)

            End Select

            Mappa.Dock = DockStyle.Fill
            TabMaps.Controls.Add(Mappa)
            ' The keys are loaded only after the map is docked and placed on the tab page.
            Mappa.LoadMaps(MyStat)

        Catch ex As Exception

        End Try
    End Sub

End Class
