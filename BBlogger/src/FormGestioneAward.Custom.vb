' Builds the award-tracking grid and summary totals for reference-based awards, plus a separate
' summary for the WAC continent view. GetTotalCUSTOMERtable drives the work. It lays out the grid
' columns, builds and runs an Access-style SQL query over the log joined to the award table (and
' the eQSL table when needed), then feeds the rows through a sequence of loop routines, and
' finally writes totals with InsertAwardInfo. The loop routines share a DataTable of references
' already placed in the grid and a BandeOM counter object, so the credited pass must run before
' the confirmation passes and the N pass. CheckWalaWrongRef and GetParUniqueWALA support the WALA
' award: one rewrites stored references in the log, the other sets how many entries each reference
' may have.
Imports System.ComponentModel
Imports BBlogger.ClassAward
Imports System.Text.RegularExpressions
Imports BBlogger.UCgriglia

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "Sommario WAC"
    ''' <summary>
    ''' Works out the WAC totals in code from the BandeOM continent flags and from the grid colours,
    ''' not from a query. The totals are written in a fixed order and then passed to Sommari.
    ''' </summary>
    Private Sub SommarioWAC(ByVal nBand As BandeOM)
        ' for the WAC award this is the best way to calc the totals 
        ' in fact it is difficult to write a query in MS-ACCESS 

        Dim nTotCont_Y As Byte = nBand.AFy + nBand.ASy + nBand.EUy + nBand.NAy + nBand.OCy + nBand.SAy
        Dim nTotCont_N As Byte = nBand.AFn + nBand.ASn + nBand.EUn + nBand.NAn + nBand.OCn + nBand.SAn

        ' Only cells in columns to the right of the CONT column are examined when counting
        ' credited rows.
        Dim colIndex As Integer = gAW.GridAward.Columns("CONT").Index
        For Each r As DataGridViewRow In gAW.GridAward.Rows
            For Each c As DataGridViewCell In r.Cells
                If gAW.GridAward.Columns(c.ColumnIndex).Index > colIndex Then
                    ' A cyan background with a value counts as credited, the same colour
                    ' LoopCUSTOMERcredited gives to the rows it adds.
                    If Not c.Value Is Nothing And c.Style.BackColor = Color.Cyan Then
                        nBand.TotQslAcc += 1S
                        ' Leaving the inner loop after the first match means each grid row adds at
                        ' most one to TotQslAcc.
                        Exit For
                    End If
                End If
            Next
        Next

        ' The grid row count is the total the connected count is subtracted from. With 6 rows, Y =
        ' 3 and N = 1, the not-connected line shows 6 - 4 = 2.
        Dim tot As Integer = gAW.GridAward.RowCount
        InsertAwardInfo(BBL.GetResource("Str_Collegati") & " : " & (nTotCont_Y + nTotCont_N), ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.WAC, ClassAward.NomiColonne.IDALL, Nothing, "", "")

        InsertAwardInfo(BBL.GetResource("Str_noncollegati") & " : " & (tot - (nTotCont_Y + nTotCont_N)), ClassAward.TipoCalcoloAward.TotNonColl, ClassAward.tipoAward.WAC, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_Confermati") & " : " & nTotCont_Y, ClassAward.TipoCalcoloAward.TotQslY, ClassAward.tipoAward.WAC, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_NonConfermati") & " : " & nTotCont_N, ClassAward.TipoCalcoloAward.TotQslN, ClassAward.tipoAward.WAC, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & nBand.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslAcc, ClassAward.tipoAward.WAC, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' The not-credited count is confirmed minus credited. For example, Y = 3 and TotQslAcc = 2
        ' gives 1.
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") & " : " & (nTotCont_Y - nBand.TotQslAcc), ClassAward.TipoCalcoloAward.TotQslNotAcc, ClassAward.tipoAward.WAC, ClassAward.NomiColonne.IDALL, Nothing, "", "")

        Sommari(nBand, tot)
        ' The detail list gets a narrow continent column and a wide callsign column.
        ListDetails.Columns.Add("CONTINENTS", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)

    End Sub

