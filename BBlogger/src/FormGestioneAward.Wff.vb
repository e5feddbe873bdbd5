' Builds the reference list and summary counts for a WWFF-type award on the award management form,
' using log rows from BBL.GetTableAwardInLog. Each GetTotal_ method runs its queries in a fixed
' order: accredited rows first, then the confirmed rows chosen by the QSL option buttons, then
' every row. Each result goes to a Loop_ method, which adds a grid row for each reference not yet
' listed and increments a shared BandeOM counter. One single-column DataTable of listed references
' is passed through every pass, so the earliest pass that holds a reference decides its colour and
' confirmation. The totals then go to InsertAwardInfo and LoadBonusObject.
Imports System.Drawing.Drawing2D
Imports BBlogger.ClassAward

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the grid for the WWFF list award by running the query passes through Loop_WFF. It then
    ''' writes six summary lines: worked, not worked, confirmed, not confirmed, accredited and not
    ''' accredited.
    ''' </summary>
    Private Sub GetTotal_WWFF()
        Call BeginProcess()
        ' One counter is shared by every pass, so each total covers all passes together.
        Dim Awcount As New ClassAward.BandeOM
        Dim TMPCount As Integer

        ' Any exception raised during the passes is dropped by the empty Catch. The summary below
        ' is still written, using the counts gathered up to the failure.
        Try

            Call CreaColonne_WFF()

            Dim mySource As String = ""
            Dim mytable As DataTable
            ' Holds each reference already added to the grid, in column "R". The Loop_ methods
            ' look references up here, so a reference is listed once, by the first pass that
            ' accepts it.
            Dim TabellaRiferimenti As New DataTable

            TabellaRiferimenti.Columns.Add("R", GetType(System.String))

            ' Every pass skips a log row whose data1 date is earlier than this validity date.
            Dim LimitDate As Date = AW.DateOfValidity(MyAward.ToString)

            ' The accredited pass runs first, so accredited references are shown in cyan and
            ' counted in TotQslAcc before any confirmation pass can claim them.
            mySource = GetQuery_WFF(" and AWDTABLE.aWFF='A'")
            mytable = New DataTable
            ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
            Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "A")
            mytable.Dispose()

            ' The option buttons choose which confirmation passes run. If none is checked, none
            ' runs, and references that are not accredited reach only the final pass, where they
            ' count as unconfirmed.
            If OptOnlyQsl.Checked Then
                mySource = GetQuery_WFF(" and (mylog.qslr='Y' or mylog.qslr='D')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "Y")
                mytable.Dispose()

            ElseIf OptOnlyeQsl.Checked Then 'Only eQSL 

                mySource = GetQuery_WFF(" and (eqsl.eqslr='Y')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "E")

            ElseIf OpteQslAndQsl.Checked Then 'eQSL + QSO 

                ' When both kinds are wanted, the eQSL pass runs before the paper QSL pass. A
                ' reference confirmed both ways is therefore listed yellow, not green.
                mySource = GetQuery_WFF(" and (eqsl.eqslr='Y')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "E")
                mytable.Dispose()

                mySource = GetQuery_WFF(" and (mylog.qslr='Y' or mylog.qslr='D')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "Y")
            End If
            mytable.Dispose()

            ' An empty extra filter returns every log row. Only references not claimed by an
            ' earlier pass are left, and Loop_WFF lists them with the "N" value as unconfirmed.
            mySource = GetQuery_WFF("")
            mytable = New DataTable
            ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)

            Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "N")

            mytable.Dispose()

            ' Rows are appended in pass order, so the grid is re-sorted by the "ref" column for
            ' display.
            gAW.GridAward.Sort(gAW.GridAward.Columns.Item("ref"), System.ComponentModel.ListSortDirection.Ascending)
        Catch ex As Exception
        End Try

        TabControl1.SelectedTab = TabLista

        ' Total number of references the award defines. It is the base for the not-worked figure
        ' below.
        TMPCount = AW.GetRecordCountAward(MyAward)

        ' Every listed reference adds to exactly one of TotQslY or TotQslN, so their sum is the
        ' number of worked references.
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefCollegate") & " : " & (Awcount.TotQslY + Awcount.TotQslN), TipoCalcoloAward.TotColl, MyAward, NomiColonne.IDALL, Nothing, "", "")
        ' Not worked is the award total minus the worked count. For example, 500 references with
        ' 120 confirmed and 30 unconfirmed gives 500 - 150 = 350. This value is not clamped,
        ' unlike in GetTotal_GFF.
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefNonCollegate") & " : " & (TMPCount - (Awcount.TotQslY + Awcount.TotQslN)), TipoCalcoloAward.TotNonColl, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefConfermate") & " : " & Awcount.TotQslY, TipoCalcoloAward.TotQslY, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefNonConfermate") & " : " & Awcount.TotQslN, TipoCalcoloAward.TotQslN, MyAward, NomiColonne.IDALL, Nothing, "", "")
        ' Each listed row increments either TotQslAcc or NAAcc, so these two lines add up to the
        ' number of grid rows.
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_accreditate") & " : " & Awcount.TotQslAcc, TipoCalcoloAward.TotQslAcc, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_nonaccreditate") & " : " & Awcount.NAAcc, TipoCalcoloAward.TotQslNotAcc, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call EndProcess()

        TabControl1.SelectedTab = TabLista
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)

        ' The final counters from all passes are passed on for the bonus display.
        Call LoadBonusObject(Awcount)
    End Sub

    ''' <summary>
    ''' Fills the grid in two stages. First Loop_GFF runs the passes, keeping only references that
    ''' start with "G". If that produced any rows, the same passes run again through Loop_WFF. Both
    ''' stages share one counter and one reference table, so a reference listed in the first stage
    ''' is not repeated in the second, and the totals combine both stages.
    ''' </summary>
    Private Sub GetTotal_GFF()
        Call BeginProcess()
        Dim Awcount As New ClassAward.BandeOM
        Dim TMPCount As Integer

        Try

            ' The grid columns and queries are the same as for the WWFF award. Only the loop
            ' methods differ.
            Call CreaColonne_WFF()

            Dim mySource As String = ""
            Dim mytable As DataTable
            Dim TabellaRiferimenti As New DataTable

            TabellaRiferimenti.Columns.Add("R", GetType(System.String))

            Dim LimitDate As Date = AW.DateOfValidity(MyAward.ToString)

            mySource = GetQuery_WFF(" and AWDTABLE.aWFF='A'")
            mytable = New DataTable
            ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
            Call Loop_GFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "A")
            mytable.Dispose()

            If OptOnlyQsl.Checked Then
                mySource = GetQuery_WFF(" and (mylog.qslr='Y' or mylog.qslr='D')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_GFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "Y")
            ElseIf OptOnlyeQsl.Checked Then 'Only eQSL 
                mySource = GetQuery_WFF(" and (eqsl.eqslr='Y')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_GFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "E")
            ElseIf OpteQslAndQsl.Checked Then 'eQSL + QSO 
                mySource = GetQuery_WFF(" and (eqsl.eqslr='Y')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_GFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "E")
                mytable.Dispose()
                mySource = GetQuery_WFF(" and (mylog.qslr='Y' or mylog.qslr='D')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_GFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "Y")
            End If

            mySource = GetQuery_WFF("")
            mytable = New DataTable

            ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
            Call Loop_GFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "N")
            mytable.Dispose()

            ' The second stage runs only when the first stage put at least one row in the grid.
            ' With no "G" references, the grid stays empty and all counts stay zero.
            If gAW.GridAward.RowCount > 0 Then

                mySource = GetQuery_WFF(" and AWDTABLE.aWFF='A'")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "A")
                mytable.Dispose()

                If OptOnlyQsl.Checked Then
                    mySource = GetQuery_WFF(" and (mylog.qslr='Y' or mylog.qslr='D')")
                    mytable = New DataTable
                    ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                    Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "Y")
                    mytable.Dispose()

                ElseIf OptOnlyeQsl.Checked Then 'Only eQSL 

                    mySource = GetQuery_WFF(" and (eqsl.eqslr='Y')")
                    mytable = New DataTable
                    ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                    Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "E")

                ElseIf OpteQslAndQsl.Checked Then 'eQSL + QSO 

                    mySource = GetQuery_WFF(" and (eqsl.eqslr='Y')")
                    mytable = New DataTable
                    ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                    Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "E")
                    mytable.Dispose()

                    mySource = GetQuery_WFF(" and (mylog.qslr='Y' or mylog.qslr='D')")
                    mytable = New DataTable
                    ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                    Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "Y")
                End If
                ' This closes whichever table the last pass of the option block left open.
                mytable.Dispose()

                mySource = GetQuery_WFF("")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)

                Call Loop_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "N")

                mytable.Dispose()

            End If

        Catch ex As Exception
        End Try

        TabControl1.SelectedTab = TabLista

        ' The second stage can list references outside the "G" set, so worked can exceed the award
        ' total. For example, a total of 100 with 150 worked gives -50.
        TMPCount = AW.GetRecordCountAward(MyAward) - (Awcount.TotQslY + Awcount.TotQslN)

        ' Only for the GFF award is a negative not-worked count raised to zero. In the example
        ' above, -50 is shown as 0.
        If MyAward = tipoAward.GFF Then
            If TMPCount < 0 Then TMPCount = 0
        End If


        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefCollegate") & " : " & (Awcount.TotQslY + Awcount.TotQslN), TipoCalcoloAward.TotColl, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefNonCollegate") & " : " & TMPCount, TipoCalcoloAward.TotNonColl, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefConfermate") & " : " & Awcount.TotQslY, TipoCalcoloAward.TotQslY, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefNonConfermate") & " : " & Awcount.TotQslN, TipoCalcoloAward.TotQslN, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_accreditate") & " : " & Awcount.TotQslAcc, TipoCalcoloAward.TotQslAcc, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_nonaccreditate") & " : " & Awcount.NAAcc, TipoCalcoloAward.TotQslNotAcc, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call EndProcess()

        TabControl1.SelectedTab = TabLista
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)

        ' Hands the combined counters of both stages to the bonus display. Unlike the other two
        ' methods, this one does not re-sort the grid.
        Call LoadBonusObject(Awcount)
    End Sub
    ''' <summary>
    ''' Runs the same pass order and summary as GetTotal_WWFF, but uses Loop_Regionali_WFF. That
    ''' loop has no reference-list filter, so any reference the queries return can be listed.
    ''' </summary>
    Private Sub GetTotal_REGWFF()

        Call BeginProcess()
        Dim Awcount As New ClassAward.BandeOM
        Dim TMPCount As Integer

        Try

            Call CreaColonne_WFF()

            Dim mySource As String = ""
            Dim mytable As DataTable
            Dim TabellaRiferimenti As New DataTable

            TabellaRiferimenti.Columns.Add("R", GetType(System.String))

            ' Rows dated before this validity date are skipped in every pass below.
            Dim LimitDate As Date = AW.DateOfValidity(MyAward.ToString)

            mySource = GetQuery_WFF(" and AWDTABLE.aWFF='A'")
            mytable = New DataTable
            ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
            Call Loop_Regionali_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "A")
            mytable.Dispose()

            ' Same option-button selection as in GetTotal_WWFF: paper QSL, eQSL, or eQSL followed
            ' by paper QSL. The leftover table is disposed after the block.
            If OptOnlyQsl.Checked Then
                mySource = GetQuery_WFF(" and (mylog.qslr='Y' or mylog.qslr='D')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_Regionali_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "Y")

            ElseIf OptOnlyeQsl.Checked Then 'Only eQSL 

                mySource = GetQuery_WFF(" and (eqsl.eqslr='Y')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_Regionali_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "E")

            ElseIf OpteQslAndQsl.Checked Then 'eQSL + QSO 

                mySource = GetQuery_WFF(" and (eqsl.eqslr='Y')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_Regionali_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "E")
                mytable.Dispose()

                mySource = GetQuery_WFF(" and (mylog.qslr='Y' or mylog.qslr='D')")
                mytable = New DataTable
                ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)
                Call Loop_Regionali_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "Y")
            End If
            mytable.Dispose()

            ' The final unfiltered pass lists every remaining reference as unconfirmed in
            ' orange-red.
            mySource = GetQuery_WFF("")
            mytable = New DataTable
            ModuleGlobal.BBL.GetTableAwardInLog(mySource, mytable, False)

            Call Loop_Regionali_WFF(Awcount, mytable, LimitDate, TabellaRiferimenti, "N")

            mytable.Dispose()

            gAW.GridAward.Sort(gAW.GridAward.Columns.Item("ref"), System.ComponentModel.ListSortDirection.Ascending)
        Catch ex As Exception
        End Try

        TabControl1.SelectedTab = TabLista

        ' Not worked is this total minus the worked count, with no lower bound.
        TMPCount = AW.GetRecordCountAward(MyAward)

        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefCollegate") & " : " & (Awcount.TotQslY + Awcount.TotQslN), TipoCalcoloAward.TotColl, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefNonCollegate") & " : " & (TMPCount - (Awcount.TotQslY + Awcount.TotQslN)), TipoCalcoloAward.TotNonColl, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefConfermate") & " : " & Awcount.TotQslY, TipoCalcoloAward.TotQslY, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefNonConfermate") & " : " & Awcount.TotQslN, TipoCalcoloAward.TotQslN, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_accreditate") & " : " & Awcount.TotQslAcc, TipoCalcoloAward.TotQslAcc, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_nonaccreditate") & " : " & Awcount.NAAcc, TipoCalcoloAward.TotQslNotAcc, MyAward, NomiColonne.IDALL, Nothing, "", "")
        Call EndProcess()

        TabControl1.SelectedTab = TabLista
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)

        ' The bonus display receives the counters from all passes.
        Call LoadBonusObject(Awcount)
    End Sub
    ''' <summary>
    ''' Turns one query result into grid rows. A row is kept when its reference is not yet in
    ''' ParTabella and its data1 is on or after ParDateValidity. Each kept row updates ParBand.
    ''' Qslvalue names the pass ("A", "Y", "E" or "N") and decides the colour and count of rows that
    ''' are not accredited.
    ''' </summary>
    Private Sub Loop_Regionali_WFF(ByRef ParBand As ClassAward.BandeOM, ParTable As DataTable, ParDateValidity As Date, ParTabella As DataTable, Qslvalue As String)
        Try
            Dim mystring As String = ""
            Dim Trovato As Boolean = False

            If Not ParTable Is Nothing Then
                For Each riga As DataRow In ParTable.Rows
                    ' Lets the form process pending events between rows, so it stays responsive on
                    ' large logs.
                    Application.DoEvents()
                    Trovato = False
                    ' Builds a filter on column "R" from the row's reference, passed through
                    ' CTsql. If Select finds a match, the reference was listed by an earlier row
                    ' or pass and this row is skipped. For example, a reference listed in the "A"
                    ' pass is found again here during the "N" pass and ignored.
                    mystring = "R=" & ModuleGlobal.CTsql(riga("wff").ToString) & ""
                    If ParTabella.Select(mystring).Length > 0 Then
                        Trovato = True
                    End If
                    If Not Trovato Then
                        ' A row dated too early is neither shown nor recorded, so a later row of
                        ' the same reference can still list it. If data1 cannot be converted to a
                        ' date, the exception ends this pass for all remaining rows.
                        If CDate(riga("data1")) >= ParDateValidity Then
                            Dim TmpRow As DataGridViewRow = New DataGridViewRow
                            ' Cells are filled by index 0 to 7: id, date, time, callsign, band,
                            ' mode, reference and reference name. This follows the grid's column
                            ' order.
                            TmpRow.CreateCells(gAW.GridAward)
                            TmpRow.Cells(0).Value = riga("id").ToString
                            TmpRow.Cells(1).Value = CDate(riga("data1")).ToString("dd-MM-yyyy")
                            TmpRow.Cells(2).Value = CDate(riga("data2")).ToString("HH:mm")
                            TmpRow.Cells(3).Value = riga("callsign").ToString
                            TmpRow.Cells(4).Value = riga("banda").ToString
                            TmpRow.Cells(5).Value = riga("modo").ToString
                            TmpRow.Cells(6).Value = riga("wff").ToString
                            TmpRow.Cells(7).Value = AW.GetCustomerReferenceName(riga("wff").ToString, tipoAward.WFF, 0, "")
                            ' An accredited row is cyan in every pass. Whether it counts as
                            ' confirmed depends on QsoIsConfirmed, not on Qslvalue. An unconfirmed
                            ' accredited row gets no Tag.
                            If riga("aWFF") & "" = "A" Then
                                TmpRow.Cells(3).Style.BackColor = Color.Cyan
                                ParBand.TotQslAcc += 1
                                If QsoIsConfirmed(riga) Then
                                    TmpRow.Cells(3).Tag = "Y"
                                    ParBand.TotQslY += 1
                                Else
                                    ParBand.TotQslN += 1
                                End If
                            Else
                                ' For rows that are not accredited, the caller's pass decides the
                                ' result. "Y" gives green and confirmed, "E" gives yellow and
                                ' confirmed, and any other value gives orange-red and unconfirmed.
                                ParBand.NAAcc += 1
                                If Qslvalue = "Y" Then
                                    TmpRow.Cells(3).Style.BackColor = Color.LightGreen
                                    ParBand.TotQslY += 1
                                    TmpRow.Cells(3).Tag = "Y"
                                ElseIf Qslvalue = "E" Then
                                    TmpRow.Cells(3).Style.BackColor = Color.Yellow
                                    ParBand.TotQslY += 1
                                    TmpRow.Cells(3).Tag = "Y"
                                Else
                                    TmpRow.Cells(3).Style.BackColor = Color.OrangeRed
                                    ParBand.TotQslN += 1
                                    TmpRow.Cells(3).Tag = "N"
                                End If
                            End If

                            gAW.GridAward.Rows.Add(TmpRow)

                            ' The reference is recorded only after its row is added. Every later
                            ' row and pass sharing this table will then skip it.
                            Dim tmprowRef As DataRow
                            tmprowRef = ParTabella.NewRow
                            tmprowRef("R") = riga("wff").ToString
                            ParTabella.Rows.Add(tmprowRef)

                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same rules as Loop_Regionali_WFF, with one more condition: the reference must be
    ''' in the list returned by AW.GetArray_WFF.
    ''' </summary>
    Private Sub Loop_WFF(ByRef ParBand As ClassAward.BandeOM, ParTable As DataTable, ParDateValidity As Date, ParTabella As DataTable, Qslvalue As String)
        Try
            Dim mystring As String = ""
            Dim Trovato As Boolean = False
            Dim arrWWFF As New ArrayList
            ' The reference list is reloaded on every call, once for each pass of the calling
            ' method.
            Call AW.GetArray_WFF(arrWWFF)

            If Not ParTable Is Nothing Then
                For Each riga As DataRow In ParTable.Rows
                    Application.DoEvents()
                    Trovato = False
                    mystring = "R=" & ModuleGlobal.CTsql(riga("wff").ToString) & ""
                    If ParTabella.Select(mystring).Length > 0 Then
                        Trovato = True
                    End If
                    If Not Trovato Then
                        ' Both conditions are always evaluated because And does not short-circuit.
                        ' Contains compares the raw field object against the list entries.
                        If (CDate(riga("data1")) >= ParDateValidity) And arrWWFF.Contains(riga("wff")) Then
                            Dim TmpRow As DataGridViewRow = New DataGridViewRow
                            TmpRow.CreateCells(gAW.GridAward)
                            TmpRow.Cells(0).Value = riga("id").ToString
                            TmpRow.Cells(1).Value = CDate(riga("data1")).ToString("dd-MM-yyyy")
                            TmpRow.Cells(2).Value = CDate(riga("data2")).ToString("HH:mm")
                            TmpRow.Cells(3).Value = riga("callsign").ToString
                            TmpRow.Cells(4).Value = riga("banda").ToString
                            TmpRow.Cells(5).Value = riga("modo").ToString
                            TmpRow.Cells(6).Value = riga("wff").ToString
                            TmpRow.Cells(7).Value = AW.GetCustomerReferenceName(riga("wff").ToString, tipoAward.WFF, 0, "")
                            ' Accredited rows are cyan and counted as accredited. Their
                            ' confirmation comes from QsoIsConfirmed.
                            If riga("aWFF") & "" = "A" Then
                                TmpRow.Cells(3).Style.BackColor = Color.Cyan
                                ParBand.TotQslAcc += 1
                                If QsoIsConfirmed(riga) Then
                                    TmpRow.Cells(3).Tag = "Y"
                                    ParBand.TotQslY += 1
                                Else
                                    ParBand.TotQslN += 1
                                End If
                            Else
                                ' Rows that are not accredited take their colour and confirmation
                                ' from the pass value. Any value other than "Y" or "E" counts as
                                ' unconfirmed.
                                ParBand.NAAcc += 1
                                If Qslvalue = "Y" Then
                                    TmpRow.Cells(3).Style.BackColor = Color.LightGreen
                                    ParBand.TotQslY += 1
                                    TmpRow.Cells(3).Tag = "Y"
                                ElseIf Qslvalue = "E" Then
                                    TmpRow.Cells(3).Style.BackColor = Color.Yellow
                                    ParBand.TotQslY += 1
                                    TmpRow.Cells(3).Tag = "Y"
                                Else
                                    TmpRow.Cells(3).Style.BackColor = Color.OrangeRed
                                    ParBand.TotQslN += 1
                                    TmpRow.Cells(3).Tag = "N"
                                End If
                            End If

                            gAW.GridAward.Rows.Add(TmpRow)

                            ' Recording the reference makes later rows and passes skip it.
                            Dim tmprowRef As DataRow
                            tmprowRef = ParTabella.NewRow
                            tmprowRef("R") = riga("wff").ToString
                            ParTabella.Rows.Add(tmprowRef)


                        Else
                            ' Sounds a beep for each unduplicated row rejected by date or by the
                            ' reference list. Such a row is not recorded, so another row of the
                            ' same reference can still qualify later.
                            Beep()
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same rules as Loop_WFF, except that a reference qualifies when its text begins
    ''' with "G" rather than by list membership. Rejected rows produce no beep.
    ''' </summary>
    Private Sub Loop_GFF(ByRef ParBand As ClassAward.BandeOM, ParTable As DataTable, ParDateValidity As Date, ParTabella As DataTable, Qslvalue As String)
        Try
            Dim mystring As String = ""
            Dim Trovato As Boolean = False
            Dim arrWWFF As New ArrayList
            Call AW.GetArray_WFF(arrWWFF)

            If Not ParTable Is Nothing Then
                For Each riga As DataRow In ParTable.Rows
                    Application.DoEvents()
                    Trovato = False
                    mystring = "R=" & ModuleGlobal.CTsql(riga("wff").ToString) & ""
                    If ParTabella.Select(mystring).Length > 0 Then
                        Trovato = True
                    End If
                    If Not Trovato Then
                        ' A reference is accepted only when data1 is on or after the validity date
                        ' and its text starts with "G". Other rows stay unrecorded for the later
                        ' Loop_WFF stage.
                        If (CDate(riga("data1")) >= ParDateValidity) And riga("wff").ToString.StartsWith("G") Then
                            Dim TmpRow As DataGridViewRow = New DataGridViewRow
                            TmpRow.CreateCells(gAW.GridAward)
                            TmpRow.Cells(0).Value = riga("id").ToString
                            TmpRow.Cells(1).Value = CDate(riga("data1")).ToString("dd-MM-yyyy")
                            TmpRow.Cells(2).Value = CDate(riga("data2")).ToString("HH:mm")
                            TmpRow.Cells(3).Value = riga("callsign").ToString
                            TmpRow.Cells(4).Value = riga("banda").ToString
                            TmpRow.Cells(5).Value = riga("modo").ToString
                            TmpRow.Cells(6).Value = riga("wff").ToString
                            ' The name lookup uses the WFF award type for "G" references as well.
                            TmpRow.Cells(7).Value = AW.GetCustomerReferenceName(riga("wff").ToString, tipoAward.WFF, 0, "")
                            ' As in the other loops, accredited rows are cyan and take their
                            ' confirmation from QsoIsConfirmed, while other rows follow the pass
                            ' value.
                            If riga("aWFF") & "" = "A" Then
                                TmpRow.Cells(3).Style.BackColor = Color.Cyan
                                ParBand.TotQslAcc += 1
                                If QsoIsConfirmed(riga) Then
                                    TmpRow.Cells(3).Tag = "Y"
                                    ParBand.TotQslY += 1
                                Else
                                    ParBand.TotQslN += 1
                                End If
                            Else
                                ParBand.NAAcc += 1
                                If Qslvalue = "Y" Then
                                    TmpRow.Cells(3).Style.BackColor = Color.LightGreen
                                    ParBand.TotQslY += 1
                                    TmpRow.Cells(3).Tag = "Y"
                                ElseIf Qslvalue = "E" Then
                                    TmpRow.Cells(3).Style.BackColor = Color.Yellow
                                    ParBand.TotQslY += 1
                                    TmpRow.Cells(3).Tag = "Y"
                                Else
                                    TmpRow.Cells(3).Style.BackColor = Color.OrangeRed
                                    ParBand.TotQslN += 1
                                    TmpRow.Cells(3).Tag = "N"
                                End If
                            End If

                            gAW.GridAward.Rows.Add(TmpRow)
                            ' Recording the reference here also keeps the second stage in
                            ' GetTotal_GFF from listing it again.
                            Dim tmprowRef As DataRow
                            tmprowRef = ParTabella.NewRow
                            tmprowRef("R") = riga("wff").ToString
                            ParTabella.Rows.Add(tmprowRef)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub
End Class
