' Computes the WabDX and WAB Islands award tallies, and prepares queries, grid columns and
' checklist presets for the IARU awards, all around the shared grid gAW.GridAward. LoopTableWabDX
' adds rows for one band range and mode per call. SummaryWabDX then numbers those rows and posts
' per-range, per-mode totals through InsertAwardInfo. GetTotalWabIslands loads its own log and
' reference tables, fills the grid in two passes, then sorts, numbers and reports it. The IARU
' members only prepare: a column layout, band and mode checklist presets, and a SQL string built
' from those checklists.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scans the log view twice, first QSOs with qslr='Y' and then those with qslr='N'. A row goes
    ''' into the grid only for a DXCC entity not yet listed for ParRangeBand. Confirmed rows get a
    ''' LightGreen reference cell and unconfirmed ones get OrangeRed. The duplicate check looks at
    ''' entity and range but not mode, so across calls for the same range an entity listed under one
    ''' mode is not added again under another. Parband is not used here; counting happens in
    ''' SummaryWabDX.
    ''' </summary>
    Private Sub LoopTableWabDX(ByRef Parband As ClassAward.BandeOM, _
                            ByVal ParViewLog As DataView, _
                            ByVal ParViewBook As DataView, _
                            ByVal ParFilterBand As String, _
                            ByRef ParColor As System.Drawing.Color, _
                            ByVal ParMode As String, _
                            ByVal ParRangeBand As String)
        ' Any exception ends both passes at once and is passed to the caller, which shows it once
        ' for the whole calculation.
        Try
            Dim myrif As String = ""
            ' Seven cells in grid order: id, a number left blank for SummaryWabDX, QSO count,
            ' reference, DXCC, range and mode. The array is reused for every QSO, and each slot is
            ' reassigned before a row is added.
            Dim mydati(6) As String
            Dim trovato As Boolean = False
            Dim contaQso As Integer = 0
            Dim i As Integer
            Dim RowListGriglia As DataGridViewRow
            ' Clearing first keeps a filter from an earlier call from carrying into the mode
            ' Select below.
            ParViewLog.RowFilter = ""

            '*********ciclo DX e poi ciclo QSL MANAGER ****************
            Select Case ParMode
                Case "PHONE"
                    ParViewLog.RowFilter = ParFilterBand & " and qslr='Y' and " & _
                    "(modo='SSB' or modo='FM' or modo='AM')"
                Case "RTTY"
                    ' FieldDigi supplies the digital-mode condition, which is joined with "and",
                    ' so it must be a valid RowFilter expression on its own.
                    ParViewLog.RowFilter = ParFilterBand & " and qslr='Y' and " & _
                    FieldDigi()
                Case "CW"
                    ParViewLog.RowFilter = ParFilterBand & " and qslr='Y' and " & _
                    "modo='CW'"
                Case "IMAGE"
                    ParViewLog.RowFilter = ParFilterBand & " and qslr='Y' and " & _
                    "(modo='FAX' or modo='ATV' or modo='SSTV')"
            End Select
            For i = 0 To ParViewLog.Count - 1
                ' DoEvents keeps the form responsive during long scans, but it also lets other UI
                ' events run while the grid is only partly filled.
                Application.DoEvents()
                'se c'è swl_callsign devo usare questo
                If ParViewLog.Item(i)("swl_callsign").ToString = "" Then
                    ' A QSO with an SWL report uses its swl_callsign as is; otherwise the logged
                    ' call goes through GetOwnCallforCallbook to get the key looked up in the book
                    ' view.
                    myrif = BBL.GetOwnCallforCallbook(ParViewLog.Item(i)("callsign").ToString)
                Else
                    myrif = ParViewLog.Item(i)("swl_callsign").ToString
                End If
                ' DataView.Find searches on the view's Sort key, so ParViewBook must be sorted on
                ' the column that holds these keys. A QSO whose key is absent is skipped.
                If ParViewBook.Find(myrif) >= 0 Then
                    trovato = False
                    mydati(0) = ParViewLog.Item(i)("id")
                    mydati(1) = ""
                    mydati(3) = myrif
                    mydati(4) = ParViewLog.Item(i)("dxcc")
                    mydati(5) = ParRangeBand
                    mydati(6) = ParMode
                    'cerco il taglio se è già registrato nella griglia
                    For Each RowListGriglia In gAW.GridAward.Rows
                        Application.DoEvents()
                        ' Example: an entity already listed under "HF" from a PHONE call makes a
                        ' CW QSO with the same dxcc under "HF" set trovato, so it is skipped; the
                        ' same QSO under "VHF" is added.
                        If RowListGriglia.Cells(4).Value = mydati(4) And RowListGriglia.Cells(5).Value = mydati(5) Then
                            trovato = True
                        End If
                    Next
                    If Not trovato Then
                        'guarda se è QSL con verifica autocall
                        contaQso = 0
                        ' A row goes in only when GetNumberBOOKS returns a positive count for this
                        ' reference and QSO date. That count is stored in cell 2.
                        contaQso = AW.GetNumberBOOKS(myrif, "", ParViewLog.Item(i)("datautc"))
                        If contaQso > 0 Then
                            mydati(2) = contaQso
                            'guarda se l'award utente richiede verifica data
                            If AW.AwardIsValid(MyAward.ToString, ParViewLog.Item(i)("datautc"), False) Then
                                gAW.GridAward.Rows.Add(mydati)
                                ' The row just added is always the last one, so Rows.Count - 1
                                ' addresses it. The whole row takes ParColor, and the reference
                                ' cell then overrides it.
                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).DefaultCellStyle.BackColor = ParColor
                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.LightGreen
                            End If
                        End If
                    End If
                End If
            Next
            ' The second pass repeats the first with qslr='N'. Because it runs later, it can only
            ' add entity-and-range pairs the confirmed pass left out, so a confirmed row always
            ' wins.
            ParViewLog.RowFilter = ""
            '*********ciclo DX e poi ciclo QSL senza QSL MANAGER ****************
            Select Case ParMode
                Case "PHONE"
                    ParViewLog.RowFilter = ParFilterBand & " and qslr='N' and " & _
                    "(modo='SSB' or modo='FM' or modo='AM')"
                Case "RTTY"
                    ParViewLog.RowFilter = ParFilterBand & " and qslr='N' and " & _
                    FieldDigi()
                Case "CW"
                    ParViewLog.RowFilter = ParFilterBand & " and qslr='N' and " & _
                    "modo='CW'"
                Case "IMAGE"
                    ParViewLog.RowFilter = ParFilterBand & " and qslr='N' and " & _
                    "(modo='FAX' or modo='ATV' or modo='SSTV')"
            End Select
            For i = 0 To ParViewLog.Count - 1
                Application.DoEvents()
                'se c'è swl_callsign devo usare questo
                If ParViewLog.Item(i)("swl_callsign").ToString = "" Then
                    myrif = BBL.GetOwnCallforCallbook(ParViewLog.Item(i)("callsign").ToString)
                Else
                    myrif = ParViewLog.Item(i)("swl_callsign").ToString
                End If
                If ParViewBook.Find(myrif) >= 0 Then
                    trovato = False
                    mydati(0) = ParViewLog.Item(i)("id")
                    mydati(1) = ""
                    mydati(3) = myrif
                    mydati(4) = ParViewLog.Item(i)("dxcc")
                    mydati(5) = ParRangeBand
                    mydati(6) = ParMode
                    'cerco il taglio se è già registrato nella griglia
                    For Each RowListGriglia In gAW.GridAward.Rows
                        Application.DoEvents()
                        If RowListGriglia.Cells(4).Value = mydati(4) And RowListGriglia.Cells(5).Value = mydati(5) Then
                            trovato = True
                        End If
                    Next
                    If Not trovato Then
                        'conta quanti qso ci sono col quel call e tag
                        'se uguale a zero ancora non confermato nel book
                        contaQso = 0
                        contaQso = AW.GetNumberBOOKS(myrif, "", ParViewLog.Item(i)("datautc"))
                        If contaQso > 0 Then
                            mydati(2) = contaQso
                            'guarda se l'award utente richiede verifica data
                            If AW.AwardIsValid(MyAward.ToString, ParViewLog.Item(i)("datautc"), False) Then
                                gAW.GridAward.Rows.Add(mydati)
                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).DefaultCellStyle.BackColor = ParColor
                                ' OrangeRed marks a reference whose entity is present only through
                                ' unconfirmed QSOs.
                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.OrangeRed
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes a running number into cell 1 and tallies the rows by range and mode into Parband. HF
    ''' rows are numbered first, then VHF rows are numbered again from 1. Only nonzero tallies are
    ''' then posted.
    ''' </summary>
    Private Sub SummaryWabDX(ByRef Parband As ClassAward.BandeOM)
        Try
            Dim MyCounter As Integer = 1
            Dim MyBackCount As Integer = 0
            Dim i As Integer
            Dim CurrentBand As Object
            ' The For bound is evaluated once, while MyCounter is still 1, so this loop visits
            ' every row. MyCounter advances only on HF rows, so HF rows get 1, 2, 3 and the other
            ' rows get the running value until the next loop renumbers them.
            For MyBackCount = 0 To gAW.GridAward.Rows.Count - MyCounter
                Application.DoEvents()
                gAW.GridAward.Rows(MyBackCount).Cells(1).Value = MyCounter
                CurrentBand = gAW.GridAward.Rows(MyBackCount).Cells(6).Value
                Select Case CurrentBand
                    Case "PHONE"
                        If gAW.GridAward.Rows(MyBackCount).Cells(5).Value = "HF" Then
                            Parband.TotQsl_HF_Phone += 1
                            MyCounter += 1
                        End If
                    Case "RTTY"
                        If gAW.GridAward.Rows(MyBackCount).Cells(5).Value = "HF" Then
                            Parband.TotQsl_HF_Rtty += 1
                            MyCounter += 1
                        End If
                    Case "CW"
                        If gAW.GridAward.Rows(MyBackCount).Cells(5).Value = "HF" Then
                            Parband.TotQsl_HF_Cw += 1
                            MyCounter += 1
                        End If
                    Case "IMAGE"
                        If gAW.GridAward.Rows(MyBackCount).Cells(5).Value = "HF" Then
                            Parband.TotQsl_HF_Image += 1
                            MyCounter += 1
                        End If
                End Select
            Next
            ' Example: 3 HF rows followed by 2 VHF rows. The first loop numbers them 1,2,3,4,4 and
            ' ends with MyCounter at 4, so MyBackCount is 3 and the second loop starts at index 3,
            ' numbering the VHF rows 1 and 2. This lines up only when all HF rows come before all
            ' VHF rows in the grid.
            MyBackCount = MyCounter - 1
            MyCounter = 1
            For i = MyBackCount To gAW.GridAward.Rows.Count - 1
                Application.DoEvents()
                gAW.GridAward.Rows(i).Cells(1).Value = MyCounter
                CurrentBand = gAW.GridAward.Rows(i).Cells(6).Value
                Select Case CurrentBand
                    Case "PHONE"
                        If gAW.GridAward.Rows(i).Cells(5).Value = "VHF" Then
                            Parband.TotQsl_VHF_Phone += 1
                            MyCounter += 1
                        End If
                    Case "RTTY"
                        If gAW.GridAward.Rows(i).Cells(5).Value = "VHF" Then
                            Parband.TotQsl_VHF_Rtty += 1
                            MyCounter += 1
                        End If
                    Case "CW"
                        If gAW.GridAward.Rows(i).Cells(5).Value = "VHF" Then
                            Parband.TotQsl_VHF_Cw += 1
                            MyCounter += 1
                        End If
                    Case "IMAGE"
                        If gAW.GridAward.Rows(i).Cells(5).Value = "VHF" Then
                            Parband.TotQsl_VHF_Image += 1
                            MyCounter += 1
                        End If
                End Select
            Next
            ' Each nonzero tally is posted as a TotColl line, with its range and mode label passed
            ' as the last argument.
            If Parband.TotQsl_HF_Phone > 0 Then
                InsertAwardInfo("WAB_DX HF PHONE  : " & Parband.TotQsl_HF_Phone, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, , "HF PHONE")
            End If
            If Parband.TotQsl_HF_Rtty > 0 Then
                InsertAwardInfo("WAB_DX HF RTTY  : " & Parband.TotQsl_HF_Rtty, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, , "HF RTTY")
            End If
            If Parband.TotQsl_HF_Cw > 0 Then
                InsertAwardInfo("WAB_DX HF CW  : " & Parband.TotQsl_HF_Cw, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, , "HF CW")
            End If
            If Parband.TotQsl_HF_Image > 0 Then
                InsertAwardInfo("WAB_DX HF IMAGE  : " & Parband.TotQsl_HF_Image, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, , "HF IMAGE")
            End If
            If Parband.TotQsl_VHF_Phone > 0 Then
                InsertAwardInfo("WAB_DX VHF PHONE  : " & Parband.TotQsl_VHF_Phone, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, , "VHF PHONE")
            End If
            If Parband.TotQsl_VHF_Rtty > 0 Then
                InsertAwardInfo("WAB_DX VHF RTTY  : " & Parband.TotQsl_VHF_Rtty, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, , "VHF RTTY")
            End If
            If Parband.TotQsl_VHF_Cw > 0 Then
                InsertAwardInfo("WAB_DX VHF CW  : " & Parband.TotQsl_VHF_Cw, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, , "VHF CW")
            End If
            If Parband.TotQsl_VHF_Image > 0 Then
                InsertAwardInfo("WAB_DX VHF IMAGE  : " & Parband.TotQsl_VHF_Image, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, , "VHF IMAGE")
            End If
            ' These two ListDetails columns are added on every call. Because the Catch is empty,
            ' any exception above skips the remaining totals and these columns without a message.
            ListDetails.Columns.Add("REFERENCE", 200)
            ListDetails.Columns.Add("CALLSIGN", 900)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lists one grid row per WAB island place found in the log. QSOs flagged "A" in the award
    ''' column go in first and are marked Cyan; every other QSO follows, marked by qslr. The grid is
    ''' then sorted by place name and numbered, and a total is reported.
    ''' </summary>
    Private Sub GetTotalWabIslands()
        BeginProcess()
        ' Declared before the Try so the totals reported after it are in scope there.
        Dim mybandaEte As New ClassAward.BandeOM
        Try
            CreaColonneWAB()
            Dim mysql As String = GetQueryWAB()
            Dim DTAward As New DataTable
            Dim DTBOOK As DataTable = Nothing
            Dim trovato As Boolean = False
            Dim Index As Integer = 0
            Dim mydati(7) As String
            Dim RowListGriglia As DataGridViewRow
            ' Fills DTAward with the log rows selected by the GetQueryWAB text.
            BBL.GetTableAwardInLog(mysql, DTAward)
            If DTAward IsNot Nothing Then
                DTBOOK = New DataTable
                AW.GetDataTableWabIslands(DTBOOK)
                If DTBOOK IsNot Nothing Then
                    Dim viewBook As New DataView(DTBOOK)
                    ' Sorting on wabcode makes Find below match each QSO's wab_sq against the
                    ' reference table's wabcode.
                    viewBook.Sort = "wabcode"
                    For Each dx As DataRow In DTAward.Rows
                        ' Appending "" turns a DBNull flag into an empty string, so the comparison
                        ' does not throw. Only QSOs flagged "A" in the column named "a" plus the
                        ' award enter this pass.
                        If (dx("a" & MyAward.ToString) & "") = "A" Then
                            Index = viewBook.Find(dx("wab_sq"))
                            If Index >= 0 Then
                                mydati(0) = dx("id")
                                mydati(1) = ""
                                mydati(2) = dx("wab_sq")
                                mydati(3) = viewBook(Index)("gbplace").ToString
                                mydati(4) = dx("callsign")
                                ' A null or non-date datautc throws here, which ends the whole
                                ' load through the Catch.
                                mydati(5) = CType(dx("datautc"), Date).ToString("dd-MM-yyyy")
                                mydati(6) = dx("banda")
                                mydati(7) = dx("modo")
                                trovato = False
                                ' Duplicates are judged by place name in cell 3, not by square
                                ' code. Two squares with the same gbplace count as one island, and
                                ' the first QSO to reach that place wins.
                                For Each RowListGriglia In gAW.GridAward.Rows
                                    If RowListGriglia.Cells(3).Value.ToString = viewBook(Index)("gbplace").ToString Then
                                        trovato = True
                                        Exit For
                                    End If
                                Next
                                If Not trovato Then
                                    If AW.AwardIsValid(MyAward.ToString, dx("datautc")) Then
                                        gAW.GridAward.Rows.Add(mydati)
                                        gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(4).Style.BackColor = Color.Cyan
                                        ' Cyan rows count only toward TotQslAcc.
                                        mybandaEte.TotQslAcc += 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                    '*********solo dove chiamati******************
                    For Each dx As DataRow In DTAward.Rows
                        ' This pass takes every QSO whatever its flag. Places already added by the
                        ' first pass fail the same duplicate check, so only islands not covered by
                        ' flagged QSOs are added.
                        Index = viewBook.Find(dx("wab_sq"))
                        If Index >= 0 Then
                            mydati(0) = dx("id")
                            mydati(1) = ""
                            mydati(2) = dx("wab_sq")
                            mydati(3) = viewBook(Index)("gbplace").ToString
                            mydati(4) = dx("callsign")
                            mydati(5) = CType(dx("datautc"), Date).ToString("dd-MM-yyyy")
                            mydati(6) = dx("banda")
                            mydati(7) = dx("modo")
                            trovato = False
                            For Each RowListGriglia In gAW.GridAward.Rows
                                If RowListGriglia.Cells(3).Value.ToString = viewBook(Index)("gbplace").ToString Then
                                    trovato = True
                                    Exit For
                                End If
                            Next
                            If Not trovato Then
                                If AW.AwardIsValid(MyAward.ToString, dx("datautc")) Then
                                    gAW.GridAward.Rows.Add(mydati)
                                    'vedo se qsl_v è stata accodata oppure è dx chaser
                                    If dx("qslr") & "" = "N" Then
                                        mybandaEte.TotQslN += 1
                                        gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(4).Style.BackColor = Color.OrangeRed
                                    Else
                                        mybandaEte.TotQslY += 1
                                        gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(4).Style.BackColor = Color.LightGreen
                                    End If
                                End If
                            End If
                        End If
                    Next
                    DTBOOK.Dispose()
                End If
                ' Rows from both passes are sorted together by place name, and the loop below
                ' writes 1 to n into cell 1 in that final order. This runs even when the reference
                ' table was not loaded.
                gAW.GridAward.Sort(gAW.GridAward.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
                Dim i As Integer = 1
                For Each mydx As DataGridViewRow In gAW.GridAward.Rows
                    mydx.Cells(1).Value = i
                    i += 1
                Next
                DTAward.Dispose()
            End If

        Catch ex As Exception
            ' On error the message is shown and processing is ended. The total, the list columns,
            ' the tab switch and LoadBonusObject after the Try are all skipped.
            MessageBox.Show(ex.Message)
            EndProcess()
            Exit Sub
        End Try
        EndProcess()
        ' This runs after EndProcess and outside the Try, and only when loading completed.
        ' The total counts only second-pass rows; the Cyan rows of the first pass are in
        ' TotQslAcc instead.
        InsertAwardInfo("Wab Islands : " & (mybandaEte.TotQslN + mybandaEte.TotQslY), ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL)
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
        TabControl1.SelectedTab = TabLista
        LoadBonusObject(mybandaEte)
    End Sub

    ''' <summary>
    ''' Builds the IARU select from the log, joined to the award flags and optionally to eQSL data.
    ''' It is limited to the open log, the checklist criteria and the codedxcc values from
    ''' GetListOfCodeIARU.
    ''' </summary>
    Private Function GetQueryIARU() As String
        Dim myQuery As String = String.Empty
        Dim myband As String = GetBandCritery()
        Dim mymode As String = GetModeCritery()
        Dim tableCode As String
        ' The select is built only when both criteria are nonempty and MyAward is one of the two
        ' IARU awards.
        If myband <> "" And mymode <> "" Then
            Select Case MyAward
                Case ClassAward.tipoAward.IARU_R1_ALL_BANDS
                    myQuery = "select mylog.id,mylog.datautc,mylog.codedxcc,"
                    myQuery &= "mylog.callsign,mylog.banda,mylog.modo,"
                    myQuery &= "mylog.qslr,awdtable.a" & MyAward.ToString
                    ' Either eQSL option adds eqsl.eqslr to the columns and a second LEFT JOIN.
                    ' The parentheses group the first join so the second one joins onto its
                    ' result.
                    If OpteQslAndQsl.Checked Or OptOnlyeQsl.Checked Then
                        myQuery &= ",eqsl.eqslr FROM (mylog LEFT JOIN AWDTABLE ON"
                        myQuery &= " AWDTABLE.aIDQSO=MYLOG.ID)"
                        myQuery &= " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
                    Else
                        myQuery &= " FROM mylog LEFT JOIN AWDTABLE ON"
                        myQuery &= " AWDTABLE.aIDQSO=MYLOG.ID"
                    End If
                    ' CTsql turns the log's own call and log name into SQL literals, which
                    ' restricts the rows to the open log.
                    myQuery &= " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
                    myQuery &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
                    myQuery &= " AND " & myband
                    myQuery &= " AND " & mymode
                    ' GetDateCritery is appended directly with no AND added here, so its text has
                    ' to supply its own connector.
                    myQuery &= GetDateCritery()
                Case ClassAward.tipoAward.IARU_R1_28_MHZ
                    myQuery = "select mylog.id,mylog.datautc,mylog.codedxcc,"
                    myQuery &= "mylog.callsign,mylog.banda,mylog.modo,"
                    myQuery &= "mylog.qslr,awdtable.a" & MyAward.ToString
                    If OpteQslAndQsl.Checked Or OptOnlyeQsl.Checked Then
                        myQuery &= ",eqsl.eqslr FROM (mylog LEFT JOIN AWDTABLE ON"
                        myQuery &= " AWDTABLE.aIDQSO=MYLOG.ID)"
                        myQuery &= " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
                    Else
                        myQuery &= " FROM mylog LEFT JOIN AWDTABLE ON"
                        myQuery &= " AWDTABLE.aIDQSO=MYLOG.ID"
                    End If
                    myQuery &= " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
                    myQuery &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
                    ' The 28 MHz query fixes the band to '10m' instead of using the checklist
                    ' criterion and adds no date criterion, yet it is still built only when that
                    ' criterion is nonempty.
                    myQuery &= " AND banda='10m' And " & mymode
            End Select
        End If
        ' The text from GetListOfCodeIARU goes inside IN (...), so it must be a SQL list of
        ' codedxcc values. Only QSOs with those codes are returned.
        tableCode = AW.GetListOfCodeIARU
        'aggiunga subquery codice paese
        myQuery &= " AND codedxcc IN (" & tableCode & ")"
        Return myQuery
    End Function

    ''' <summary>
    ''' Column order fixes the cell indices for rows added later: 0 id, 1 date, 2 time, 3 callsign,
    ''' 4 prefix, 5 band, 6 mode and 7 entity. The hidden column 0 still takes index 0.
    ''' </summary>
    Private Sub CreaColonneIARU()
        With gAW.GridAward
            .Columns.Add("id", "ID")
            .Columns.Add("data1", "QSO DATE (DD-MM-YYYY)")
            .Columns.Add("data2", "TIME UTC")
            .Columns.Add("callsign", "Callsign")
            .Columns.Add("pfx", "PFX")
            .Columns.Add("band", "Band")
            .Columns.Add("mode", "Mode")
            .Columns.Add("ref", "ENTITY")
            .Columns(0).Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Checks every band and every classic and digital mode, plus the first seven CheckedCont
    ''' items. SetItemChecked throws if CheckedCont holds fewer than seven items.
    ''' </summary>
    Private Sub SetBandMode_IARU_all()
        Dim i As Short
        For i = 0 To CheckeBand.Items.Count - 1
            CheckeBand.SetItemChecked(i, True)
        Next
        For i = 0 To CheckedClassicMode.Items.Count - 1
            CheckedClassicMode.SetItemChecked(i, True)
        Next
        For i = 0 To CheckedDigiMode.Items.Count - 1
            CheckedDigiMode.SetItemChecked(i, True)
        Next
        CheckedCont.SetItemChecked(0, True)
        CheckedCont.SetItemChecked(1, True)
        CheckedCont.SetItemChecked(2, True)
        CheckedCont.SetItemChecked(3, True)
        CheckedCont.SetItemChecked(4, True)
        CheckedCont.SetItemChecked(5, True)
        CheckedCont.SetItemChecked(6, True)
    End Sub

    ''' <summary>
    ''' Uses the same mode and CheckedCont preset, but clears every band first and then checks only
    ''' item 12, so exactly one band stays selected. The order matters: checking 12 before the
    ''' clearing loop would be undone by it.
    ''' </summary>
    Private Sub SetBandMode_IARU_28()
        Dim i As Short
        For i = 0 To CheckeBand.Items.Count - 1
            CheckeBand.SetItemChecked(i, False)
        Next
        For i = 0 To CheckedClassicMode.Items.Count - 1
            CheckedClassicMode.SetItemChecked(i, True)
        Next
        For i = 0 To CheckedDigiMode.Items.Count - 1
            CheckedDigiMode.SetItemChecked(i, True)
        Next
        CheckeBand.SetItemChecked(12, True)
        CheckedCont.SetItemChecked(0, True)
        CheckedCont.SetItemChecked(1, True)
        CheckedCont.SetItemChecked(2, True)
        CheckedCont.SetItemChecked(3, True)
        CheckedCont.SetItemChecked(4, True)
        CheckedCont.SetItemChecked(5, True)
        CheckedCont.SetItemChecked(6, True)
    End Sub
End Class