#End Region

#Region " Collega una o più colonne "
    ''' <summary>
    ''' Column order matters: LoopCUSTOMERcredited fills cells by position (0 id, 1 date, 2 time, 3
    ''' callsign, 4 band, 5 mode, 6 reference, 7 description, 8 optional extra column). Changing the
    ''' order here shifts every value written there.
    ''' </summary>
    Private Sub CreaColonneCUSTOM()

        With gAW.GridAward
            .Columns.Add("id", "ID")
            .Columns.Add("data1", "QSO DATE (DD-MM-YYYY)")
            .Columns.Add("data2", "TIME UTC")
            .Columns.Add("callsign", "CALLSIGN")
            .Columns.Add("banda", "BAND")
            .Columns.Add("modo", "MODE")
            .Columns.Add("ref", "REFERENCE")
            .Columns.Add("descr", "DESCRIPTION")
            ' A ninth column exists only for USA_CA and the two IIA variants, which are the only
            ' awards whose branches write Cells(8).
            If MyAward = ClassAward.tipoAward.USA_CA Then
                .Columns.Add("qsl", "QSL")
            ElseIf MyAward = ClassAward.tipoAward.IIA Or MyAward = ClassAward.tipoAward.IIA_NEW Then
                .Columns.Add("qsl", "ISL. GROUP")
            ElseIf MyAward = ClassAward.tipoAward.WALA Or MyAward = ClassAward.tipoAward.WANCA Then
                ' WALA and WANCA lose the description column, so their rows have seven cells.
                ' Their branch in LoopCUSTOMERcredited writes nothing to Cells(7).
                .Columns.Remove("descr")
            End If

            ' The id column stays in the grid, hidden, so each row keeps its log record id.
            .Columns(0).Visible = False
            ' The time column holds "HH:mm" text and cannot be sorted from its header.
            .Columns("data2").SortMode = DataGridViewColumnSortMode.NotSortable
        End With

    End Sub
#End Region

#Region " Query "

    ''' <summary>
    ''' Returns an empty string unless the band, mode and continent filters are all non-empty.
    ''' ParRef is used as a column name twice: as mylog.ParRef and, with an "a" prefix, as the
    ''' AWDTABLE credit column that LoopCUSTOMERcredited reads. datautc is selected twice under the
    ''' aliases data1 and data2, which the loops read for the date and the time.
    ''' </summary>
    Private Function GetQueryCUSTOM(ByVal ParRef As String) As String
        'Filtro criterio banda
        Dim criterio As String = String.Empty
        Dim banda As String = GetBandCritery()
        Dim filtroModo As String = GetModeCritery()
        Dim filtroCont As String = GetContinentCriteryLog()
        If banda <> "" And filtroModo <> "" And filtroCont <> "" Then
            criterio = "select mylog.id,mylog.datautc as data1,mylog.datautc as data2,"
            criterio += "mylog.callsign,mylog.banda,mylog.modo,mylog.codedxcc,"
            criterio += "mylog.qth,mylog." & ParRef & ","
            ' The dci column is selected only for IDCA, which also switches the final non-empty
            ' filter to dci.
            If MyAward = tipoAward.IDCA Then criterio += "mylog.dci,"
            criterio += "mylog.qslr,awdtable.a" & ParRef

            'QSL
            If OpteQslAndQsl.Checked Or OptOnlyeQsl.Checked Or OptOnlyLotw.Checked Or OptLotwAndQsl.Checked Or Opt_Low_Qsl_EQsl.Checked Then
                criterio += ",eqsl.eqslr,eqsl.lotwqslr"
                ' Access needs the first join in parentheses when a second LEFT JOIN follows. The
                ' LEFT JOINs keep log rows that have no award or eQSL record.
                criterio += " FROM (mylog LEFT JOIN AWDTABLE ON"
                criterio += " AWDTABLE.aIDQSO=MYLOG.ID)"
                criterio += " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            Else
                criterio += " FROM mylog LEFT JOIN AWDTABLE ON"
                criterio += " AWDTABLE.aIDQSO=MYLOG.ID"
            End If

            ' The logbook is limited to the current MYCALL and LOGNAME taken from VistaLogOM.
            criterio += " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            criterio += " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND " & ParRef & " <>''"
            criterio += " AND " & filtroCont
            criterio += " AND " & banda
            criterio += " AND " & filtroModo
            ' GetDateCritery is appended without a leading AND, so its result must carry its own
            ' connector or be empty.
            criterio += GetDateCritery()

            ' Some awards add extra restrictions by entity code or by an Access date literal.
            If MyAward = tipoAward.RUSSIA Then
                criterio += " AND (mylog.codedxcc=54 or mylog.codedxcc=15 or mylog.codedxcc=126)"
            ElseIf MyAward = tipoAward.IIA Then
                criterio += " AND mylog.datautc < #12/31/2012#"
            ElseIf MyAward = tipoAward.WALA Then
                criterio += " AND mylog.codedxcc=266"
            End If
            If MyAward = tipoAward.IDCA Then
                criterio += " AND mylog.dci <> ''"
            Else
                criterio += " AND mylog." & ParRef & " <> ''"
            End If

            ' Ascending date order matters. The loops keep the first eligible QSO for each
            ' reference and skip later ones once that reference is recorded.
            criterio += " ORDER BY datautc ASC"
        End If
        Return criterio
    End Function
#End Region

#Region " Controllo WALA Errore "
    ''' <summary>
    ''' Rewrites WALA references in the log for QSOs on or after the WALA validity date. A value
    ''' whose Val is 0 is replaced by AW.Get_NorwayCounty of its first character. For example, "05"
    ''' has Val 5 and is left alone, while "A12" has Val 0 and is looked up by "A". "0" also has Val
    ''' 0, so it is looked up too.
    ''' </summary>
    Private Sub CheckWalaWrongRef()
        Try
            Dim sSql As String = ""
            Dim Tb As New DataTable
            Dim ValWala As String = ""
            Dim DateValidity As Date = AW.DateOfValidity("WALA")
            Dim id As Integer = 0
            sSql = "select id,datautc,WALA from mylog where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND mylog.codedxcc=266 AND mylog.WALA <> ''"
            BBL.GetTableAwardInLog(sSql, Tb, False)
            If Not Tb Is Nothing Then
                For Each riga As DataRow In Tb.Rows
                    ' DoEvents keeps the form responsive while rows are processed one by one.
                    Application.DoEvents()
                    ' The inner Try lets a row with a bad date or value be skipped without
                    ' stopping the rest.
                    Try
                        If CDate(riga.Item("datautc")) >= DateValidity Then
                            ValWala = riga.Item("WALA").ToString.Trim
                            If Val(ValWala) = 0 And ValWala.Length > 0 Then
                                ValWala = AW.Get_NorwayCounty(ValWala.Substring(0, 1))
                                id = riga.Item("id")
                                ' When the lookup returns an empty string, the stored value is
                                ' left unchanged.
                                If ValWala <> "" Then
                                    sSql = "UPDATE mylog SET WALA=" & CTsql(ValWala) & " where id=" & id
                                    BBL.ExecSqlOnDBLog(sSql)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Maps a WALA reference prefix from 1 to 11 to the number of entries allowed per reference (1,
    ''' 2 or 3). For example, 4 gives 3. Any other argument, including 0 from a non-numeric prefix,
    ''' returns 0, which LoopCUSTOMERcredited treats as the plain one-entry mode.
    ''' </summary>
    Private Function GetParUniqueWALA(ByVal arg As Short) As Short
        Dim rit As Short = 0
        Select Case arg
            Case 1
                rit = 1
            Case 2
                rit = 2
            Case 3
                rit = 2
            Case 4
                rit = 3
            Case 5
                rit = 2
            Case 6
                rit = 1
            Case 7
                rit = 2
            Case 8
                rit = 1
            Case 9
                rit = 2
            Case 10
                rit = 2
            Case 11
                rit = 1
        End Select
        Return rit


    End Function

