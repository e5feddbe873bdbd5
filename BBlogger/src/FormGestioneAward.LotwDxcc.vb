' Builds the DXCC award views of the award form from the award grid and from queries on the log.
' SommarioCQDXband walks an already filled grid and turns its cells into worked, confirmed and
' credited totals. GetTotalLotWDXCCtable first builds a fixed ten-column, seventeen-row table with
' CreaColonneLotwdxcc, then fills one named column per query through EsegueCalcoloDxccStatus. Each
' query is limited to the current VistaLogOM call and log name. SetBandModeLoTwDXCC presets the
' band, mode and continent check lists.
Option Strict Off

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form


#Region "DXCC"


    ''' <summary>
    ''' Only cells right of the "pfx" column count as contact cells. Totals go into nBand's fields
    ''' with +=, so they add to whatever nBand already holds. Example: 340 rows, 250 with a contact
    ''' cell and 200 of those tagged "Y", 150 of which have a cyan cell, give 90 not worked, 50
    ''' unconfirmed and 50 confirmed but not credited.
    ''' </summary>
    Private Sub SommarioCQDXband(ByVal nBand As ClassAward.BandeOM)
        Dim ColIdx As Short = gAW.GridAward.Columns("pfx").Index
        Dim HaveQso As Boolean = False
        Dim TotColl As Short = 0
        Dim pnt As Integer = 0
        Dim TotCntrForeach As Integer = gAW.GridAward.RowCount
        Dim NonColl As Boolean = False
        Dim TotNonCollNotAcc As Short = 0
        ' Each row is one entity, so TotCntrForeach minus TotColl is the count of those never
        ' worked.
        For Each rw As DataGridViewRow In gAW.GridAward.Rows
            HaveQso = False
            For Each dgvtmp As DataGridViewCell In rw.Cells
                pnt = gAW.GridAward.Columns.Item(dgvtmp.ColumnIndex).Index
                If pnt > ColIdx Then
                    If dgvtmp.Value IsNot Nothing Then
                        HaveQso = True
                        TotColl = TotColl + 1
                        If rw.Cells("codedxcc").Tag = "Y" Then
                            'cnfermato 
                            nBand.TotQslY += 1
                        End If
                        ' Stops at the first filled cell so a row worked on several bands is
                        ' counted once.
                        Exit For
                    End If
                End If
            Next
            If HaveQso Then
                'verifica accreditati zzone
                For Each dgvtmp As DataGridViewCell In rw.Cells
                    pnt = gAW.GridAward.Columns.Item(dgvtmp.ColumnIndex).Index
                    If pnt > ColIdx Then
                        If Not dgvtmp.Value Is Nothing And dgvtmp.Style.BackColor = Color.Cyan Then
                            nBand.TotQslAcc += 1
                            NonColl = True
                            Exit For
                        End If
                    End If
                Next
                ' NonColl is the flag set by the cyan search above, so this counts confirmed rows
                ' with no credited cell.
                If Not NonColl _
                    AndAlso rw.Cells("codedxcc").Tag = "Y" Then
                    TotNonCollNotAcc = TotNonCollNotAcc + 1

                End If
            End If
            ' Reset per row, otherwise one credited row would hide every later row from the
            ' not-credited count.
            NonColl = False
        Next
        InsertAwardInfo(BBL.GetResource("Str_Collegati") & " : " & TotColl, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_noncollegati") & " : " & TotCntrForeach - TotColl, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_Confermati") & " : " & nBand.TotQslY, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_NonConfermati") & " : " & (TotColl - nBand.TotQslY), ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & nBand.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") & " : " & TotNonCollNotAcc,
                        ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' The detail list columns are added only after the summary lines and Sommari have been
        ' written.
        Sommari(nBand, TotCntrForeach)
        ListDetails.Columns.Add("COUNTRY", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
    End Sub

    ''' <summary>
    ''' The fill methods address cells by these column names, so renaming a column here breaks them.
    ''' The rows follow a fixed order: four award modes, then bands from 160M to 2M.
    ''' </summary>
    Private Sub CreaColonneLotwdxcc()
        gAW.GridAward.AlternatingRowsDefaultCellStyle.BackColor = Color.OldLace
        gAW.GridAward.GridColor = Color.Navy
        gAW.GridAward.RowsDefaultCellStyle.BackColor = Color.Honeydew


        gAW.GridAward.Columns.Add("award", "Award")
        gAW.GridAward.Columns.Add("wkd", "WKD")
        gAW.GridAward.Columns.Add("papercfm", "CFM Paper")
        gAW.GridAward.Columns.Add("lotwcfm", "CFM LoTW")
        gAW.GridAward.Columns.Add("newpaper", "NEW Paper")
        gAW.GridAward.Columns.Add("newlotw", "NEW LoTW")
        gAW.GridAward.Columns.Add("lotwprocess", "LoTW in Process")
        gAW.GridAward.Columns.Add("dxccawarded", "DXCC Awarded")
        gAW.GridAward.Columns.Add("totalcfm", "CFM Total")
        gAW.GridAward.Columns.Add("currentcfm", "CFM Current")
        gAW.GridAward.RowsDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)
        gAW.GridAward.ColumnHeadersDefaultCellStyle.Font =
            New Font("Tahoma", 9, FontStyle.Bold)
        ' Adds the seventeen empty rows that the next lines label one by one.
        gAW.GridAward.Rows.Add(17)

        gAW.GridAward.Rows(0).Cells("award").Value = "MIXED"
        gAW.GridAward.Rows(1).Cells("award").Value = "CW"
        gAW.GridAward.Rows(2).Cells("award").Value = "PHONE"
        gAW.GridAward.Rows(3).Cells("award").Value = "DIGITAL"
        gAW.GridAward.Rows(4).Cells("award").Value = "160M"
        gAW.GridAward.Rows(5).Cells("award").Value = "80M"
        gAW.GridAward.Rows(6).Cells("award").Value = "40M"
        gAW.GridAward.Rows(7).Cells("award").Value = "30M"
        gAW.GridAward.Rows(8).Cells("award").Value = "20M"
        gAW.GridAward.Rows(9).Cells("award").Value = "17M"
        gAW.GridAward.Rows(10).Cells("award").Value = "15M"
        gAW.GridAward.Rows(11).Cells("award").Value = "12M"
        gAW.GridAward.Rows(12).Cells("award").Value = "10M"
        gAW.GridAward.Rows(13).Cells("award").Value = "8M"
        gAW.GridAward.Rows(14).Cells("award").Value = "6M"
        gAW.GridAward.Rows(15).Cells("award").Value = "4M"
        gAW.GridAward.Rows(16).Cells("award").Value = "2M"

        gAW.GridAward.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        gAW.GridAward.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells

        gAW.GridAward.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
        gAW.GridAward.CellBorderStyle = DataGridViewCellBorderStyle.Sunken

        ' Set the selection mode to highlight an entire row
        ' when any part of the row is selected. 
        gAW.GridAward.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    ''' <summary>
    ''' Clears bands and classic modes and checks every digital mode before Setting_HF_WARC runs.
    ''' Running it after the clearing keeps its choices from being undone. Classic modes 0, 1, 2, 5
    ''' and 6 and continents 0 to 6 are then checked. CheckedCont must hold at least seven items, or
    ''' SetItemChecked throws.
    ''' </summary>
    Private Sub SetBandModeLoTwDXCC()
        For gg As Int16 = 0 To CheckeBand.Items.Count - 1

            CheckeBand.SetItemChecked(gg, False)
        Next

        For gg As Int16 = 0 To CheckedClassicMode.Items.Count - 1
            CheckedClassicMode.SetItemChecked(gg, False)
        Next

        For gg As Int16 = 0 To CheckedDigiMode.Items.Count - 1

            CheckedDigiMode.SetItemChecked(gg, True)
        Next

        Setting_HF_WARC()

        CheckedClassicMode.SetItemChecked(0, True)
        CheckedClassicMode.SetItemChecked(1, True)
        CheckedClassicMode.SetItemChecked(2, True)
        CheckedClassicMode.SetItemChecked(5, True)
        CheckedClassicMode.SetItemChecked(6, True)

        CheckedCont.SetItemChecked(0, True)
        CheckedCont.SetItemChecked(1, True)
        CheckedCont.SetItemChecked(2, True)
        CheckedCont.SetItemChecked(3, True)
        CheckedCont.SetItemChecked(4, True)
        CheckedCont.SetItemChecked(5, True)
        CheckedCont.SetItemChecked(6, True)

    End Sub

    Private Sub GetTotalLotWDXCCtable()
        ' Any exception ends the steps early and is reported, so EndProcess still runs.
        BeginProcess()
        Try
            CreaColonneLotwdxcc()
            Application.DoEvents()
            ' The deleted-code list is fetched once and passed only to the count that excludes
            ' deleted entities.
            Dim nSQL As String = BBL.ObjDxcc.GetListOfDeletedCodeDxcc()
            ' Each step's own Try swallows its errors, so the outer Catch does not see a failed
            ' column and the next step still runs.
            GetTotalDxccWKD()
            Application.DoEvents()
            GetTotalDxccCFMpaper()
            Application.DoEvents()
            GetTotalDxccCFMlotw()
            Application.DoEvents()
            GetTotalDxccApplied()
            Application.DoEvents()
            GetTotalDxccAwarded()
            Application.DoEvents()
            GetTotalDxccAllConfirmedDeleted()
            Application.DoEvents()
            GetTotalDxccAllConfirmedNoDeleted(nSQL)
            Application.DoEvents()
            GetTotalDxccNewLotWNotYetCredited()
            Application.DoEvents()
            GetTotalDxccNewPaperNotYetCredited()
            Application.DoEvents()
            GetTotalCALLS()
            Application.DoEvents()
            ' Shown only when no exception escapes the steps above.
            BtnResetCredit.Visible = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        EndProcess()

        ' Switches to the list tab after EndProcess, even when a step failed.
        TabControl1.SelectedTab = TabLista
    End Sub


    ''' <summary>
    ''' The label shows the number of rows returned, which is the number of distinct callsigns in
    ''' the current call and log.
    ''' </summary>
    Private Sub GetTotalCALLS()

        Try
            Dim nSQL As String = "SELECT distinct callsign FROM mylog WHERE "

            nSQL = nSQL & " mycall=" & CTsql(VistaLogOM.MYCALL)

            nSQL = nSQL & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)


            Dim DtTmp As New DataTable

            BBL.GetTableAwardInLog(nSQL, DtTmp, True)
            ' The table is counted and disposed only when it is not Nothing; any error leaves the
            ' label unchanged.
            If DtTmp IsNot Nothing Then

                Me.UCstatus.LblCountCalls.Text = "UNIQUE CALLSIGNS = " & DtTmp.Rows.Count
                DtTmp.Dispose()
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Distinct DXCC codes below 900 in the current call and log fill the "wkd" column.
    ''' </summary>
    Private Sub GetTotalDxccWKD()
        Try
            Dim nSQL As String = "SELECT distinct codedxcc FROM mylog WHERE "

            nSQL = nSQL & " mycall=" & CTsql(VistaLogOM.MYCALL)

            nSQL = nSQL & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"

            EsegueCalcoloDxccStatus(nSQL.Trim, "wkd")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GetTotalDxccCFMpaper()
        Try
            Dim nSQL As String = "SELECT distinct codedxcc FROM mylog WHERE "

            nSQL = nSQL & " mycall=" & CTsql(VistaLogOM.MYCALL)

            nSQL = nSQL & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"

            ' Counts an entity as paper-confirmed when any of its contacts has qslr 'Y' or 'D'.
            nSQL = nSQL & " AND (mylog.qslr='Y' or mylog.qslr='D')"
            EsegueCalcoloDxccStatus(nSQL.Trim, "papercfm")

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The WHERE test on eqsl.lotwqslr drops log rows without a matching EQSL row, because a NULL
    ''' never equals 'Y'. The LEFT JOIN therefore keeps only contacts with a LoTW confirmation, and
    ''' their codes fill the "lotwcfm" column.
    ''' </summary>
    Private Sub GetTotalDxccCFMlotw()
        Try
            Dim nSQL As String = ""

            nSQL = "SELECT distinct codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"

            nSQL = nSQL & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)

            nSQL = nSQL & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"

            nSQL = nSQL & " AND (eqsl.lotwqslr='Y')"

            EsegueCalcoloDxccStatus(nSQL.Trim, "lotwcfm")
        Catch ex As Exception

        End Try
    End Sub


#End Region


End Class
