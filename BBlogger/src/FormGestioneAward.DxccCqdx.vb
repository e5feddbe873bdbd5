' Builds the award grids for this form and fills them from the log. GetTotalCQDXtable drives the
' CQDX run. GetQueryCQDX builds a base query, CreaColonneCQDXBand lays out the columns with one
' row per entity, and several filtered queries are then merged into the grid in turn. The grid is
' then sorted by prefix and summarised. LoopDXCCMode matches query records to grid rows by
' codedxcc, records QSL status as a colour on the callsign cell and a "Y"/"N" Tag on the codedxcc
' cell, and adds to the shared counters. The two summary routines read those colours and tags back
' and treat every column right of "pfx" as a band, so the column layout must exist before any loop
' or summary runs.
Imports System.Data.OleDb

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Merges one query result into the grid. QslLeft names the record column holding the status
    ''' letter, and Qslvalue1/Qslvalue2 choose the branch (either match is enough). ParBand.TotQslN
    ''' grows for each filled row judged unconfirmed. Every grid row is compared with every record,
    ''' so the cost is rows times records.
    ''' </summary>
    Private Sub LoopDXCCMode(ByRef ParTable As DataTable, ByRef ParBand As ClassAward.BandeOM, ByVal QslLeft As String, ByVal Qslvalue1 As String, ByVal Qslvalue2 As String)
        Try

            ' A Nothing table leaves the grid untouched. An empty table simply runs no inner
            ' iterations.
            If ParTable Is Nothing Then Exit Sub

            For Each row As DataGridViewRow In gAW.GridAward.Rows
                ' Lets the form repaint and handle input during the nested loop, so user events
                ' can run while the grid is half filled.
                Application.DoEvents()
                For Each row2 As System.Data.DataRow In ParTable.Rows
                    ' Both sides go through ToString, so a numeric code and its text form (248 and
                    ' "248") compare equal.
                    If row2.Item("codedxcc").ToString = row.Cells("codedxcc").Value.ToString Then

                        ' Only a row whose callsign cell is still empty is filled, so the first
                        ' matching record wins, within this table and across successive calls. VB
                        ' compares an unset (Nothing) cell as equal to String.Empty.
                        If row.Cells("callsign").Value = String.Empty Then
                            row.Cells("ID").Value = row2.Item("ID")
                            row.Cells("callsign").Value = row2.Item("callsign")
                            row.Cells("banda").Value = row2.Item("banda")

                            ' In the accreditation branch the colour reflects the raw letter: A
                            ' cyan, P plum, R light gray, and any other letter leaves the colour
                            ' unchanged. The Tag comes separately from QsoIsConfirmed, so an
                            ' accredited row can still be tagged "N".
                            If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                Dim IsQslConfermato As Boolean = QsoIsConfirmed(row2)
                                If (row2(QslLeft)) & "" = "A" Then
                                    row.Cells("callsign").Style.BackColor = Color.Cyan
                                ElseIf (row2(QslLeft)) & "" = "P" Then
                                    row.Cells("callsign").Style.BackColor = Color.Plum
                                ElseIf (row2(QslLeft)) & "" = "R" Then
                                    row.Cells("callsign").Style.BackColor = Color.LightGray
                                End If
                                If IsQslConfermato = True Then
                                    row.Cells("codedxcc").Tag = "Y"
                                Else
                                    row.Cells("codedxcc").Tag = "N"
                                    ParBand.TotQslN += 1
                                End If
                            ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then


                                ' In the confirmation branch, a confirmed QSO's outcome depends on
                                ' the radio options. QslLeft equal to "lotwqslr" marks a LoTW
                                ' pass.
                                Dim IsQslConfermato As Boolean = QsoIsConfirmed(row2)
                                If IsQslConfermato = True Then
                                    ' With LoTW only, a confirmation from any other column is
                                    ' shown as unconfirmed (OrangeRed, "N") but, unlike the Else
                                    ' branch below, does not add to TotQslN.
                                    If OptOnlyLotw.Checked Then
                                        If QslLeft = "lotwqslr" Then
                                            row.Cells("callsign").Style.BackColor = Color.Yellow
                                            row.Cells("codedxcc").Tag = "Y"
                                        Else
                                            row.Cells("callsign").Style.BackColor = Color.OrangeRed
                                            row.Cells("codedxcc").Tag = "N"
                                        End If

                                    ElseIf OptLotwAndQsl.Checked Then
                                        row.Cells("codedxcc").Tag = "Y"

                                        If QslLeft = "lotwqslr" Then
                                            row.Cells("callsign").Style.BackColor = Color.Yellow
                                        Else
                                            row.Cells("callsign").Style.BackColor = Color.LightGreen
                                        End If
                                    ElseIf OptOnlyQsl.Checked Then
                                        row.Cells("codedxcc").Tag = "Y"
                                        row.Cells("callsign").Style.BackColor = Color.LightGreen
                                    End If
                                Else
                                    ParBand.TotQslN += 1
                                    row.Cells("callsign").Style.BackColor = Color.OrangeRed
                                    row.Cells("codedxcc").Tag = "N"
                                End If
                            ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                ' Acts only when the letter is N or I. Any other letter leaves the
                                ' row filled but uncoloured and untagged.
                                If (row2(QslLeft)) & "" = "N" Or (row2(QslLeft)) & "" = "I" Then
                                    ParBand.TotQslN += 1
                                    row.Cells("codedxcc").Tag = "N"
                                    ' "I" gives light gray and "N" gives orange red. IIf evaluates
                                    ' both arguments, which is harmless here because both are
                                    ' constants.
                                    row.Cells("callsign").Style.BackColor = CType(IIf((row2(QslLeft) & "") = "I", Color.LightGray, Color.OrangeRed), Color)

                                End If

                            End If
                        End If

                    End If

                Next
            Next

        Catch ex As Exception
            ' Any failure abandons the rest of the pass. Rows already filled keep their values.
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Counts grid rows. A row is worked if any cell right of "pfx" holds a value, confirmed if its
    ''' codedxcc Tag is "Y", and accredited if one of those band cells is cyan. Six totals go to
    ''' InsertAwardInfo, then Sommari. Example: 340 rows, 120 worked and 90 tagged "Y" show 120
    ''' worked, 220 unworked, 90 confirmed and 30 unconfirmed.
    ''' </summary>
    Private Sub SommarioDXCCband(ByVal nBand As ClassAward.BandeOM)
        ' Columns with a higher index are treated as band columns, which relies on "pfx" preceding
        ' every band column as CreaColonneCQDXBand lays them out.
        Dim CountColl As Short = CShort(gAW.GridAward.Columns("pfx").Index)
        Dim Collegato As Boolean = False
        Dim Collegati As Short = 0
        ' Starts at the full row count. The unworked figure shown is this minus Collegati.
        Dim NonCollegati As Integer = gAW.GridAward.RowCount
        Dim IsCQAccreditato As Boolean = False
        Dim TotQSL_NotAcc As Short = 0

        For Each row As DataGridViewRow In gAW.GridAward.Rows
            Collegato = False
            For Each cella As DataGridViewCell In row.Cells
                If gAW.GridAward.Columns(cella.ColumnIndex).Index > CountColl Then
                    If cella.Value IsNot Nothing Then
                        Collegato = True
                        Collegati += 1
                        If row.Cells("codedxcc").Tag = "Y" Then
                            nBand.TotQslY += 1
                        End If

                        ' Stops at the first non-empty band cell, so a row counts once however
                        ' many bands it was worked on.
                        Exit For
                    End If
                End If
            Next

            If Collegato = True Then
                For Each cella As DataGridViewCell In row.Cells
                    If gAW.GridAward.Columns(cella.ColumnIndex).Index > CountColl Then
                        ' Cyan is the colour the loop routines give accredited ("A") status. The
                        ' Exit For lets a row add at most one to TotQslAcc.
                        If cella.Value IsNot Nothing And cella.Style.BackColor = Color.Cyan Then
                            nBand.TotQslAcc += 1
                            IsCQAccreditato = True
                            Exit For
                        End If
                    End If
                Next

                ' A row that is confirmed but has no cyan band cell counts as confirmed but not
                ' accredited.
                If IsCQAccreditato = False Then
                    If row.Cells("codedxcc").Tag = "Y" Then
                        TotQSL_NotAcc += 1
                    End If
                End If

            End If

            ' The flag is declared outside the loop. Without this reset, one accredited row would
            ' stop the not-accredited count for every later row.
            IsCQAccreditato = False
        Next

        InsertAwardInfo(BBL.GetResource("Str_Collegati") & " : " & CStr(Collegati), ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_noncollegati") & " : " & CStr(NonCollegati - Collegati), ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")

        InsertAwardInfo(BBL.GetResource("Str_Confermati") & " : " & CStr(nBand.TotQslY), ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' Here the unconfirmed figure is derived as worked minus confirmed, e.g. 120 - 90 = 30.
        InsertAwardInfo(BBL.GetResource("Str_NonConfermati") & " : " & CStr(Collegati - nBand.TotQslY), ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & CStr(nBand.TotQslAcc), ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") & " : " & CStr(TotQSL_NotAcc), ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")

        ' Sommari receives the total row count, not the unworked count.
        Sommari(nBand, NonCollegati)

        ListDetails.Columns.Add("COUNTRY", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
    End Sub

    ''' <summary>
    ''' Same counting as SommarioDXCCband, but with Integer counters. The unconfirmed figure is
    ''' nBand.TotQslN as accumulated by the loop passes, and Sommari is not called.
    ''' </summary>
    Private Sub SommarioDXCCmode(ByVal nBand As ClassAward.BandeOM)
        Dim CountColl As Integer = gAW.GridAward.Columns("pfx").Index
        Dim Collegato As Boolean = False
        Dim Collegati As Integer = 0
        Dim NonCollegati As Integer = gAW.GridAward.RowCount
        Dim IsCQAccreditato As Boolean = False
        Dim TotQSL_NotAcc As Integer = 0

        For Each row As DataGridViewRow In gAW.GridAward.Rows
            Collegato = False
            For Each cella As DataGridViewCell In row.Cells
                If gAW.GridAward.Columns(cella.ColumnIndex).Index > CountColl Then
                    If cella.Value IsNot Nothing Then
                        Collegato = True
                        Collegati += 1
                        If row.Cells("codedxcc").Tag = "Y" Then
                            nBand.TotQslY += 1
                        End If

                        Exit For
                    End If
                End If
            Next

            If Collegato = True Then
                For Each cella As DataGridViewCell In row.Cells
                    If gAW.GridAward.Columns(cella.ColumnIndex).Index > CountColl Then
                        If cella.Value IsNot Nothing And cella.Style.BackColor = Color.Cyan Then
                            nBand.TotQslAcc += 1
                            IsCQAccreditato = True
                            Exit For
                        End If
                    End If
                Next

                If IsCQAccreditato = False Then
                    If row.Cells("codedxcc").Tag = "Y" Then
                        TotQSL_NotAcc += 1
                    End If
                End If

            End If

            IsCQAccreditato = False
        Next

        InsertAwardInfo(BBL.GetResource("Str_Collegati") & " : " & CStr(Collegati), ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_noncollegati") & " : " & CStr(NonCollegati - Collegati), ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")

        InsertAwardInfo(BBL.GetResource("Str_Confermati") & " : " & CStr(nBand.TotQslY), ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' TotQslN comes from the loop passes, so it can differ from worked minus confirmed, for
        ' example when a row was filled but left untagged.
        InsertAwardInfo(BBL.GetResource("Str_NonConfermati") & " : " & CStr(nBand.TotQslN), ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & CStr(nBand.TotQslAcc), ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") & " : " & CStr(TotQSL_NotAcc), ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")


        ListDetails.Columns.Add("COUNTRY", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
    End Sub

    ''' <summary>
    ''' Lays out 64 columns and one row per entity. Indexes 0–29 are ID columns per band, 30 is
    ''' CODEDXCC, 31 is FLAG, 32 is ENTITY, 33 is pfx, and 34–63 are the band display columns.
    ''' </summary>
    Private Sub CreaColonneCQDXBand()

        Dim ArrayRef As New ArrayList
        Dim InityCOUNTRY As String = String.Empty
        Dim InityPrefiso As String = String.Empty
        Dim CodeDXCC As Short = 0
        With gAW.GridAward
            .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
            .GridColor = Color.Navy

            ' The ID columns follow the same band order as the display columns added after "pfx".
            .Columns.Add("ID2190", "ID2190")
            .Columns.Add("ID630", "ID630")
            .Columns.Add("ID560", "ID560")
            .Columns.Add("ID160", "ID160")
            .Columns.Add("ID80", "ID80")
            .Columns.Add("ID60", "ID60")
            .Columns.Add("ID40", "ID40")
            .Columns.Add("ID30", "ID30")
            .Columns.Add("ID20", "ID20")
            .Columns.Add("ID17", "ID17")
            .Columns.Add("ID15", "ID15")
            .Columns.Add("ID12", "ID12")
            .Columns.Add("ID10", "ID10")
            .Columns.Add("ID8", "ID8")
            .Columns.Add("ID6", "ID6")
            .Columns.Add("ID4", "ID4")
            .Columns.Add("ID2", "ID2")
            .Columns.Add("ID125", "ID125")
            .Columns.Add("ID700", "ID700")
            .Columns.Add("ID330", "ID330")
            .Columns.Add("ID230", "ID230")
            .Columns.Add("ID130", "ID130")
            .Columns.Add("ID900", "ID900")
            .Columns.Add("ID600", "ID600")
            .Columns.Add("ID300", "ID300")
            .Columns.Add("ID1200", "ID1200")
            .Columns.Add("ID6000", "ID6000")
            .Columns.Add("ID4000", "ID4000")
            .Columns.Add("ID2000", "ID2000")
            .Columns.Add("ID1000", "ID1000")


            .Columns.Add("CODEDXCC", "CODEDXCC")
            .Columns.Add("FLAG", "FLAG")
            ' Swaps FLAG for an image column. Remove then Add appends, so FLAG keeps index 31 only
            ' because it is the last column at this point.
            ImageColumnCQDX("FLAG")
            .Columns.Add("ENTITY", "ENTITY")
            ' "pfx" must sit directly before the band columns, because the summaries treat every
            ' later column as a band.
            .Columns.Add("pfx", "PFX")



            .Columns.Add("_2190M", "2190 Mt")
            .Columns.Add("_630M", "630 Mt")
            .Columns.Add("_560M", "560 Mt")
            .Columns.Add("_160M", "160 Mt")
            .Columns.Add("_80M", "80 Mt")
            .Columns.Add("_60M", "60 Mt")
            .Columns.Add("_40M", "40 Mt")
            .Columns.Add("_30M", "30 Mt")
            .Columns.Add("_20M", "20 Mt")
            .Columns.Add("_17M", "17 Mt")
            .Columns.Add("_15M", "15 Mt")
            .Columns.Add("_12M", "12 Mt")
            .Columns.Add("_10M", "10 Mt")
            .Columns.Add("_8M", "8 Mt")
            .Columns.Add("_6M", "6 Mt")
            .Columns.Add("_4M", "4 Mt")
            .Columns.Add("_2M", "2 Mt")
            .Columns.Add("_125CM", "1.25 Mt")
            .Columns.Add("_70CM", "70 Cm")
            .Columns.Add("_33CM", "33 Cm")
            .Columns.Add("_23CM", "23 Cm")
            .Columns.Add("_13CM", "13 Cm")
            .Columns.Add("_9CM", "9 Cm")
            .Columns.Add("_6CM", "6 Cm")
            .Columns.Add("_3CM", "3 Cm")
            .Columns.Add("_12MM", "1.25 Cm")
            .Columns.Add("_6MM", "6 Mm")
            .Columns.Add("_4MM", "4 Mm")
            .Columns.Add("_2MM", "2 Mm")
            .Columns.Add("_1MM", "1 Mm")



            ' Hides indexes 0–31. With the next loop this leaves only ENTITY and pfx visible.
            ' These hard-coded indexes must track the Add order above.
            For I As Short = 0 To 31
                .Columns(I).Visible = False
            Next

            For I As Short = 34 To 63
                .Columns(I).Visible = False
            Next

        End With

        ' Re-applied after the blanket hide so the flag column follows the check box.
        gAW.GridAward.Columns("FLAG").Visible = CheckFlags.Checked


        Dim strCriteryCont As String = GetContinentCriteryDxcc()

        ' Fills ArrayRef with pipe-delimited strings, split below as code|name|prefix|marker,
        ' filtered by continent and the deleted-entity check box.
        BBL.ObjDxcc.GetDXCCCountry(CheckDeleted.Checked, strCriteryCont, ArrayRef)

        If CheckedCont.GetItemChecked(3) = True Then
            ' The trailing pipe makes an empty fourth field, so parCOuntry(3) below exists for
            ' this added entry too.
            ArrayRef.Add("996" & "|" & "KOSOVO (CQDX ONLY)" & "|" & "Z6" & "|")
        End If

        gAW.GridAward.Rows.Add(ArrayRef.Count)
        gAW.GridAward.Columns("ENTITY").HeaderText = "ENTITY" & " (" & CStr(ArrayRef.Count) & ")"

        ' The Short index and CShort limit the list to 32767 entries.
        For I As Short = 0 To CShort(ArrayRef.Count - 1)
            Application.DoEvents()
            Dim parCOuntry As String() = ArrayRef(I).ToString.Split(CType("|", Char))
            InityCOUNTRY = parCOuntry(1)
            InityPrefiso = parCOuntry(2)
            ' A non-numeric code throws here.
            CodeDXCC = CType(parCOuntry(0), Short)


            gAW.GridAward.Rows(I).Cells("ENTITY").Value = InityCOUNTRY
            ' A "*" in the fourth field shows the entity name in red; otherwise it is black.
            If parCOuntry(3).ToString.Contains("*") Then
                gAW.GridAward.Rows(I).Cells("ENTITY").Style.ForeColor = Color.Red
            Else
                gAW.GridAward.Rows(I).Cells("ENTITY").Style.ForeColor = Color.Black
            End If

            gAW.GridAward.Rows(I).Cells("pfx").Value = InityPrefiso
            gAW.GridAward.Rows(I).Cells("CODEDXCC").Value = CodeDXCC

            If CheckFlags.Checked = True Then
                ' The flag is looked up by "_" plus the code, e.g. "_996".
                gAW.GridAward.Rows(I).Cells("FLAG").Value = BBL.LoadFlagCountry("_" & CStr(CodeDXCC))
            End If

        Next
    End Sub

    ''' <summary>
    ''' Replaces a named column with a read-only, zoomed image column of the same name and
    ''' DataPropertyName and a blank header. The named column must already exist for Remove.
    ''' </summary>
    Private Sub ImageColumnCQDX(ByVal strColumnName As String)
        Dim imgColumn As New DataGridViewImageColumn()
        imgColumn.DataPropertyName = strColumnName
        imgColumn.Name = strColumnName
        imgColumn.HeaderText = ""
        imgColumn.ReadOnly = True
        imgColumn.ImageLayout = DataGridViewImageCellLayout.Zoom
        gAW.GridAward.Columns.Remove(strColumnName)
        gAW.GridAward.Columns.Add(imgColumn)
    End Sub

    ''' <summary>
    ''' Returns a SELECT ending in a WHERE clause, so callers append " AND ..." filters. Returns ""
    ''' when the band, mode or continent criteria are empty.
    ''' </summary>
    Private Function GetQueryCQDX() As String
        Dim SqlMyLogTable As String = String.Empty
        Dim BandCriteri As String = GetBandCritery()
        Dim ModeCriteri As String = GetModeCritery()
        Dim PropCriteri As String = GetPropCritery()
        Dim ContCriteri As String = GetContinentCriteryLog()
        ' For DXCC_SAT the propagation criterion is replaced outright by PROP='SAT'.
        If MyAward = ClassAward.tipoAward.DXCC_SAT Then PropCriteri = "PROP='SAT'"

        If BandCriteri <> "" And ModeCriteri <> "" And ContCriteri <> "" Then
            SqlMyLogTable = "SELECT distinct mylog.id,mylog.codedxcc,mylog.banda,"
            SqlMyLogTable = SqlMyLogTable & "mylog.callsign,mylog.qslr,mylog.modo,awdtable.aCQDX"

            ' The EQSL join and its eqslr/lotwqslr columns are added only under these four
            ' options. The eqslr filters in GetTotalCQDXtable run only under OptOnlyeQsl and
            ' OpteQslAndQsl, both of which add this join.
            If OpteQslAndQsl.Checked = True Or OptOnlyeQsl.Checked = True Or OptOnlyLotw.Checked = True Or OptLotwAndQsl.Checked = True Then
                SqlMyLogTable = SqlMyLogTable & ",eqsl.eqslr,eqsl.lotwqslr"

                SqlMyLogTable = SqlMyLogTable & " FROM (mylog LEFT JOIN AWDTABLE ON"
                SqlMyLogTable = SqlMyLogTable & " AWDTABLE.aIDQSO=MYLOG.ID)"
                SqlMyLogTable = SqlMyLogTable & " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"

            Else
                SqlMyLogTable = SqlMyLogTable & " FROM mylog LEFT JOIN AWDTABLE ON"
                SqlMyLogTable = SqlMyLogTable & " AWDTABLE.aIDQSO=MYLOG.ID"
            End If


            SqlMyLogTable = SqlMyLogTable & " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND" & " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            SqlMyLogTable = SqlMyLogTable & " AND " & BandCriteri
            SqlMyLogTable = SqlMyLogTable & " AND " & ModeCriteri
            SqlMyLogTable = SqlMyLogTable & " AND " & ContCriteri

            ' Appended with no separating " AND ".
            SqlMyLogTable = SqlMyLogTable & GetDateCritery()

            If PropCriteri <> "" Then SqlMyLogTable = SqlMyLogTable & " AND " & PropCriteri

        End If
        Return SqlMyLogTable
    End Function

    ''' <summary>
    ''' Runs these passes in order: accredited (aCQDX='A'), confirmed according to the options,
    ''' unconfirmed (N or I), then a call with a new empty table. Each pass uses a fresh DataTable
    ''' that is disposed afterwards. nBandeWAZ accumulates across all passes and is read by
    ''' SommarioCQDXband at the end.
    ''' </summary>
    Private Sub GetTotalCQDXtable()
        BeginProcess()
        Dim nBandeWAZ As New ClassAward.BandeOM

        Try
            Dim myQuery As String = GetQueryCQDX()
            ' An empty query means a required criterion is missing. EndProcess pairs with
            ' BeginProcess on this exit, on the Catch exit and at the normal end.
            If myQuery = "" Then EndProcess() : Exit Sub
            CreaColonneCQDXBand()

            Dim TableLoC As New DataTable
            BBL.GetTableAwardInLog(myQuery & " AND aCQDX='A'", TableLoC, False)
            LoopCQDXBand(TableLoC, nBandeWAZ, "aCQDX", "A", "P")

            If TableLoC IsNot Nothing Then TableLoC.Dispose()

            ' OptOnlyLotw and OptLotwAndQsl have no branch here, so no confirmation pass runs
            ' under them.
            If OptOnlyQsl.Checked Then
                TableLoC = New DataTable
                BBL.GetTableAwardInLog(myQuery & " AND (qslr='Y' or qslr='D')", TableLoC, False)
                LoopCQDXBand(TableLoC, nBandeWAZ, "qslr", "Y", "D")

                If TableLoC IsNot Nothing Then TableLoC.Dispose()

            ElseIf OptOnlyeQsl.Checked Then
                TableLoC = New DataTable
                BBL.GetTableAwardInLog(myQuery & " AND (eqslr='Y')", TableLoC, False)
                LoopCQDXBand(TableLoC, nBandeWAZ, "eqslr", "Y", "")

                If TableLoC IsNot Nothing Then TableLoC.Dispose()

            ElseIf OpteQslAndQsl.Checked Then

                TableLoC = New DataTable

                ' Paper confirmations run before eQSL ones.
                BBL.GetTableAwardInLog(myQuery & " AND (qslr='Y' or qslr='D')", TableLoC, False)
                LoopCQDXBand(TableLoC, nBandeWAZ, "qslr", "Y", "D")

                If TableLoC IsNot Nothing Then TableLoC.Dispose()

                TableLoC = New DataTable
                BBL.GetTableAwardInLog(myQuery & " AND (eqslr='Y')", TableLoC, False)
                LoopCQDXBand(TableLoC, nBandeWAZ, "eqslr", "Y", "")

                If TableLoC IsNot Nothing Then TableLoC.Dispose()

            End If

            TableLoC = New DataTable
            BBL.GetTableAwardInLog(myQuery & " AND (qslr='N' or qslr='I')", TableLoC, False)
            LoopCQDXBand(TableLoC, nBandeWAZ, "qslr", "N", "")

            If TableLoC IsNot Nothing Then TableLoC.Dispose()

            TableLoC = New DataTable
            LoopCQDXBand(TableLoC, nBandeWAZ, "qslr", "", "I")

            If TableLoC IsNot Nothing Then TableLoC.Dispose()

        Catch ex As Exception
            ' A failure ends the run without the sort, tab switch or summary.
            MessageBox.Show(ex.Message)
            EndProcess()
            Exit Sub
        End Try

        gAW.GridAward.Sort(gAW.GridAward.Columns("pfx"), System.ComponentModel.ListSortDirection.Ascending)

        TabControl1.SelectedTab = TabLista
        ' The summary reads the grid's colours and Tags as left by the passes.
        SommarioCQDXband(nBandeWAZ)

        EndProcess()
    End Sub


End Class
