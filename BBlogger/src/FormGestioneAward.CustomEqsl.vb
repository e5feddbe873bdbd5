' Fills the award grid (gAW.GridAward) for custom and IOTA awards. Two row loops read QSO rows
' from a DataTable; one takes only eQSL-confirmed rows and the other takes every row. Each loop
' checks a shared tracking table (ParTabella) before adding a grid row. It then appends the
' reference, callsign and band to that table, so later rows and later passes see how often a
' reference has already been listed. The IOTA path builds an SQL query and creates the grid
' columns, then runs its passes in a fixed order over one result table, with one shared tracking
' table and one BandeOM counter object. Totals are written from those counters only after the
' passes end.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlTypes
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports BBlogger.ClassAward

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    'private var


    ''' <summary>
    ''' Lists eQSL-confirmed QSOs (eqslr = "Y") in the grid and records each listed QSO in
    ''' ParTabella as R (reference), C (callsign) and B (band). When ParValUnico is 0, a reference
    ''' is listed once; otherwise it can be listed up to about ParValUnico times. A row that throws
    ''' is skipped and counted, the loop goes on with the next row, and the count is shown after
    ''' the walk.
    ''' </summary>
    Private Sub LoopCUSTOMER_Eqsl(ByRef ParBand As ClassAward.BandeOM, ByVal ParReference As String, ByVal ParValUnico As Short, _
                            ByVal ParTable As DataTable, _
                            ByRef ParcountRefNotUniqueY As Short, _
                            ByVal ParDateValidity As Date, ByRef ParTabella As DataTable, Optional tabelelUsa As DataTable = Nothing)
        '----------------------------------------------------------------------
        '
        ' routine per il calcolo del CUSTOMER. (Eqsl)
        '----------------------------------------------------------------------


        Try

            ' Holds the number read from the start of a WALA reference. It is used only to look up
            ' that row's per-reference limit.
            Dim MyCCont As Short = 0
            Dim MyCercaFiltro As String = ""
            Dim MyCercaCounty As String = ""

            ' Reset for every row. True means the reference has already used up its allowed
            ' listings in ParTabella, so the row adds nothing.
            Dim TrovatoInTab2 As Boolean = False
            Dim MyTab2row As DataRow

            Dim MycallsignUSAca As String = ""
            ' Counts rows whose processing threw. The count is shown once, after the whole table
            ' has been walked.
            Dim righeScartate As Integer = 0

            ' 16/11/2022
            Dim ListCallUSER As ArrayList = Nothing

            ' The user list is loaded only for USA_CA and stays Nothing otherwise. It is read only
            ' under the same USA_CA test further down.
            If (MyAward = ClassAward.tipoAward.USA_CA) Then
                ListCallUSER = AW.ListUserEQSLAG()
            End If

            ' With no table there are no rows: nothing is listed, counted or shown.
            If Not ParTable Is Nothing Then      ' c'è almeno un QSO per questo award


                ' Rows are taken in table order, so earlier rows claim a reference's slots before
                ' later duplicates are tested.
                For Each TabRow As DataRow In ParTable.Rows
                    Try

                    ' Lets the form process pending events between rows so the UI stays responsive
                    ' during a long walk.
                    Application.DoEvents()

                    TrovatoInTab2 = False
                    MycallsignUSAca = ""

                    If MyAward = ClassAward.tipoAward.WALA Then
                        ' For WALA the limit depends on the first two characters of the reference,
                        ' read with Val, so non-numeric text gives 0. A reference shorter than two
                        ' characters is read whole.
                        ' ParValUnico is ByVal, so the caller keeps its own value.
                        MyCCont = Val(Strings.Left(TabRow.Item(ParReference).ToString, 2))
                        ' The limit is recomputed on every WALA row, so each row is tested against
                        ' the limit for its own prefix, not the previous row's.
                        ParValUnico = GetParUniqueWALA(MyCCont)
                    End If


                    '---- controllo se il qso è confermato. , serve x gestire se confermato o meno nella tabella, qslconf 
                    If TabRow("eqslr") & "" = "Y" Then


                        ' A USA_CA row whose callsign, in the form returned by
                        ' GetOwnCallforCallbook, is not in the user list is dropped completely: no
                        ' grid row, no ParTabella entry, no counter change.
                        If (MyAward = ClassAward.tipoAward.USA_CA) Then

                            ' 16/11/2022

                            MycallsignUSAca = BBL.GetOwnCallforCallbook(TabRow.Item("callsign"))
                            If Not ListCallUSER.Contains(MycallsignUSAca) Then Continue For


                        End If

                        ' First test: does the reference appear in ParTabella at all? If it does
                        ' not, the row is never blocked, whatever the limit.
                        MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""


                        If (ParTabella.Select(MyCercaFiltro)).Length > 0 Then  ' se esiste il paese in tabella

                            ' A limit of 0 means one listing per reference, so any existing entry
                            ' blocks the row.
                            If ParValUnico = 0 Then
                                TrovatoInTab2 = True
                            Else

                                ' With a limit N, each award tests existing entries against N-1 in
                                ' its own way. Only rows that pass every test are listed and
                                ' recorded.
                                Select Case MyAward

                                    Case ClassAward.tipoAward.WABP

                                        ' For an EU station, a row is blocked when exactly N-1
                                        ' entries exist for this reference on this band, or when
                                        ' the total reaches N. Example with N=2 and one 20m entry:
                                        ' another 20m row gives band count 1 = 1, so it is
                                        ' blocked. A 40m row gives band count 0 and total 1, which
                                        ' is not > 1, so it is listed, and the total of 2 then
                                        ' blocks all later rows.
                                        If VistaLogOM.WAC = "EU" Then

                                            MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & " and B='" & TabRow.Item("banda").ToString & "'"
                                            If ParTabella.Select(MyCercaFiltro).Length = ParValUnico - 1 Then
                                                TrovatoInTab2 = True
                                            End If

                                            If Not TrovatoInTab2 Then
                                                MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                                If ParTabella.Select(MyCercaFiltro).Length > ParValUnico - 1 Then
                                                    TrovatoInTab2 = True
                                                End If
                                            End If

                                        Else
                                            ' Outside EU, only the total count per reference is
                                            ' checked.
                                            MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                            If ParTabella.Select(MyCercaFiltro).Length > ParValUnico - 1 Then
                                                TrovatoInTab2 = True
                                            End If
                                        End If


                                    ' Any existing entry on the same band blocks, so each band
                                    ' counts once per reference, and the total is also capped at
                                    ' N. Example with N=3: 20m, 40m and 15m are listed. A second
                                    ' 20m row is blocked by the band test, and a 10m row is
                                    ' blocked because 3 > 2.
                                    Case ClassAward.tipoAward.WASA

                                        MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & " and B='" & TabRow.Item("banda").ToString & "'"
                                        If ParTabella.Select(MyCercaFiltro).Length > 0 Then
                                            TrovatoInTab2 = True
                                        End If

                                        If Not TrovatoInTab2 Then
                                            MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                            If ParTabella.Select(MyCercaFiltro).Length > ParValUnico - 1 Then
                                                TrovatoInTab2 = True
                                            End If
                                        End If

                                    ' A repeat of the same callsign for the same reference blocks,
                                    ' so each station counts once per reference, and the total
                                    ' stays capped at N.
                                    Case ClassAward.tipoAward.POLSKA, ClassAward.tipoAward.WALA

                                        MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & " and C='" & TabRow.Item("callsign").ToString & "'"
                                        If ParTabella.Select(MyCercaFiltro).Length > 0 Then
                                            TrovatoInTab2 = True
                                        End If

                                        If Not TrovatoInTab2 Then
                                            MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                            If ParTabella.Select(MyCercaFiltro).Length > ParValUnico - 1 Then
                                                TrovatoInTab2 = True
                                            End If
                                        End If


                                    Case Else

                                        ' Plain cap. Example with N=3 and two entries: 2 > 2 is
                                        ' false, so the row is listed. The next row finds 3
                                        ' entries, 3 > 2, and is blocked.
                                        MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                        If (ParTabella.Select(MyCercaFiltro)).Length > ParValUnico - 1 Then
                                            TrovatoInTab2 = True
                                        End If
                                End Select

                            End If

                        End If

                        ' Only an unblocked row dated on or after ParDateValidity reaches the
                        ' grid. Earlier rows change nothing.
                        If Not TrovatoInTab2 Then

                            ' A data1 value that cannot be converted to a Date throws here, and
                            ' the row is counted as not processed.
                            If CDate(TabRow.Item("data1")) >= ParDateValidity Then

                                ' CreateCells builds the cells from the grid's current columns, so
                                ' the grid must already have every column index written below, up
                                ' to 8 in some branches.
                                Dim MyRow As New DataGridViewRow ' crea la nuova riga
                                MyRow.CreateCells(gAW.GridAward)
                                MyRow.Cells(0).Value = TabRow.Item("id").ToString
                                MyRow.Cells(1).Value = CType(TabRow.Item("data1"), Date).ToString("dd-MM-yyyy")
                                MyRow.Cells(2).Value = CType(TabRow.Item("data2"), Date).ToString("HH:mm")
                                MyRow.Cells(3).Value = TabRow.Item("callsign").ToString
                                MyRow.Cells(4).Value = TabRow.Item("banda").ToString
                                MyRow.Cells(5).Value = TabRow.Item("modo").ToString
                                If MyAward = ClassAward.tipoAward.USA_CA Then
                                    ' USA_CA references are shown with every dash turned into a
                                    ' comma, e.g. "A-B" becomes "A,B".
                                    MyRow.Cells(6).Value = TabRow.Item(ParReference).ToString.Replace("-", ",")
                                Else
                                    MyRow.Cells(6).Value = TabRow.Item(ParReference).ToString
                                End If

                                Select Case MyAward

                                    Case ClassAward.tipoAward.CDM
                                        MyRow.Cells(7).Value = BBL.ObjDxcc.GetDxccPrefixOnCode(TabRow.Item("codedxcc")) ' Tutto il paese gia ridotto
                                    Case ClassAward.tipoAward.USA_CA

                                        ' The lookup returns "P;Q" or "". The cell shows the part
                                        ' after the first semicolon (Q) and keeps the part before
                                        ' it (P) in the Tag. When nothing is found, the cell is
                                        ' empty and the Tag is 0.
                                        MyCercaCounty = GetStateFromContea(tabelelUsa, TabRow.Item(ParReference).ToString)
                                        If MyCercaCounty.Contains(";") Then
                                            MyRow.Cells(7).Value = MyCercaCounty.Substring(MyCercaCounty.IndexOf(";") + 1)
                                            MyRow.Cells(7).Tag = MyCercaCounty.Substring(0, MyCercaCounty.IndexOf(";"))
                                        Else
                                            MyRow.Cells(7).Value = ""
                                            MyRow.Cells(7).Tag = 0
                                        End If
                                        ' "E" marks the row as coming from the eQSL pass. The
                                        ' unconfirmed pass writes "N" in the same cell.
                                        MyRow.Cells(8).Value = "E"  ' Indico che è collegato

                                    Case ClassAward.tipoAward.SOTA
                                        ' The SOTA points are read from the reference name. For a
                                        ' name ending "[ Points 4]", the offset of 9 skips "[
                                        ' Points " and Val reads "4]" as 4. A name of 9 characters
                                        ' or fewer gives "0".
                                        MyCercaCounty = AW.GetCustomerReferenceName(TabRow.Item(ParReference).ToString, MyAward, TabRow.Item("codedxcc"), "")
                                        If MyCercaCounty.Length > 9 Then
                                            MyCercaCounty = Val(MyCercaCounty.Substring(MyCercaCounty.IndexOf("[ Points") + 9))
                                        Else
                                            MyCercaCounty = "0"
                                        End If
                                        MyRow.Cells(7).Value = MyCercaCounty
                                        MyRow.Cells(7).Tag = MyCercaCounty

                                    Case ClassAward.tipoAward.DCI
                                        ' DCI and DAI take column 7 straight from the QSO's qth
                                        ' field instead of a reference lookup.
                                        MyRow.Cells(7).Value = NTV(TabRow.Item("qth"), "") ' tutto in qth

                                    Case ClassAward.tipoAward.DAI
                                        MyRow.Cells(7).Value = NTV(TabRow.Item("qth"), "") ' tutto in qth

                                    Case ClassAward.tipoAward.IIA

                                        ' Column 7 gets the reference name and column 8 the IIA
                                        ' group.
                                        MyRow.Cells(7).Value = AW.GetCustomerReferenceName(TabRow.Item(ParReference).ToString,
                                                                                          MyAward, TabRow.Item("codedxcc"), "")
                                        ' prendo dal gruppo e non dalla descrizione
                                        MyRow.Cells(8).Value = AW.GetIIAgroup(TabRow.Item(ParReference).ToString)


                                    Case ClassAward.tipoAward.IIA_NEW

                                        MyRow.Cells(7).Value = AW.GetCustomerReferenceName(TabRow.Item(ParReference).ToString,
                                                                                          MyAward, TabRow.Item("codedxcc"), "")
                                        ' prendo dal gruppo e non dalla descrizione
                                        MyRow.Cells(8).Value = AW.GetIIA_New_Group(TabRow.Item(ParReference).ToString)

                                    ' WALA and WANCA leave column 7 empty. The assignment only
                                    ' clears the local variable.
                                    Case ClassAward.tipoAward.WALA, ClassAward.tipoAward.WANCA
                                        MyCercaCounty = ""

                                    Case Else
                                        MyRow.Cells(7).Value = AW.GetCustomerReferenceName(TabRow.Item(ParReference).ToString,
                                                                                         MyAward, TabRow.Item("codedxcc"), "")
                                End Select

                                ' Only this pass colours the callsign cell yellow, which tells
                                ' eQSL rows apart from unconfirmed ones in the grid.
                                MyRow.Cells(3).Style.BackColor = Color.Yellow  ' 15/2/2022

                                gAW.GridAward.Rows.Add(MyRow)

                                ' 3/11/19'
                                ' aggiungo alla tabella il record 
                                MyTab2row = ParTabella.NewRow
                                ' Recording the listing here lets later rows of this loop, and
                                ' later calls that share ParTabella, count it. ParTabella must
                                ' have string-compatible columns R, C and B.
                                MyTab2row.Item("R") = TabRow.Item(ParReference).ToString
                                MyTab2row.Item("C") = TabRow.Item("callsign").ToString
                                MyTab2row.Item("B") = TabRow.Item("banda").ToString
                                ParTabella.Rows.Add(MyTab2row)


                                ' With no limit, each listed row is a reference seen for the first
                                ' time. So TotQslY and NAAcc both grow by one, and the callsign
                                ' cell's Tag is set to "Y".
                                If ParValUnico = 0 Then
                                    ParBand.TotQslY += 1
                                    ParBand.NAAcc += 1
                                    MyRow.Cells(3).Tag = "Y"  ' acquisita in excel
                                Else     ' se c'è il limite controllo se è già collegata
                                    ' This count is taken after the new entry is added, so it
                                    ' rises exactly when this row brings the reference to N
                                    ' listings. Example with N=3: the third listing gives 3 = 3
                                    ' and adds one. TotQslY is not touched in this branch.
                                    MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                    If ParTabella.Select(MyCercaFiltro).Length = ParValUnico Then
                                        ParcountRefNotUniqueY += 1
                                    End If
                                End If
                            End If
                        End If

                    End If

                    Catch ex As Exception
                        ' The exception ends only the current row. Whatever that row had already
                        ' added to the grid or to ParTabella stays in place.
                        righeScartate += 1
                    End Try
                Next
                ' One message for all failed rows, not one per row.
                If righeScartate > 0 Then
                    MessageBox.Show("Rows not processed: " & righeScartate.ToString)
                End If


            End If

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Lists QSOs without any confirmation check, tagging each row "N". Entries already in
    ''' ParTabella, whether from earlier calls or from earlier rows of this loop, block repeats
    ''' under the same rules as the eQSL pass, with SPPA taking the EU band rule. A row that throws
    ''' is skipped and counted, the loop goes on with the next row, and the count is shown after
    ''' the walk.
    ''' </summary>
    Private Sub LoopCUSTOMER_N(ByRef ParBand As ClassAward.BandeOM, ByVal ParReference As String, ByVal ParValUnico As Short, _
                            ByVal ParTable As DataTable, _
                            ByRef ParcountRefNotUniqueY As Short, _
                            ByVal ParDateValidity As Date, ByRef ParTabella As DataTable, Optional tabelelUsa As DataTable = Nothing)
        '----------------------------------------------------------------------
        '
        ' routine per il calcolo del CUSTOMER. (Non confermati)
        '----------------------------------------------------------------------


        Try


            ' Holds the numeric WALA prefix that picks the per-reference limit, as in the eQSL
            ' loop.
            Dim MyCCont As Short = 0

            Dim MyCercaFiltro As String = ""
            Dim MyCercaCounty As String = ""

            Dim TrovatoInTab2 As Boolean = False
            Dim MyTab2row As DataRow
            ' Failed rows are counted and reported after the walk.
            Dim righeScartate As Integer = 0

            ' A missing table makes the sub do nothing.
            If Not ParTable Is Nothing Then      ' c'è almeno un QSO per questo award


                For Each TabRow As DataRow In ParTable.Rows
                    Try

                    Application.DoEvents()

                    ' Cleared for each row, so a block on one row never carries into the next.
                    TrovatoInTab2 = False

                    If MyAward = ClassAward.tipoAward.WALA Then
                        ' For WALA the per-reference limit again comes from the first two
                        ' characters of the reference; a short reference is read whole.
                        MyCCont = Val(Strings.Left(TabRow.Item(ParReference).ToString, 2))
                        ' ParValUnico is replaced on every WALA row and is ByVal, so the caller's
                        ' value is not changed.
                        ParValUnico = GetParUniqueWALA(MyCCont)
                    End If



                    ' No confirmation field is checked, so every row is a candidate. Entries
                    ' already put in ParTabella by other passes, such as the eQSL loop, block
                    ' repeats here.
                    MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                    If ParTabella.Select(MyCercaFiltro).Length > 0 Then

                        If ParValUnico = 0 Then
                            TrovatoInTab2 = True
                        Else

                            Select Case MyAward

                                ' SPPA uses the per-band rule for EU stations. Example with N=2: a
                                ' second row on a band that already has one entry is blocked,
                                ' while a row on a new band is listed if the total is still below
                                ' 2.
                                Case ClassAward.tipoAward.SPPA

                                    If VistaLogOM.WAC = "EU" Then

                                        MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & " and B='" & TabRow.Item("banda").ToString & "'"
                                        If ParTabella.Select(MyCercaFiltro).Length = ParValUnico - 1 Then
                                            TrovatoInTab2 = True
                                        End If

                                        If Not TrovatoInTab2 Then
                                            MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                            If ParTabella.Select(MyCercaFiltro).Length > ParValUnico - 1 Then
                                                TrovatoInTab2 = True
                                            End If
                                        End If

                                    Else
                                        MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                        If ParTabella.Select(MyCercaFiltro).Length > ParValUnico - 1 Then
                                            TrovatoInTab2 = True
                                        End If
                                    End If

                                ' Each band at most once per reference, with the total capped at
                                ' N, matching the WASA rule of the eQSL pass.
                                Case ClassAward.tipoAward.WASA

                                    MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & " and B='" & TabRow.Item("banda").ToString & "'"
                                    If ParTabella.Select(MyCercaFiltro).Length > 0 Then
                                        TrovatoInTab2 = True
                                    End If

                                    If Not TrovatoInTab2 Then
                                        MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                        If ParTabella.Select(MyCercaFiltro).Length > ParValUnico - 1 Then
                                            TrovatoInTab2 = True
                                        End If
                                    End If

                                ' Each callsign at most once per reference, with the total capped
                                ' at N.
                                Case ClassAward.tipoAward.POLSKA, ClassAward.tipoAward.WALA

                                    MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & " and C='" & TabRow.Item("callsign").ToString & "'"
                                    If ParTabella.Select(MyCercaFiltro).Length > 0 Then
                                        TrovatoInTab2 = True
                                    End If

                                    If Not TrovatoInTab2 Then
                                        MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                        If ParTabella.Select(MyCercaFiltro).Length > ParValUnico - 1 Then
                                            TrovatoInTab2 = True
                                        End If
                                    End If
                                ' Plain cap on the total number of listings per reference.
                                Case Else

                                    MyCercaFiltro = "R=" & CTsql(TabRow.Item(ParReference).ToString) & ""
                                    If (ParTabella.Select(MyCercaFiltro)).Length > ParValUnico - 1 Then
                                        TrovatoInTab2 = True
                                    End If
                            End Select

                        End If
                    End If

                    ' A blocked row, or one dated before ParDateValidity, adds nothing and changes
                    ' no counter.
                    If Not TrovatoInTab2 Then

                        ' data1 is compared without an explicit conversion, so a missing or
                        ' non-date value throws and the row is counted as not processed.
                        If TabRow.Item("data1") >= ParDateValidity Then

                            Dim MyRow As New DataGridViewRow ' crea la nuova riga
                            MyRow.CreateCells(gAW.GridAward)
                            MyRow.Cells(0).Value = TabRow.Item("id").ToString
                            MyRow.Cells(1).Value = CType(TabRow.Item("data1"), Date).ToString("dd-MM-yyyy")
                            MyRow.Cells(2).Value = CType(TabRow.Item("data2"), Date).ToString("HH:mm")
                            MyRow.Cells(3).Value = TabRow.Item("callsign").ToString
                            ' Every row listed by this pass is tagged "N", whether or not a limit
                            ' applies.
                            MyRow.Cells(3).Tag = "N"
                            MyRow.Cells(4).Value = TabRow.Item("banda").ToString
                            MyRow.Cells(5).Value = TabRow.Item("modo").ToString
                            If MyAward = ClassAward.tipoAward.USA_CA Then
                                MyRow.Cells(6).Value = TabRow.Item(ParReference).ToString.Replace("-", ",")
                            Else
                                MyRow.Cells(6).Value = TabRow.Item(ParReference).ToString
                            End If

                            Select Case MyAward

                                Case ClassAward.tipoAward.CDM
                                    MyRow.Cells(7).Value = BBL.ObjDxcc.GetDxccPrefixOnCode(TabRow.Item("codedxcc")) ' Tutto il paese gia ridotto
                                ' Same split as the eQSL pass: Value is the text after the
                                ' semicolon, Tag the text before it. With no match, Value is ""
                                ' and Tag is 0.
                                Case ClassAward.tipoAward.USA_CA
                                    MyCercaCounty = GetStateFromContea(tabelelUsa, TabRow.Item(ParReference).ToString)
                                    If MyCercaCounty.Contains(";") Then
                                        MyRow.Cells(7).Value = MyCercaCounty.Substring(MyCercaCounty.IndexOf(";") + 1)
                                        MyRow.Cells(7).Tag = MyCercaCounty.Substring(0, MyCercaCounty.IndexOf(";"))
                                    Else
                                        MyRow.Cells(7).Value = ""
                                        MyRow.Cells(7).Tag = 0
                                    End If
                                    ' "N" here tells these rows apart from the "E" rows of the
                                    ' eQSL pass.
                                    MyRow.Cells(8).Value = "N"  ' Indico che è collegato

                                Case ClassAward.tipoAward.SOTA
                                    MyCercaCounty = AW.GetCustomerReferenceName(TabRow.Item(ParReference).ToString, MyAward, TabRow.Item("codedxcc"), "")
                                    ' Points come after the "[ Points " marker. Names of 9
                                    ' characters or fewer give "0".
                                    If MyCercaCounty.Length > 9 Then
                                        MyCercaCounty = Val(MyCercaCounty.Substring(MyCercaCounty.IndexOf("[ Points") + 9))
                                    Else
                                        MyCercaCounty = "0"
                                    End If
                                    MyRow.Cells(7).Value = MyCercaCounty
                                    MyRow.Cells(7).Tag = MyCercaCounty

                                Case ClassAward.tipoAward.DCI
                                    MyRow.Cells(7).Value = NTV(TabRow.Item("qth"), "") ' tutto in qth

                                Case ClassAward.tipoAward.DAI
                                    MyRow.Cells(7).Value = NTV(TabRow.Item("qth"), "") ' tutto in qth

                                Case ClassAward.tipoAward.IIA

                                    MyRow.Cells(7).Value = AW.GetCustomerReferenceName(TabRow.Item(ParReference).ToString,
                                                                                      MyAward, TabRow.Item("codedxcc"), "")

                                    ' prendo dal gruppo e non dalla descrizione
                                    MyRow.Cells(8).Value = AW.GetIIAgroup(TabRow.Item(ParReference).ToString)

                                Case ClassAward.tipoAward.IIA_NEW

                                    MyRow.Cells(7).Value = AW.GetCustomerReferenceName(TabRow.Item(ParReference).ToString,
                                                                                      MyAward, TabRow.Item("codedxcc"), "")

                                    ' prendo dal gruppo e non dalla descrizione
                                    MyRow.Cells(8).Value = AW.GetIIA_New_Group(TabRow.Item(ParReference).ToString)

                                ' No column-7 text for WALA and WANCA.
                                Case ClassAward.tipoAward.WALA, ClassAward.tipoAward.WANCA
                                    MyCercaCounty = ""

                                Case Else
                                    MyRow.Cells(7).Value = AW.GetCustomerReferenceName(TabRow.Item(ParReference).ToString,
                                                                                     MyAward, TabRow.Item("codedxcc"), "")
                            End Select

                            ' No colour is set, so these rows keep the default look, unlike the
                            ' yellow eQSL rows.
                            gAW.GridAward.Rows.Add(MyRow)


                            ' 28/1/2024 aggiungo alla tabella il record 
                            MyTab2row = ParTabella.NewRow
                            ' Recorded so that later rows count this listing against the
                            ' reference's limit.
                            MyTab2row.Item("R") = TabRow.Item(ParReference).ToString
                            MyTab2row.Item("C") = TabRow.Item("callsign").ToString
                            MyTab2row.Item("B") = TabRow.Item("banda").ToString
                            ParTabella.Rows.Add(MyTab2row)


                            ' NAAcc grows for every award except the six named here. TotQslN grows
                            ' for every listed row. Example for EURA: two listed rows give TotQslN
                            ' +2 and NAAcc +0.
                            Select Case MyAward

                                Case ClassAward.tipoAward.EURA, ClassAward.tipoAward.USA_CA, ClassAward.tipoAward.EUCC, ClassAward.tipoAward.WALA, ClassAward.tipoAward.CDM, ClassAward.tipoAward.SPPA

                                Case Else
                                    ParBand.NAAcc = ParBand.NAAcc + 1
                            End Select
                            ParBand.TotQslN = ParBand.TotQslN + 1

                        End If


                    End If

                    Catch ex As Exception
                        righeScartate += 1
                    End Try
                Next
                ' Reported once after the loop ends.
                If righeScartate > 0 Then
                    MessageBox.Show("Rows not processed: " & righeScartate.ToString)
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Looks up a county in T and returns columns 1 and 2 of the first matching row joined by ";".
    ''' Apostrophes in ref are replaced with spaces before the filter is built. It returns "" when
    ''' nothing matches or when the lookup throws, for example when T is Nothing.
    ''' </summary>
    Private Function GetStateFromContea(T As DataTable, ref As String) As String

        Dim MyState As String = ""

        Try

            Dim MyRowSearch() As DataRow
            MyRowSearch = T.Select("county=" & CTsql(ref.Replace("'", " ")) & "")

            If MyRowSearch.Length > 0 Then
                ' Only the first match is used if the county appears more than once.
                MyState = MyRowSearch(0).Item(1) & ";" & MyRowSearch(0).Item(2)
            End If

        Catch ex As Exception

        End Try

        Return MyState

    End Function

    ''' <summary>
    ''' Adds the nine IOTA grid columns that the IOTA passes fill and that the final sort finds by
    ''' the name "ref". The id column is hidden and the time column cannot be sorted.
    ''' </summary>
    Private Sub CreaColonneIOTA()

        Dim MyGrid As DataGridView = gAW.GridAward

        MyGrid.Columns.Add("id", "ID")
        MyGrid.Columns.Add("data1", "QSO DATE (DD-MM-YYYY)")
        MyGrid.Columns.Add("data2", "TIME UTC")
        MyGrid.Columns.Add("callsign", "CALLSIGN")
        MyGrid.Columns.Add("banda", "BAND")
        MyGrid.Columns.Add("modo", "MODE")
        MyGrid.Columns.Add("ref", "IOTA")
        MyGrid.Columns.Add("descr", "ISLANDS GROUP")
        MyGrid.Columns.Add("descr2", "ISLAND NAME")
        MyGrid.Columns(0).Visible = False
        MyGrid.Columns("data2").SortMode = DataGridViewColumnSortMode.NotSortable

    End Sub

    ' 28/1/24
    ' IOTA

    Private Function GetQueryIOTA() As String

        ' Returns "" when the band, mode or continent criterion is empty. The caller treats "" as
        ' nothing to show.
        Dim MyFiltro As String = String.Empty

        Dim Banda As String = GetBandCritery()
        Dim Modo As String = GetModeCritery()
        Dim MyContinente As String = GetContinentCriteryIOTA()

        ' datautc is selected twice, as data1 and data2, so the date and the time can be formatted
        ' into separate grid cells.
        If Banda <> "" And Modo <> "" And MyContinente <> "" Then
            ' qui costruisco il filtro 
            MyFiltro = "select distinct mylog.id,mylog.datautc as data1,mylog.datautc as data2,"
            MyFiltro = MyFiltro & "mylog.callsign,mylog.banda,mylog.modo,mylog.codedxcc,mylog.qth,mylog.IOTA_REF,"
            MyFiltro = MyFiltro & "mylog.island_id,mylog.qslr,awdtable.aIOTA_REF"

            ' The eQSL table is joined only when an eQSL option is chosen. Only then are its
            ' clublogqslr and lotwqslr columns in the result. The first join is parenthesised so
            ' the second LEFT JOIN chains onto its result.
            If (OpteQslAndQsl.Checked) Or (OptOnlyeQsl.Checked) Then

                MyFiltro = MyFiltro & ",eqsl.clublogqslr,eqsl.lotwqslr"
                MyFiltro = MyFiltro & " FROM (mylog LEFT JOIN AWDTABLE ON"
                MyFiltro = MyFiltro & " AWDTABLE.aIDQSO=MYLOG.ID)"
                MyFiltro = MyFiltro & " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"

            Else

                MyFiltro = MyFiltro & " FROM mylog LEFT JOIN AWDTABLE ON"
                MyFiltro = MyFiltro & " AWDTABLE.aIDQSO=MYLOG.ID"

            End If

            MyFiltro = MyFiltro & " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            MyFiltro = MyFiltro & " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            MyFiltro = MyFiltro & " AND " & MyContinente
            MyFiltro = MyFiltro & " AND " & Banda
            MyFiltro = MyFiltro & " AND " & Modo

            ' Rows with an empty IOTA reference are left out of the query.
            MyFiltro = MyFiltro & " AND mylog.IOTA_REF <> ''"

            ' The date criterion is appended as is, with no " AND " added here, so its own text
            ' must supply any connector.
            MyFiltro = MyFiltro & GetDateCritery()
            ' Ordering by reference puts each reference's QSOs next to each other, so a pass meets
            ' them in sequence.
            MyFiltro = MyFiltro & " ORDER BY mylog.IOTA_REF ASC"

        End If

        Return MyFiltro

    End Function

    ''' <summary>
    ''' Runs the IOTA award. It builds the query and the grid columns, then runs the passes over one
    ''' result table with shared counters and one shared reference table, sorts the grid, and writes
    ''' the six totals.
    ''' </summary>
    Private Sub GetTotalIOTATable()

        ' carica tutte le zone richieste in tabella

        BeginProcess()  ' compare barra progresso sul footer 

        ' One counter object collects the totals from every pass. They are read only after all
        ' passes have run.
        Dim MyQSO As ClassAward.BandeOM
        MyQSO = New ClassAward.BandeOM()

        Try

            Dim MyFiltro As String
            MyFiltro = GetQueryIOTA()

            ' An empty query ends the progress display and leaves the sub here, before the totals
            ' and the detail columns.
            If MyFiltro = "" Then
                EndProcess()
                Exit Sub
            End If

            ' init
            CreaColonneIOTA()


            Dim TableAward As DataTable

            ' The award's validity start date is passed to every pass.
            Dim MyDate As Date = AW.DateOfValidity(MyAward.ToString)

            ' The reference table has only an R column and is shared by all passes, so a reference
            ' listed by an earlier pass is visible to the later ones.
            Dim TableaTraduzione As New DataTable
            TableaTraduzione.Columns.Add("R", Type.GetType("System.String"))

            TableAward = New DataTable
            BBL.GetTableAwardInLog(MyFiltro, TableAward, False)

            ' Credited QSOs are listed first, so they claim their references before any
            ' confirmation pass runs.
            LoopIOTAtableCredited(TableAward, MyQSO, MyDate, TableaTraduzione)  ' inserisco i confermati

            ' The chosen option sets which passes run and in what order. OptOnlyQsl runs one YD
            ' pass in light green. OptOnlyeQsl runs ClubLog/LoTW first, then YD in orange-red.
            ' OpteQslAndQsl runs YD in light green, then ClubLog/LoTW. With none of these checked,
            ' only the credited and unconfirmed passes run.
            If OptOnlyQsl.Checked Then
                LoopIOTAtable_YD(TableAward, MyQSO, MyDate, TableaTraduzione, Color.LightGreen)  ' analizzo la tabella eQsl IOTA
            Else
                If OptOnlyeQsl.Checked Then
                    LoopIOTAtable_ClubLog_LoTW(TableAward, MyQSO, MyDate, TableaTraduzione)
                    LoopIOTAtable_YD(TableAward, MyQSO, MyDate, TableaTraduzione, Color.OrangeRed)  ' analizzo la tabella eQsl IOTA
                Else
                    If OpteQslAndQsl.Checked Then
                        LoopIOTAtable_YD(TableAward, MyQSO, MyDate, TableaTraduzione, Color.LightGreen)  ' analizzo la tabella eQsl IOTA
                        LoopIOTAtable_ClubLog_LoTW(TableAward, MyQSO, MyDate, TableaTraduzione)
                    End If
                End If
            End If

            ' The unconfirmed pass runs last, so it sees every reference claimed by the earlier
            ' passes.
            LoopIOTAtable_N(TableAward, MyQSO, MyDate, TableaTraduzione)    ' inserisco i non confermati

            If Not TableAward Is Nothing Then TableAward.Dispose()

            ' Rows from all passes are added in pass order, so sorting on the reference column
            ' brings each reference's rows together.
            gAW.GridAward.Sort(gAW.GridAward.Columns("ref"), System.ComponentModel.ListSortDirection.Ascending)

        Catch ex As Exception
        End Try

        ' qui calcolo il totale delle zone del paese
        ' infatti al passo precedente ho solo quello richiesto e inserito nella griglia.

        Dim CriteriDxcc As String = GetContinentCriteryIOTA()

        ' Not-worked references equal this total minus (TotQslY + TotQslN). Example: 100
        ' references with 30 confirmed and 12 unconfirmed give 42 worked and 58 not worked.
        Dim MyQsoDxcc As Integer = AW.GetRecordCountIOTA(CriteriDxcc)

        ' The totals are written even if the passes threw, since that exception is caught above.
        ' They then reflect whatever the counters held at that point.
        InsertAwardInfo(BBL.GetResource("Str_RefCollegate") & " : " & CStr(MyQSO.TotQslY + MyQSO.TotQslN),
                       TipoCalcoloAward.TotColl, MyAward,
                       NomiColonne.IDALL, Nothing, "", CriteriDxcc)

        InsertAwardInfo(BBL.GetResource("Str_RefNonCollegate") & " : " & CStr(MyQsoDxcc - (MyQSO.TotQslY + MyQSO.TotQslN)),
        TipoCalcoloAward.TotNonColl, MyAward,
        NomiColonne.IDALL, Nothing, "", CriteriDxcc)

        InsertAwardInfo(BBL.GetResource("Str_RefConfermate") & " : " & CStr(MyQSO.TotQslY),
                       TipoCalcoloAward.TotQslY, MyAward,
                       NomiColonne.IDALL, Nothing, "", CriteriDxcc)

        InsertAwardInfo(BBL.GetResource("Str_RefNonConfermate") & " : " & CStr(MyQSO.TotQslN),
                       TipoCalcoloAward.TotQslN, MyAward,
                       NomiColonne.IDALL, Nothing, "", CriteriDxcc)


        ' Shows TotQslAcc as accumulated by the passes above.
        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & CStr(MyQSO.TotQslAcc),
                       TipoCalcoloAward.TotQslAcc, MyAward,
                       NomiColonne.IDALL, Nothing, "", CriteriDxcc)

        ' Shows NAAcc as accumulated by the passes above.
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditate") & " : " & CStr(MyQSO.NAAcc),
                       TipoCalcoloAward.TotQslNotAcc, MyAward,
                       NomiColonne.IDALL, Nothing, "", CriteriDxcc)

        ' The progress display is ended only after all totals are written. The empty-query case
        ' ends it earlier.
        EndProcess()

        TabControl1.SelectedTab = TabLista

        ' These detail columns are added on every run of this sub.
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)

        ' Passes the final counters to LoadBonusObject after the grid and totals are complete.
        LoadBonusObject(MyQSO)


    End Sub


End Class
