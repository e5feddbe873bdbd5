' Builds the WWFF award view for the current log from the QSOs whose wff field contains the award
' name, filtered by the band, mode, continent and date criteria. The grid gets one row per
' reference, followed by summary counts. CalcolaDerivatiWWFF calls GetQuery_WFF three times, each
' with a looser extra filter, and hands each result to Loop_Regionali_WFF. Across those passes the
' loop shares one BandeOM counter object and a one-column table of references already shown. The
' DocExcel button then exports the filled grid to a spreadsheet.
#Region "Directives"

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports BBlogger.ClassAward
Imports BBlogger.ClassBBlogger
Imports System.Windows.Forms

#End Region

Partial Public Class FormGestioneMyAward
    Inherits System.Windows.Forms.Form

#Region "Private Member"
#End Region


#Region "AWARD WFF"

    ''' <summary>
    ''' Returns an empty string unless the band, mode and continent criteria are all non-empty. arg
    ''' is inserted after the date criterion and before ORDER BY, so it must start with its own AND,
    ''' as in " and L.awd_grant='A'".
    ''' </summary>
    Private Function GetQuery_WFF(arg As String) As String

        Dim str As String = String.Empty

        Dim app_criteryBand As String = GetBandCritery()
        Dim app_criteryMode As String = GetModeCritery()
        Dim app_criteryContinent As String = GetContinentCriteryLog()

        If app_criteryBand <> "" And app_criteryMode <> "" And app_criteryContinent <> "" Then
            ' datautc is selected twice, as data1 and data2, so the loop can format one as the
            ' date and the other as the time of the same QSO.
            str = "select mylog.id,mylog.datautc as data1,mylog.datautc as data2,mylog.wff,"
            str += "mylog.callsign,mylog.banda,mylog.modo,mylog.qslr,L.awd_ref,L.awd_grant"
            ' EQSL is joined only under the two eQSL options, so the eqslr column exists only
            ' then, and the loop reads it only under those same options.
            If OpteQslAndQsl.Checked Or OptOnlyeQsl.Checked Then
                str += ",eqsl.eqslr"
                str += " FROM (mylog LEFT JOIN LogMYAWARDS L ON l.idqso=mylog.id)"
                str += " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            Else
                str += " FROM mylog LEFT JOIN LogMYAWARDS L ON l.idqso=mylog.id"

            End If

            str += " where mylog.MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            str += " mylog.LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            str += " AND " & app_criteryContinent
            str += " AND " & app_criteryBand
            str += " AND " & app_criteryMode
            ' Single quotes in the award name are doubled before embedding. instr keeps any QSO
            ' whose wff field contains the name anywhere.
            str += " and instr(mylog.wff,'" & Replace(myAward.AWD_NAME & "", "'", "''") & "') >0 "
            str += GetDateCritery()
            str += arg
            str += " ORDER BY datautc ASC"

        End If

        Return str
    End Function
    ''' <summary>
    ''' The three passes run from the strongest status to the weakest. Because a reference already
    ''' shown is skipped, each reference keeps the best status it reached.
    ''' </summary>
    Private Sub CalcolaDerivatiWWFF()

        BeginProcess()

        Dim Ord_ As BandeOM = New BandeOM
        Try


            CreaColonne_WFF()

            Dim str As String = ""
            Dim tabLogmyaward As DataTable = Nothing
            Dim Tabella As New DataTable
            Tabella.Columns.Add("R", GetType(String))

            ' First pass: references already granted, so they claim their grid row before any
            ' lower-status QSO of the same reference.
            str = GetQuery_WFF(" and L.awd_grant='A'")
            tabLogmyaward = New DataTable
            BBL.GetTableAwardInLog(str, tabLogmyaward, False)
            Loop_Regionali_WFF(Ord_, tabLogmyaward, Tabella)

            tabLogmyaward.Dispose()

            ' Second pass: QSOs with a paper QSL received ('Y' or 'D'). References added in the
            ' first pass are skipped.
            str = GetQuery_WFF(" and (mylog.qslr='Y' or mylog.qslr='D')")
            tabLogmyaward = New DataTable
            BBL.GetTableAwardInLog(str, tabLogmyaward, False)
            Loop_Regionali_WFF(Ord_, tabLogmyaward, Tabella)

            tabLogmyaward.Dispose()


            ' Last pass, with no extra filter: every remaining reference is added from its
            ' earliest QSO, since rows come back ordered by datautc.
            str = GetQuery_WFF("")
            tabLogmyaward = New DataTable
            BBL.GetTableAwardInLog(str, tabLogmyaward, False)
            Loop_Regionali_WFF(Ord_, tabLogmyaward, Tabella)

            tabLogmyaward.Dispose()

            gAW.GridAward.Sort(gAW.GridAward.Columns("ref"), ListSortDirection.Ascending)

        Catch ex As Exception

        End Try

        ' The totals read the counters filled so far, even if a pass threw, because the exception
        ' above is swallowed. Example with OptOnlyQsl: 3 granted and confirmed, 2 confirmed by
        ' QSL, 4 unconfirmed give collegate 9 = 5 confirmed + 4 unconfirmed, with 3 accreditate
        ' and 6 non accreditate.
        InsertAwardInfo(BBL.GetResource("Str_RefCollegate") & " : " & (Ord_.TotQslY + Ord_.TotQslN), TipoCalcoloAward.TotColl, tipoAward.CUSTOMIZE, NomiColonne.IDALL, Nothing, "", "")

        InsertAwardInfo(BBL.GetResource("Str_RefConfermate") & " : " & Ord_.TotQslY, TipoCalcoloAward.TotQslY, tipoAward.CUSTOMIZE, NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_RefNonConfermate") & " : " & Ord_.TotQslN, TipoCalcoloAward.TotQslN, tipoAward.CUSTOMIZE, NomiColonne.IDALL, Nothing, "", "")

        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & Ord_.TotQslAcc, TipoCalcoloAward.TotQslAcc, tipoAward.CUSTOMIZE, NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditate") & " : " & Ord_.NAAcc, TipoCalcoloAward.TotQslNotAcc, tipoAward.CUSTOMIZE, NomiColonne.IDALL, Nothing, "", "")

        EndProcess()

        TabControl1.SelectedTab = TabLista

        ' The detail list gets a narrow reference column and a wide callsign column, and the
        ' credit buttons become usable once results exist.
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
        BtnSetAllCredits.Visible = True
        BtnResetCredit.Visible = True

    End Sub

    ''' <summary>
    ''' For each QSO row whose reference is not yet in ParTabella, adds one grid row and updates
    ''' ParBand. ParBand is passed ByRef and shared across passes, so its counters accumulate.
    ''' </summary>
    Private Sub Loop_Regionali_WFF(ByRef ParBand As BandeOM, ParTable As DataTable, ParTabella As DataTable)
        Try
            Dim criter As String = ""
            Dim flagcolor As Boolean = False

            Dim oAward As ClassAward
            Dim row As DataRow
            oAward = New ClassAward

            If Not ParTable Is Nothing Then
                For Each myRow As DataRow In ParTable.Rows
                    Application.DoEvents()
                    flagcolor = False
                    ' CTsql quotes the reference for the DataTable.Select filter on column R. A
                    ' match means the reference was already shown, by this pass or an earlier one.
                    criter = "R=" & CTsql(myRow("wff").ToString) & ""

                    If ParTabella.Select(criter).Length > 0 Then
                        flagcolor = True
                    End If

                    If flagcolor = False Then

                        Dim row_ As New DataGridViewRow()

                        row_.CreateCells(gAW.GridAward)

                        row_.Cells(0).Value = myRow("id").ToString
                        ' data1 and data2 hold the same datautc value. One is shown as
                        ' day-month-year, the other as 24-hour time.
                        row_.Cells(1).Value = CDate(myRow("data1")).ToString("dd-MM-yyyy")
                        row_.Cells(2).Value = CDate(myRow("data2")).ToString("HH:mm")
                        row_.Cells(3).Value = myRow("callsign").ToString
                        row_.Cells(4).Value = myRow("banda").ToString
                        row_.Cells(5).Value = myRow("modo").ToString
                        row_.Cells(6).Value = myRow("wff").ToString
                        row_.Cells(7).Value = oAward.GetCustomerReferenceName(myRow("wff").ToString, tipoAward.WFF, 0, "")

                        ' Granted QSOs are coloured cyan and counted as accredited. QsoIsConfirmed
                        ' alone decides whether they count as confirmed.
                        If NTV(myRow("awd_grant"), "") = "A" Then
                            row_.Cells(3).Style.BackColor = Color.Cyan
                            ParBand.TotQslAcc += 1
                            If QsoIsConfirmed(myRow) Then
                                ParBand.TotQslY += 1
                                row_.Cells(3).Tag = "Y"
                            Else
                                ParBand.TotQslN += 1
                            End If

                        Else
                            ' Not granted: the selected confirmation option decides the colour.
                            ' Light green means a paper QSL 'Y' or 'D', yellow means eQSL 'Y', and
                            ' orange-red means unconfirmed. Each taken branch increments exactly
                            ' one of TotQslY or TotQslN.
                            If OptOnlyQsl.Checked Then
                                ParBand.NAAcc += 1

                                If myRow("qslr") & "" = "Y" Or myRow("qslr") & "" = "D" Then
                                    row_.Cells(3).Style.BackColor = Color.LightGreen
                                    ParBand.TotQslY += 1
                                    row_.Cells(3).Tag = "Y"
                                Else
                                    row_.Cells(3).Style.BackColor = Color.OrangeRed
                                    ParBand.TotQslN += 1
                                    row_.Cells(3).Tag = "N"
                                End If
                            ElseIf OptOnlyeQsl.Checked Then
                                ParBand.NAAcc += 1
                                If myRow("eqslr") & "" = "Y" Then
                                    row_.Cells(3).Style.BackColor = Color.Yellow
                                    ParBand.TotQslY += 1
                                    row_.Cells(3).Tag = "Y"
                                Else
                                    row_.Cells(3).Style.BackColor = Color.OrangeRed
                                    ParBand.TotQslN += 1
                                    row_.Cells(3).Tag = "N"
                                End If


                            ElseIf OpteQslAndQsl.Checked Then
                                ParBand.NAAcc += 1
                                If myRow("eqslr") & "" = "Y" Then
                                    row_.Cells(3).Style.BackColor = Color.Yellow
                                    ParBand.TotQslY += 1
                                    row_.Cells(3).Tag = "Y"

                                ElseIf myRow("qslr") & "" = "Y" Or myRow("qslr") & "" = "D" Then
                                    row_.Cells(3).Style.BackColor = Color.LightGreen
                                    ParBand.TotQslY += 1
                                    row_.Cells(3).Tag = "Y"
                                Else
                                    row_.Cells(3).Style.BackColor = Color.OrangeRed
                                    ParBand.TotQslN += 1
                                    row_.Cells(3).Tag = "N"
                                End If
                            End If
                        End If


                        gAW.GridAward.Rows.Add(row_)

                        ' Recording the reference makes later rows and later passes with the same
                        ' wff skip it.
                        row = ParTabella.NewRow()
                        row("R") = myRow("wff").ToString
                        ParTabella.Rows.Add(row)

                    End If


                Next
            End If

        Catch ex As Exception
            ' An exception stops the rest of this table. Rows and counts already added stay in
            ' place.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Exports the award grid to Excel or Calc depending on BBL.OptDocuments. It does nothing when
    ''' the grid is empty.
    ''' </summary>
    Private Sub DocExcelWkd_Click(sender As Object, e As EventArgs) Handles DocExcel.Click
        Try
            If gAW.GridAward.Rows.Count = 0 Then
                Return
            End If

            Dim RiproponiAncheQSl As Boolean = False
            ' The user's answer decides whether the export also includes the QSL data, passed as
            ' the first argument.
            If MsgBox(BBL.GetResource("String144"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                RiproponiAncheQSl = True
            End If

            BloccaForm()
            If BBL.OptDocuments = DOCUMENTI.MS Then
                StampaExcel(RiproponiAncheQSl, False)
            End If

            If BBL.OptDocuments = DOCUMENTI.OOP Then
                StampaScalc(RiproponiAncheQSl, False)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' SbloccaForm sits outside the Try, so the form is unlocked even when an export throws.
        ' The early Return happens before BloccaForm, so it leaves nothing locked.
        SbloccaForm()

    End Sub

End Class
