' Builds SQL over the mylog table to tally WAIP award references, always limited to the current
' station call and log name plus the band, mode and date criteria. SetWaipList fills the award
' grid with each distinct reference. GetTotalWAIP_Mixed_Table then runs one query per confirmation
' state: award-table entries marked 'A', then paper and/or eQSL confirmations depending on the
' selected option, then unconfirmed QSOs. Each result goes to LoopWAIP_Mixed together with one
' shared BandeOM accumulator, and the summary and bonus data are built from that accumulator after
' all passes.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    Private Function GetQueryWAIP_Mode(ParMode As String) As String
        Dim sSql As String = String.Empty
        Dim sQueryMode As String = GetModeCritery()
        Dim sQueryBand As String = GetBandCritery()
        ' Without a mode or band criterion the result is an empty string, which callers take as
        ' nothing to query.
        If sQueryMode <> "" And sQueryBand <> "" Then
            sSql = "SELECT distinct mylog.id,mylog.waip,mylog.banda,"
            sSql &= "mylog.datautc as data1,mylog.datautc as data2,"
            sSql &= "mylog.callsign,mylog.qslr,mylog.modo,awdtable.aWAIP"
            ' The eqsl table is joined only for the two eQSL options, so eqsl.eqslr is present in
            ' the result only when those options can use it.
            If OpteQslAndQsl.Checked = True Or OptOnlyeQsl.Checked = True Then
                sSql &= ",eqsl.eqslr"
                sSql &= " FROM (mylog LEFT JOIN AWDTABLE ON"
                sSql &= " AWDTABLE.aIDQSO=MYLOG.ID)"
                sSql &= " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            Else
                sSql &= " FROM mylog LEFT JOIN AWDTABLE ON"
                sSql &= " AWDTABLE.aIDQSO=MYLOG.ID"
            End If
            sSql = sSql & " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            sSql &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & ""
            sSql = sSql & " AND " & sQueryMode
            sSql = sSql & " AND " & sQueryBand
            ' QSOs without a WAIP reference are dropped, since they cannot count toward the award.
            sSql &= " AND mylog.WAIP <>''"
            ' Unlike the mode and band criteria, no AND is added here before the date criterion is
            ' appended.
            sSql &= GetDateCritery()
        End If
        GetQueryWAIP_Mode = sSql
    End Function
    Private Sub SetWaipList()
        Try

            Dim sSql As String = String.Empty
            Dim sParBand As String = GetBandCritery()
            Dim sParMode As String = GetModeCritery()
            Dim dtAwd As New DataTable
            ' If either criterion is empty, no query runs and the grid is left untouched.
            If sParBand <> "" And sParMode <> "" Then
                sSql = "SELECT distinct waip FROM mylog"
                sSql = sSql & " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
                sSql &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & ""
                sSql = sSql & " AND " & sParBand
                sSql = sSql & " AND " & sParMode
                sSql &= " AND WAIP <>''"
                sSql &= GetDateCritery()
                sSql &= " order by waip asc"
                BBL.GetTableAwardInLog(sSql, dtAwd, False)
                If dtAwd IsNot Nothing AndAlso dtAwd.Rows.Count > 0 Then
                    ' All rows are added in one call and then filled from index zero, which lines
                    ' up with the ordered query rows only when the grid had no rows beforehand.
                    gAW.GridAward.Rows.Add(dtAwd.Rows.Count)
                    For i As Short = 0 To dtAwd.Rows.Count - 1
                        gAW.GridAward.Rows(i).Cells("ref").Value = dtAwd.Rows.Item(i).Item("waip").ToString
                        If InStr(dtAwd.Rows.Item(i).Item("waip").ToString, "DELETED") > 0 Then
                            gAW.GridAward.Rows(i).Cells("ref").Style.ForeColor = Color.Red
                        End If
                    Next

                End If
            End If
        Catch ex As Exception
            ' Errors are only shown in a message box, so the grid may be left partly filled.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try

    End Sub
    Private Sub GetTotalWAIP_Mixed_Table()
        Dim bandaOM As New ClassAward.BandeOM
        ' BeginProcess is matched by EndProcess both on the early exit and at the normal end.
        BeginProcess()
        Try
            Dim sQuery As String = GetQueryWAIP_Mixed()
            Dim dtAwd As New DataTable
            If sQuery = "" Then
                EndProcess()
                Exit Sub
            End If
            ' The columns are created before SetWaipList writes to the grid's ref cells.
            CreaColonneWAIP_Mixed()
            SetWaipList()
            ' The last two arguments pair a status with a code: "A" for award-table entries,
            ' "Y","D" for paper, "Y","E" for eQSL, and "N","I" for unconfirmed.
            BBL.GetTableAwardInLog(sQuery & " AND aWAIP='A'", dtAwd, False)
            LoopWAIP_Mixed(dtAwd, bandaOM, "A", "")

            If dtAwd IsNot Nothing Then dtAwd.Dispose()
            If OptOnlyQsl.Checked = True Then
                dtAwd = New DataTable
                BBL.GetTableAwardInLog(sQuery & " AND (qslr='Y' or qslr='D')", dtAwd, False)
                LoopWAIP_Mixed(dtAwd, bandaOM, "Y", "D")
            ElseIf OptOnlyeQsl.Checked = True Then
                dtAwd = New DataTable
                BBL.GetTableAwardInLog(sQuery & " AND (eqslr='Y')", dtAwd, False)
                LoopWAIP_Mixed(dtAwd, bandaOM, "Y", "E")
            ElseIf OpteQslAndQsl.Checked = True Then
                dtAwd = New DataTable
                BBL.GetTableAwardInLog(sQuery & " AND (eqslr='Y')", dtAwd, False)
                LoopWAIP_Mixed(dtAwd, bandaOM, "Y", "E")
                If dtAwd IsNot Nothing Then dtAwd.Dispose()
                dtAwd = New DataTable
                BBL.GetTableAwardInLog(sQuery &
                                       " AND (qslr='Y' or qslr='D')",
                                       dtAwd, False)
                LoopWAIP_Mixed(dtAwd, bandaOM, "Y", "D")
            End If

            If dtAwd IsNot Nothing Then dtAwd.Dispose()
            dtAwd = New DataTable
            ' Unconfirmed QSOs are always passed last, whichever option is selected.
            BBL.GetTableAwardInLog(sQuery & " AND (qslr='N' or qslr='I')", dtAwd, False)
            LoopWAIP_Mixed(dtAwd, bandaOM, "N", "I")
            If dtAwd IsNot Nothing Then dtAwd.Dispose()
        Catch ex As Exception

        End Try
        ' Because the Catch above is empty, these steps still run after a failed query, so
        ' EndProcess is still reached.
        TabControl1.SelectedTab = TabLista
        SommarioWAIP_Mixed(bandaOM)

        LoadBonusObject(bandaOM)
        ListDetails.Columns.Add("PROVINCE", 200)
        EndProcess()


    End Sub
End Class