#Region " Calcola totale CUSTOM "
    ''' <summary>
    ''' Main driver for the custom awards. ParUnique = 0 means each reference counts once. A
    ''' positive value allows that many grid entries per reference and switches to the
    ''' distinct-reference totals.
    ''' </summary>
    Private Sub GetTotalCUSTOMERtable(ByVal Ref As String, ByVal ParUnique As Byte)
        BeginProcess()
        Dim Bnd As New BandeOM
        Dim riscontrati_Y As Short = 0

        ' Holds one entry per distinct reference worked on or after the validity date. Its Count
        ' feeds the totals when ParUnique > 0.
        Dim RefTabUniqueBAND As New Collections.Hashtable
        Dim T1_DateValidity As Date


        Try
            ' DCE values are checked and updated before the query reads them.
            If Ref = "DCE" Then  ' controllo e aggiorno i valori DCE 
                BBL.GlobalCheckDCE()
            End If

            ' The columns must exist before the loops call CreateCells, which builds rows from the
            ' grid's current columns.
            CreaColonneCUSTOM()
            Dim sSql As String = GetQueryCUSTOM(Ref)
            Dim Tb As New DataTable
            T1_DateValidity = AW.DateOfValidity(MyAward.ToString)

            Dim TabValidYandN As New DataTable
            Dim TableUSA As DataTable = Nothing
            Dim valore As String = ""
            ' Shared record of what has been placed in the grid: R is the reference, C the
            ' callsign, B the band. The loop routines add a row here for each grid row and read it
            ' to decide duplicates.
            TabValidYandN.Columns.Add("R", GetType(String))
            TabValidYandN.Columns.Add("C", GetType(String))
            TabValidYandN.Columns.Add("B", GetType(String))

            BBL.GetTableAwardInLog(sSql, Tb, False)
            If Not Tb Is Nothing Then

                If MyAward = tipoAward.USA_CA Then
                    TableUSA = AW.GetTableUSAcontee()
                End If

                ' Hashtable.Add throws on a duplicate key, and the inner Catch swallows that, so
                ' each reference is kept once with the band of its earliest eligible QSO. For
                ' example, references A, B, A give Count = 2.
                If ParUnique > 0 Then
                    'RIEMPIO TUTTO PER CONTROLLO rif.Comunicato unique
                    For Each riga As DataRow In Tb.Rows
                        Application.DoEvents()
                        Try
                            If CDate(riga.Item("data1")) >= T1_DateValidity Then
                                valore = riga.Item(Ref).ToString.Trim
                                If valore <> "" Then
                                    RefTabUniqueBAND.Add(valore, riga.Item("banda").ToString)
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If


                ' The credited pass runs first, so credited references are already in
                ' TabValidYandN when the later passes check it.
                LoopCUSTOMERcredited(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, TableUSA)


                ' Exactly one confirmation option applies. In the combined options the paper-QSL
                ' pass always runs before the electronic passes.
                If OptOnlyQsl.Checked Then ' qsl cartacee
                    LoopCUSTOMER_YD(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, Color.LightGreen, TableUSA)
                ElseIf OptOnlyLotw.Checked Then ' solo LotW
                    LoopCUSTOMERlotW(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, TableUSA)
                ElseIf OptOnlyeQsl.Checked Then ' solo eqSL
                    LoopCUSTOMER_Eqsl(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, TableUSA)
                ElseIf OptLotwAndQsl.Checked Then ' LotW e  qsl cartacee
                    LoopCUSTOMER_YD(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, Color.LightGreen, TableUSA)
                    LoopCUSTOMERlotW(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, TableUSA)
                ElseIf OpteQslAndQsl.Checked Then ' eqsl e  qsl cartacee
                    LoopCUSTOMER_YD(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, Color.LightGreen, TableUSA)
                    LoopCUSTOMER_Eqsl(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, TableUSA)
                ElseIf Opt_Low_Qsl_EQsl.Checked Then
                    LoopCUSTOMER_YD(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, Color.LightGreen, TableUSA)
                    LoopCUSTOMERlotW(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, TableUSA)
                    LoopCUSTOMER_Eqsl(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, TableUSA)
                End If
                ' qui arrivano gli N
                LoopCUSTOMER_N(Bnd, Ref, ParUnique, Tb, riscontrati_Y, T1_DateValidity, TabValidYandN, TableUSA)
                If MyAward = tipoAward.DAI Then
                    LoadDLL_DAI(Tb)
                End If
                ' Tb is disposed only on this path, after every pass has read it.
                Tb.Dispose()
            End If
            ' NAAcc is clamped to zero before any total shows it.
            If Bnd.NAAcc < 0 Then Bnd.NAAcc = 0
            ' Rows are added in date order and then sorted by reference for display.
            gAW.GridAward.Sort(gAW.GridAward.Columns("ref"), System.ComponentModel.ListSortDirection.Ascending)
        Catch ex As Exception
            EndProcess()
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try
        ' The totals are written only when the block above completed.
        Dim TotalAward As Integer = AW.GetRecordCountAward(MyAward)
        ' inserisco i totali
        If ParUnique = 0 Then
            ' One-per-reference totals. With TotalAward = 100, TotQslY = 40 and TotQslN = 10, the
            ' lines show 50 connected and 50 not connected.
            InsertAwardInfo(BBL.GetResource("Str_RefCollegate") + " : " & (Bnd.TotQslY + Bnd.TotQslN), ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")

            InsertAwardInfo(BBL.GetResource("Str_RefNonCollegate") & " : " & (TotalAward - (Bnd.TotQslY + Bnd.TotQslN)), ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_RefConfermate") + " : " & Bnd.TotQslY, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_RefNonConfermate") + " : " & Bnd.TotQslN, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & Bnd.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            ' For WAS, the not-credited line is written only when NAAcc equals the award's total
            ' record count.
            If MyAward = tipoAward.WAS Then
                If Bnd.NAAcc = TotalAward Then
                    InsertAwardInfo(BBL.GetResource("Str_nonaccreditate") + " : " & Bnd.NAAcc, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
                End If
            Else
                InsertAwardInfo(BBL.GetResource("Str_nonaccreditate") + " : " & Bnd.NAAcc, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            End If
        Else
            ' Multi-entry totals use distinct references and riscontrati_Y. With 30 distinct
            ' references, TotalAward = 100 and riscontrati_Y = 12, the lines show 30, 70, 12 and
            ' 18.
            InsertAwardInfo(BBL.GetResource("Str_RefCollegate") & " : " & RefTabUniqueBAND.Count, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_RefNonCollegate") & " : " & (TotalAward - RefTabUniqueBAND.Count), ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_RefConfermate") & " : " & riscontrati_Y, ClassAward.TipoCalcoloAward.TotQslY, tipoAward.TOP_LIST, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(BBL.GetResource("Str_RefNonConfermate") & " : " & (RefTabUniqueBAND.Count - riscontrati_Y), ClassAward.TipoCalcoloAward.TotQslN, tipoAward.TOP_LIST, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        End If
        EndProcess()

        ' After the totals, the list tab is shown, its columns are added and the bonus object is
        ' loaded from the filled counters.
        TabControl1.SelectedTab = TabLista
        RefTabUniqueBAND = Nothing
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
        LoadBonusObject(Bnd)
    End Sub
#End Region

#Region "Routine per DAI-GAI-IDCA-IIA-DCI"
    ''' <summary>
    ''' Adds one grid row for each credited QSO (award column value "A") whose reference has not yet
    ''' used up its allowance and whose date is within validity. Each added row is recorded in
    ''' ParTabella, and the ByRef counters are updated. ParValUnico is ByVal, so the WALA override
    ''' inside the loop does not reach the caller. An exception anywhere ends the whole loop,
    ''' because the Try wraps it.
    ''' </summary>
    Private Sub LoopCUSTOMERcredited(ByRef ParBand As BandeOM, ByVal ParReference As String, ByVal ParValUnico As Short, ByVal ParTable As DataTable, ByRef ParcountRefNotUniqueY As Short, ByVal ParDateValidity As Date, ByRef ParTabella As DataTable, Optional ByVal tabelelUsa As DataTable = Nothing)
        Try
            Dim nParamUnique As Short = 0
            Dim cSt As String = "" ' stringa di appoggio
            Dim DescrReference As String = "" 'descrizione del ref
            Dim ReferenceAlredyDone As Boolean = False
            If Not ParTable Is Nothing Then
                For Each riga As DataRow In ParTable.Rows
                    Application.DoEvents()
                    ReferenceAlredyDone = False 'Reset settaggio
                    ' For WALA the allowance is recomputed for every row from the first two
                    ' characters of the reference. For example, "04…" gives Val 4, so 3 entries
                    ' are allowed.
                    If MyAward = tipoAward.WALA Then
                        nParamUnique = Val(Strings.Left(riga(ParReference).ToString, 2))
                        ParValUnico = GetParUniqueWALA(nParamUnique)
                    End If

                    ' Concatenating with "" turns a DBNull from the LEFT JOIN into an empty
                    ' string, so QSOs with no award record count as not credited.
                    If riga("a" & ParReference) & "" = "A" Then ' se è accreditato
                        cSt = "R=" & CTsql(riga(ParReference).ToString) & ""
                        ' If no earlier row has this reference, it is free. Otherwise the
                        ' award-specific checks below decide.
                        If ParTabella.Select(cSt).Length > 0 Then   ' 0 = nn fatto   -> 1 = fatto ....
                            ' In one-per-reference mode any earlier entry blocks the new one.
                            If ParValUnico = 0 Then
                                ReferenceAlredyDone = True
                            Else ' check UNIQUE

                                Select Case MyAward
                                    Case tipoAward.WABP
                                        ' For WABP with an EU station, the same reference on the
                                        ' same band is refused, and so is a reference that has
                                        ' already reached its allowance. With an allowance of 2
                                        ' and one entry on 20m, a 40m QSO is added (count 1), and
                                        ' a third QSO on 15m is refused (count 2).
                                        If VistaLogOM.WAC = "EU" Then
                                            cSt = "R=" & CTsql(riga(ParReference).ToString) & " and B='" & riga("banda").ToString & "'"
                                            If ParTabella.Select(cSt).Length > 0 Then  ' 0 = nn fatto   -> 1 = fatto ....
                                                ReferenceAlredyDone = True
                                            End If
                                            If ReferenceAlredyDone = False Then
                                                cSt = "R=" & CTsql(riga(ParReference).ToString) & ""
                                                ' "> ParValUnico - 1" means the count has reached
                                                ' the allowance.
                                                If ParTabella.Select(cSt).Length > ParValUnico - 1 Then
                                                    ReferenceAlredyDone = True
                                                End If
                                            End If
                                        Else
                                            cSt = "R=" & CTsql(riga(ParReference).ToString) & ""
                                            If ParTabella.Select(cSt).Length > ParValUnico - 1 Then
                                                ReferenceAlredyDone = True
                                            End If
                                        End If

                                    Case tipoAward.WASA
                                        ' WASA always applies the same-band rule before the
                                        ' allowance check.
                                        cSt = "R=" & CTsql(riga(ParReference).ToString) & " and B='" & riga("banda").ToString & "'"
                                        If ParTabella.Select(cSt).Length > 0 Then  ' 0 = nn fatto   -> 1 = fatto ....
                                            ReferenceAlredyDone = True
                                        End If
                                        If ReferenceAlredyDone = False Then
                                            cSt = "R=" & CTsql(riga(ParReference).ToString) & ""
                                            If ParTabella.Select(cSt).Length > ParValUnico - 1 Then
                                                ReferenceAlredyDone = True
                                            End If
                                        End If

                                    Case tipoAward.POLSKA
                                        ' POLSKA refuses a second entry for the same reference and
                                        ' callsign, whatever the band.
                                        cSt = "R=" & CTsql(riga(ParReference).ToString) & " and C='" & riga("callsign").ToString & "'"
                                        If ParTabella.Select(cSt).Length > 0 Then  ' 0 = nn fatto   -> 1 = fatto ....
                                            ReferenceAlredyDone = True
                                        End If
                                        If ReferenceAlredyDone = False Then
                                            cSt = "R=" & CTsql(riga(ParReference).ToString) & ""
                                            If ParTabella.Select(cSt).Length > ParValUnico - 1 Then
                                                ReferenceAlredyDone = True
                                            End If
                                        End If
                                    Case Else
                                        cSt = "R=" & CTsql(riga(ParReference).ToString) & ""
                                        If ParTabella.Select(cSt).Length > ParValUnico - 1 Then ' se esiste 
                                            ReferenceAlredyDone = True
                                        End If
                                End Select
                            End If

                        End If
                        If ReferenceAlredyDone = False Then ' se non è collegato
                            ' QSOs before the validity date are skipped without being recorded, so
                            ' they never use up an allowance.
                            If CDate(riga("data1")) >= ParDateValidity Then ' considero solo le qso che rientrano nel periodo validita

                                Dim itm4 As New DataGridViewRow
                                ' Cells come from the grid's current columns, so the positional
                                ' indices below depend on CreaColonneCUSTOM.
                                itm4.CreateCells(gAW.GridAward)
                                itm4.Cells(0).Value = riga("id").ToString
                                itm4.Cells(1).Value = CDate(riga("data1")).ToString("dd-MM-yyyy")
                                itm4.Cells(2).Value = CDate(riga("data2")).ToString("HH:mm")

                                itm4.Cells(3).Value = riga("callsign").ToString
                                ' Tag "Y" on the callsign cell marks a confirmed QSO. It drives
                                ' the Y/N counters and the USA_CA filter further down.
                                If QsoIsConfirmed(riga) Then itm4.Cells(3).Tag = "Y"
                                itm4.Cells(4).Value = riga("banda").ToString
                                itm4.Cells(5).Value = riga("modo").ToString
                                'Quando glia altri ente avranno abolito -/,
                                If MyAward = tipoAward.USA_CA Then
                                    ' The hyphen-to-comma change affects only the displayed text.
                                    ' ParTabella still stores the raw reference.
                                    itm4.Cells(6).Value = riga(ParReference).ToString.Replace("-", ",")
                                Else
                                    itm4.Cells(6).Value = riga(ParReference).ToString
                                End If


                                If MyAward = tipoAward.CDM Then
                                    itm4.Cells(7).Value = BBL.ObjDxcc.GetDxccPrefixOnCode(CInt(riga("codedxcc")))
                                ElseIf MyAward = tipoAward.USA_CA Then
                                    ' The returned text is split at the first ";": the part before
                                    ' it goes to the Tag and the part after it to the value. For
                                    ' example, "12;Name" gives Tag "12" and value "Name". Text
                                    ' without ";" gives an empty value and Tag 0.
                                    DescrReference = GetStateFromContea(tabelelUsa, riga(ParReference).ToString)
                                    If DescrReference.Contains(";") Then
                                        itm4.Cells(7).Value = DescrReference.Substring(DescrReference.IndexOf(";") + 1)
                                        itm4.Cells(7).Tag = DescrReference.Substring(0, DescrReference.IndexOf(";"))
                                    Else
                                        itm4.Cells(7).Value = ""
                                        itm4.Cells(7).Tag = 0
                                    End If
                                    itm4.Cells(8).Value = IIf(itm4.Cells(3).Tag = "Y", "X", "N")

                                ElseIf MyAward = tipoAward.SOTA Then

                                    ' Reads the number that follows "[ Points" in the reference
                                    ' description. The offset of 9 skips the marker and one more
                                    ' character, and Val reads the leading number. For a
                                    ' description ending "[ Points: 4]" the cell gets "4".
                                    ' Descriptions of 9 characters or fewer give "0".
                                    DescrReference = AW.GetCustomerReferenceName(riga(ParReference).ToString, MyAward, CShort(riga("codedxcc")), "")
                                    If DescrReference.Length > 9 Then
                                        DescrReference = CStr(Val(DescrReference.Substring(DescrReference.IndexOf("[ Points") + 9)))
                                    Else
                                        DescrReference = "0"
                                    End If
                                    itm4.Cells(7).Value = DescrReference
                                    itm4.Cells(7).Tag = DescrReference

                                ElseIf MyAward = tipoAward.DCI Then
                                    itm4.Cells(7).Value = NTV(riga("qth"), "")

                                ElseIf MyAward = tipoAward.DAI Then
                                    itm4.Cells(7).Value = NTV(riga("qth"), "")

                                ElseIf MyAward = tipoAward.IIA Then
                                    itm4.Cells(7).Value = AW.GetCustomerReferenceName(riga(ParReference).ToString, MyAward, CShort(riga("codedxcc")), "")
                                    itm4.Cells(8).Value = AW.GetIIAgroup(riga(ParReference).ToString)
                                ElseIf MyAward = tipoAward.IIA_NEW Then
                                    itm4.Cells(7).Value = AW.GetCustomerReferenceName(riga(ParReference).ToString, MyAward, CShort(riga("codedxcc")), "")
                                    itm4.Cells(8).Value = AW.GetIIA_New_Group(riga(ParReference).ToString)
                                ElseIf MyAward = tipoAward.WALA OrElse MyAward = tipoAward.WANCA Then
                                    DescrReference = ""
                                Else
                                    itm4.Cells(7).Value = AW.GetCustomerReferenceName(riga(ParReference).ToString, MyAward, CShort(riga("codedxcc")), "")
                                End If
                                ' For USA_CA only confirmed QSOs enter the grid. For every other
                                ' award each row that reaches this point is added.
                                If (itm4.Cells(3).Tag = "Y" And MyAward = tipoAward.USA_CA) Or (Not MyAward = tipoAward.USA_CA) Then

                                    ' The cyan colour is the credited marker that SommarioWAC
                                    ' counts.
                                    itm4.Cells(3).Style.BackColor = Color.Cyan

                                    gAW.GridAward.Rows.Add(itm4)

                                    ' Recording the row here is what makes later QSOs with this
                                    ' reference count as already done.
                                    Dim row As DataRow = ParTabella.NewRow()
                                    row("R") = riga(ParReference).ToString
                                    row("C") = riga("callsign").ToString
                                    row("B") = riga("banda").ToString
                                    ParTabella.Rows.Add(row)
                                    ' In one-per-reference mode each added row increments Y or N
                                    ' according to the confirmation tag, and always increments the
                                    ' credited count.
                                    If ParValUnico = 0 Then ' UNIQUE NORMALE
                                        If itm4.Cells(3).Tag = "Y" Then
                                            ParBand.TotQslY += 1S
                                        Else
                                            ParBand.TotQslN += 1S
                                        End If
                                        ParBand.TotQslAcc += 1S
                                    Else ' UNIQUE MULTI
                                        ' In multi mode the counter rises once per reference, at
                                        ' the moment its count reaches the allowance exactly. With
                                        ' an allowance of 2, the first entry gives 1 (no change)
                                        ' and the second gives 2 (+1).
                                        cSt = "R=" & CTsql(riga(ParReference).ToString) & ""
                                        If ParTabella.Select(cSt).Length = ParValUnico Then
                                            ParcountRefNotUniqueY += 1S
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
