' Builds a grid of zones 1 to 40 and fills it from the log for the zone award. CreaColonneWAZ lays
' out the grid, and GetTotalWAZtable drives the run: it builds a query, loads matching log rows
' into a DataTable, and runs LoopWAZ passes chosen by the QSL option buttons. It then hands bnd to
' SommarioWAZ. BeginProcess and EndProcess bracket the work, except on the empty-query exit.
Imports BBlogger.ClassAward
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    '*******************************************************************************
    '*                     WAZ
    '*******************************************************************************
    Private Sub CreaColonneWAZ()
        Dim G As DataGridView = gAW.GridAward
        ' Thirty ID columns take indices 0 to 29. "waz" is index 30, and the thirty band columns
        ' take indices 31 to 60, so the hiding loops below depend on this exact order.
        G.Columns.Add("ID2190", "ID2190")
        G.Columns.Add("ID630", "ID630")
        G.Columns.Add("ID560", "ID560")
        G.Columns.Add("ID160", "ID160")
        G.Columns.Add("ID80", "ID80")
        G.Columns.Add("ID60", "ID60")
        G.Columns.Add("ID40", "ID40")
        G.Columns.Add("ID30", "ID30")
        G.Columns.Add("ID20", "ID20")
        G.Columns.Add("ID17", "ID17")
        G.Columns.Add("ID15", "ID15")
        G.Columns.Add("ID12", "ID12")
        G.Columns.Add("ID10", "ID10")
        G.Columns.Add("ID8", "ID8")
        G.Columns.Add("ID6", "ID6")
        G.Columns.Add("ID4", "ID4")
        G.Columns.Add("ID2", "ID2")
        G.Columns.Add("ID125", "ID125")
        G.Columns.Add("ID700", "ID700")
        G.Columns.Add("ID330", "ID330")
        G.Columns.Add("ID230", "ID230")
        G.Columns.Add("ID130", "ID130")
        G.Columns.Add("ID900", "ID900")
        G.Columns.Add("ID600", "ID600")
        G.Columns.Add("ID300", "ID300")
        G.Columns.Add("ID1200", "ID1200")
        G.Columns.Add("ID6000", "ID6000")
        G.Columns.Add("ID4000", "ID4000")
        G.Columns.Add("ID2000", "ID2000")
        G.Columns.Add("ID1000", "ID1000")
        G.Columns.Add("waz", "Zone")
        G.Columns.Add("_2190M", "2190 Mt")
        G.Columns.Add("_630M", "630 Mt")
        G.Columns.Add("_560M", "560 Mt")
        G.Columns.Add("_160M", "160 Mt")
        G.Columns.Add("_80M", "80 Mt")
        G.Columns.Add("_60M", "60 Mt")
        G.Columns.Add("_40M", "40 Mt")
        G.Columns.Add("_30M", "30 Mt")
        G.Columns.Add("_20M", "20 Mt")
        G.Columns.Add("_17M", "17 Mt")
        G.Columns.Add("_15M", "15 Mt")
        G.Columns.Add("_12M", "12 Mt")
        G.Columns.Add("_10M", "10 Mt")
        G.Columns.Add("_8M", "8 Mt")
        G.Columns.Add("_6M", "6 Mt")
        G.Columns.Add("_4M", "4 Mt")
        G.Columns.Add("_2M", "2 Mt")
        G.Columns.Add("_125CM", "1.25 Mt")
        G.Columns.Add("_70CM", "70 Cm")
        G.Columns.Add("_33CM", "33 Cm")
        G.Columns.Add("_23CM", "23 Cm")
        G.Columns.Add("_13CM", "13 Cm")
        G.Columns.Add("_9CM", "9 Cm")
        G.Columns.Add("_6CM", "6 Cm")
        G.Columns.Add("_3CM", "3 Cm")
        G.Columns.Add("_12MM", "1.25 Cm")
        G.Columns.Add("_6MM", "6 Mm")
        G.Columns.Add("_4MM", "4 Mm")
        G.Columns.Add("_2MM", "2 Mm")
        G.Columns.Add("_1MM", "1 Mm")
        ' Together with the next loop, this hides every column except "waz" at index 30, so only
        ' the Zone column stays visible.
        For i As Short = 0 To 29
            G.Columns.Item(i).Visible = False
        Next

        For i As Short = 31 To 60
            G.Columns.Item(i).Visible = False
        Next

        ' Only the local reference is cleared; the grid keeps the columns just added.
        G = Nothing
        gAW.GridAward.Rows.Add(40)

        ' Each row gets a zone number one higher than its index, so row 0 shows 1 and row 39 shows
        ' 40.
        For i As Short = 0 To 39
            gAW.GridAward.Rows(i).Cells("waz").Value = i + 1
        Next
    End Sub

    Private Sub GetTotalWAZtable()

        BeginProcess()
        Dim bnd As BandeOM
        Try
            ' The grid is laid out before the query is checked, so the empty-query exit below
            ' still leaves the zone rows in place.
            CreaColonneWAZ()
            Dim query As String = GetQueryWAZ()
            ' On an empty query the method returns early. It hides the bar and resets the cursor
            ' here, and skips EndProcess, the tab switch and SommarioWAZ.
            If query = "" Then
                PBarAwd.Visible = False
                Me.Cursor = Cursors.Default
                Return
            End If
            Dim dt As New DataTable
            BBL.GetTableAwardInLog(query, dt, False)
            If dt Is Nothing = False Then
                Dim nomiPaesi As New ArrayList
                ' The list from GetWazCountry replaces the empty ArrayList. The extra name added
                ' next is then passed to every LoopWAZ call.
                nomiPaesi = BBL.ObjDxcc.GetWazCountry()
                nomiPaesi.Add("KOSOVO (CQDX ONLY)")
                'calcolo stati confermati + yes label
                LoopWAZ(dt, bnd, Color.Cyan, "awaz", "A", nomiPaesi)
                ' Only the first checked option in this chain adds passes. If none is checked,
                ' only the "A" pass and the final "N" pass run.
                If OptOnlyQsl.Checked Then
                    LoopWAZ(dt, bnd, Color.LightGreen, "qslr", "Y", nomiPaesi)
                    LoopWAZ(dt, bnd, Color.LightGreen, "qslr", "D", nomiPaesi)
                ElseIf OptOnlyeQsl.Checked Then
                    LoopWAZ(dt, bnd, Color.Yellow, "eqslr", "Y", nomiPaesi)
                    LoopWAZ(dt, bnd, Color.OrangeRed, "qslr", "Y", nomiPaesi)
                    LoopWAZ(dt, bnd, Color.OrangeRed, "qslr", "D", nomiPaesi)
                ElseIf OpteQslAndQsl.Checked Then
                    LoopWAZ(dt, bnd, Color.LightGreen, "qslr", "Y", nomiPaesi)
                    LoopWAZ(dt, bnd, Color.LightGreen, "qslr", "D", nomiPaesi)
                    LoopWAZ(dt, bnd, Color.Yellow, "eqslr", "Y", nomiPaesi)
                ElseIf OptOnlyLotw.Checked Then
                    LoopWAZ(dt, bnd, Color.Yellow, "lotwqslr", "Y", nomiPaesi)
                End If
                ' Whichever option is selected, this "qslr" = "N" pass runs last on the same
                ' table.
                LoopWAZ(dt, bnd, Color.OrangeRed, "qslr", "N", nomiPaesi)
                dt.Dispose()
            End If
        Catch ex As Exception
        End Try

        ' Any exception from the Try block is caught with no action, so EndProcess, the tab switch
        ' and SommarioWAZ still run afterwards.
        EndProcess()
        TabControl1.SelectedTab = TabLista
        SommarioWAZ(bnd)
    End Sub

End Class
