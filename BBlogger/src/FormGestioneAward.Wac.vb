' Builds the worked-all-continents view of the award grid from the current log. CreaColonneWAC
' resets the grid to hidden ID columns, a Continent column, hidden band columns and one row per
' continent. GetQueryWAC builds a query that spreads each contact's callsign into the column for
' its band. GetTotalWACtable runs that query and makes three LoopWAC passes over the result, for
' award, confirmed and unconfirmed contacts. It then sorts the grid, switches to the list tab and
' calls SommarioWAC.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    Private Sub CreaColonneWAC()
        With gAW.GridAward

            ' The 30 ID columns take indices 0 to 29, CONT takes 30 and the 30 band columns take
            ' 31 to 60. The hiding loops below rely on this order and assume the grid had no
            ' columns before this call.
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


            .Columns.Add("CONT", "Continent")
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
            .Columns.Add("_125CM", "125 Cm")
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

            ' Hides every ID column (0 to 29).
            For X As Short = 0 To 29
                .Columns(X).Visible = False
            Next

            ' Hides every band column (31 to 60), so only Continent is visible when this method
            ' finishes.
            For X As Short = 31 To 60
                .Columns(X).Visible = False
            Next

            ' Adds one row per continent, in the same order as the six codes AF, AS, EU, NA, OC
            ' and SA that the query filters on. Rows 0 to 5 are these new rows only if the grid
            ' had no rows before.
            .Rows.Add(6)
            .Rows(0).Cells("CONT").Value = "Africa"
            .Rows(1).Cells("CONT").Value = "Asia"
            .Rows(2).Cells("CONT").Value = "Europe"
            .Rows(3).Cells("CONT").Value = "North America"
            .Rows(4).Cells("CONT").Value = "Oceania"
            .Rows(5).Cells("CONT").Value = "South America"

        End With


    End Sub


    ''' <summary>
    ''' Returns an empty string when no band or no mode criterion is selected. The caller treats
    ''' that as the signal to stop.
    ''' </summary>
    Private Function GetQueryWAC() As String
        Dim strQuery As String = String.Empty
        Dim banda As String = GetBandCritery()
        Dim Mode As String = GetModeCritery()


        If banda <> "" And Mode <> "" Then
            strQuery = "SELECT mylog.id,mylog.WAC,mylog.qslr,"
            ' Each IIf puts the callsign under an alias named after its band when the row's BANDA
            ' matches, and otherwise puts an empty string there. For example, a 20m contact fills
            ' only the 20m alias, and every other band alias is ''.
            strQuery &= "IIf(mylog.BANDA='2190m',CALLSIGN,'') AS 2190m,"
            strQuery &= "IIf(mylog.BANDA='630m',CALLSIGN,'') AS 630m,"
            strQuery &= "IIf(mylog.BANDA='560m',CALLSIGN,'') AS 560m,"
            strQuery &= "IIf(mylog.BANDA='160m',CALLSIGN,'') AS 160m,"
            strQuery &= "IIf(mylog.BANDA='80m',CALLSIGN,'') AS 80m,"
            strQuery &= "IIf(mylog.BANDA='60m',CALLSIGN,'') AS 60m,"
            strQuery &= "IIf(mylog.BANDA='40m',CALLSIGN,'') AS 40m,"
            strQuery &= "IIf(mylog.BANDA='30m',CALLSIGN,'') AS 30m,"
            strQuery &= "IIf(mylog.BANDA='20m',CALLSIGN,'') AS 20m,"
            strQuery &= "IIf(mylog.BANDA='17m',CALLSIGN,'') AS 17m,"
            strQuery &= "IIf(mylog.BANDA='15m',CALLSIGN,'') AS 15m,"
            strQuery &= "IIf(mylog.BANDA='12m',CALLSIGN,'') AS 12m,"
            strQuery &= "IIf(mylog.BANDA='10m',CALLSIGN,'') AS 10m,"
            strQuery &= "IIf(mylog.BANDA='8m',CALLSIGN,'') AS 8m,"
            strQuery &= "IIf(mylog.BANDA='6m',CALLSIGN,'') AS 6m,"
            strQuery &= "IIf(mylog.BANDA='4m',CALLSIGN,'') AS 4m,"
            strQuery &= "IIf(mylog.BANDA='2m',CALLSIGN,'') AS 2m,"
            strQuery &= "IIf(mylog.BANDA='125cm',CALLSIGN,'') AS 125cm,"
            strQuery &= "IIf(mylog.BANDA='70cm',CALLSIGN,'') AS 70cm,"
            strQuery &= "IIf(mylog.BANDA='33cm',CALLSIGN,'') AS 33cm,"
            strQuery &= "IIf(mylog.BANDA='23cm',CALLSIGN,'') AS 23cm,"
            strQuery &= "IIf(mylog.BANDA='13cm',CALLSIGN,'') AS 13cm,"
            strQuery &= "IIf(mylog.BANDA='9cm',CALLSIGN,'') AS 9cm,"
            strQuery &= "IIf(mylog.BANDA='6cm',CALLSIGN,'') AS 6cm,"
            strQuery &= "IIf(mylog.BANDA='3cm',CALLSIGN,'') AS 3cm,"
            strQuery &= "IIf(mylog.BANDA='12mm',CALLSIGN,'') AS 12mm,"
            strQuery &= "IIf(mylog.BANDA='6mm',CALLSIGN,'') AS 6mm,"
            strQuery &= "IIf(mylog.BANDA='4mm',CALLSIGN,'') AS 4mm,"
            strQuery &= "IIf(mylog.BANDA='2mm',CALLSIGN,'') AS 2mm,"
            strQuery &= "IIf(mylog.BANDA='1mm',CALLSIGN,'') AS 1mm,"

            ' Adds award-table fields. Because the join is a LEFT JOIN, log rows with no matching
            ' AWDTABLE record are still returned, and these two fields are then null.
            strQuery &= "awdtable.awac,awdtable.adxcc"

            strQuery &= " FROM mylog LEFT JOIN AWDTABLE ON"
            strQuery &= " AWDTABLE.aIDQSO=MYLOG.ID"


            ' Limits the rows to the current operator's callsign and log name, and to the six
            ' continent codes that match the grid rows.
            strQuery &= " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND "
            strQuery &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND "
            strQuery &= " (mylog.WAC='AF' OR mylog.WAC='AS' OR mylog.WAC='EU' OR"
            strQuery &= " mylog.WAC='NA' OR mylog.WAC='OC' OR mylog.WAC='SA')"

            strQuery &= " AND " & banda

            strQuery &= " AND " & Mode

            ' The date criterion is appended with no separator. GetDateCritery must therefore
            ' return either an empty string or text that starts with its own connector.
            strQuery &= GetDateCritery()
        End If

        Return strQuery

    End Function

    Private Sub GetTotalWACtable()
        BeginProcess()
        Dim SoloBandeOm As ClassAward.BandeOM
        With SoloBandeOm
            Try
                CreaColonneWAC()
                Dim strQuery As String = GetQueryWAC()

                ' An empty query means band or mode was not chosen. The method resets the progress
                ' bar and cursor itself and returns before the sort, tab switch and summary.
                If strQuery = "" Then
                    PBarAwd.Visible = False
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If

                Dim myTableLog As New DataTable

                ' Fills myTableLog with the rows returned by strQuery.
                BBL.GetTableAwardInLog(strQuery, myTableLog, False)

                If Not myTableLog Is Nothing Then
                    ' Three passes over the same table: aWAC equal to "A" is marked "A", qslr
                    ' equal to "Y" is marked "D", and qslr equal to "N" is marked "I".
                    LoopWAC(myTableLog, SoloBandeOm, "aWAC", "A", "A")
                    LoopWAC(myTableLog, SoloBandeOm, "qslr", "Y", "D")
                    LoopWAC(myTableLog, SoloBandeOm, "qslr", "N", "I")
                    myTableLog.Dispose()
                End If

            Catch ex As Exception
                EndProcess()
                System.Windows.Forms.MessageBox.Show(ex.Message)
                Exit Sub
            End Try
        End With

        EndProcess()

        ' Sorts the rows by continent name. The rows were added in alphabetical order, so
        ' ascending order keeps them in that order.
        gAW.GridAward.Sort(gAW.GridAward.Columns("CONT"), System.ComponentModel.ListSortDirection.Ascending)
        TabControl1.SelectedTab = TabLista
        ' Runs after the grid is filled, so the summary works from the final marks.
        SommarioWAC(SoloBandeOm)


    End Sub

End Class
