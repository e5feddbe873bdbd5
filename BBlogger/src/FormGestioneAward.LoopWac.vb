Imports BBlogger
Imports System.Data.OleDb

Namespace Global.BBlogger
Partial Public Class FormGestioneAward
    Inherits Form

#Region "WAC a color"
    ' Colora le Bande, alimenta le Totalizzazioni
    Private Sub LoopWAC(ByRef ParTable As DataTable,
                        ByRef ParBand As ClassAward.BandeOM,
                        ByVal QslRef As String,
                        ByVal QslValue1 As String,
                        ByVal QslValue2 As String)

        ' Only rows whose QslRef column equals QslValue1 or QslValue2 are used. Each such row sets
        ' its continent flag in ParBand. For every band column that is not empty, it fills the
        ' matching grid cell if that cell is still empty. Any exception ends the loop and shows its
        ' message, leaving the grid and ParBand as they were after the last row completed.
        Try

            ' Km is the grid row index set by the Select Case below: AF 0, AS 1, EU 2, NA 3, OC 4,
            ' SA 5. The grid rows must be in this order, or every contact lands on the wrong
            ' continent.
            Dim Km As Byte = 0

            ' With ParTable makes each .Rows below refer to the table passed in. A table with no
            ' rows runs no iteration and leaves the grid and every ParBand member as they came in.
            ' A ParTable of Nothing raises on .Rows, and the Catch shows the message instead.
            With ParTable
                ' Rows are taken in the table's current order in a single pass. Nothing here calls
                ' Application.DoEvents, so the form does not repaint until the last row has been
                ' handled or an exception ends the loop.
                For Each rowrd As DataRow In .Rows

                    ' & "" turns a DBNull in the QSL column into an empty string, so the
                    ' comparison does not raise. The colour and counters below are chosen by the
                    ' parameters, not by this row's value, so every row matched in one call gets
                    ' the same status. For example, a call with "A" and "Y" also shows the "Y"
                    ' rows in cyan and counts them in Acc.
                    If rowrd(QslRef) & "" = QslValue1 Or rowrd(QslRef) & "" = QslValue2 Then

                        ' The WAC value is compared as an Object with each code. A DBNull in WAC
                        ' cannot be compared with a string, so it raises and the Catch ends the
                        ' loop. A code with extra characters, such as "EU " with a trailing space,
                        ' falls to Case Else and the row is skipped.
                        Select Case rowrd("WAC")     ' mediante CASE WAC invece del km...aquindi non serve più utilizzare la colonna CONT.

                            ' ParBand is passed ByRef, so the caller sees the continent flags set
                            ' in these branches and the band counters raised below when LoopWAC
                            ' returns, whether BandeOM is a class or a structure.
                            Case "AF"
                                ' The continent flag is set for every matching row, even one whose
                                ' band columns are all empty. It is only ever set to 1 here, never
                                ' cleared.
                                ParBand.AFy = 1

                                ' Km is used directly as a row index into gAW.GridAward, so the
                                ' grid must already hold at least six rows before the call. If it
                                ' has fewer, Rows(Km) raises for the first contact on a missing
                                ' row and the Catch ends the loop.
                                Km = 0      ' AF

                            ' Each Case pairs one flag with one row index. If a branch set one
                            ' continent's flag but another continent's Km, the flags and the
                            ' filled grid row would disagree without any error.
                            Case "AS"
                                ' The flag marks presence, not a count. A second AS row in the
                                ' same call, or in a later call with other QSL values, leaves ASy
                                ' at 1.
                                ParBand.ASy = 1

                                ' Km is assigned only inside these Case branches and is not reset
                                ' at the start of each row, so it keeps the last matching
                                ' continent until the next row reassigns it.
                                Km = 1      ' AS

                            Case "EU"
                                ' EUy is raised as soon as the WAC code matches, before any band
                                ' is examined, so it is 1 even when every band cell on row 2 was
                                ' already filled by an earlier call.
                                ParBand.EUy = 1

                                ' Example: a matched row with WAC "EU", a value in 20m and every
                                ' other band column empty sets EUy, then writes only ID20 and _20M
                                ' on row 2, and raises only the 20m counters.
                                Km = 2      ' EU

                            Case "NA"
                                ParBand.NAy = 1

                                ' Rows 0 to 5 are addressed by fixed numbers rather than found by
                                ' a label in the grid, so NA contacts go to row 3 whatever text
                                ' that row shows.
                                Km = 3      ' NA

                            Case "OC"
                                ' The six flags are the only ParBand members set here that do not
                                ' depend on a band. Each is written as 1, so after a set of calls
                                ' their sum tells how many of the six codes were matched.
                                ParBand.OCy = 1

                                Km = 4      ' OC

                            Case "SA"
                                ParBand.SAy = 1

                                ' SA is row 5, the highest index used, so a grid of exactly six
                                ' rows (indices 0 to 5) is enough for every code.
                                Km = 5      ' SA

                            Case Else
                                ' Any other WAC value, including an empty string, skips the rest
                                ' of this row: no flag is set and no band is examined. Without
                                ' Continue For, the band tests would run with Km still holding the
                                ' previous matching row's continent, or 0 on the first row, and
                                ' the contact would fill a cell on the wrong continent.
                                Continue For

                        End Select

                        ' Unlike the QSL test, the band value is compared without & "". Band
                        ' columns must therefore hold strings rather than DBNull, otherwise the
                        ' comparison raises and the Catch ends the loop. One row fills every band
                        ' for which its column is not empty.
                        If rowrd("2190m") <> "" Then

                            ' Only the first matching row for each continent and band fills the
                            ' cell. Later rows in this call, and rows in later calls on the same
                            ' grid, leave it untouched. So the row order of ParTable and the order
                            ' of calls decide which contact and which status are shown. A cell
                            ' never written holds Nothing, which compares equal to String.Empty,
                            ' so the grid needs no pre-fill.
                            If gAW.GridAward.Rows(Km).Cells("_2190M").Value = String.Empty Then

                                ' The ID and the band value are written together, so the two cells
                                ' always describe the same row.
                                gAW.GridAward.Rows(Km).Cells("ID2190").Value = rowrd("ID")
                                ' The band column's own value is stored in the cell, and later
                                ' rows test that stored value to find the cell taken. A band value
                                ' made only of spaces passes the non-empty test above and also
                                ' blocks the cell.
                                gAW.GridAward.Rows(Km).Cells("_2190M").Value = rowrd("2190m")

                                ' Counters rise only when a cell is first filled, so they count
                                ' continents per band, not contacts. Each filled cell adds one to
                                ' Y or to N, or to neither, so with an empty grid and zeroed
                                ' counters Y plus N for a band never passes six. Y includes the
                                ' accepted cells; Acc counts only those. Example: a call with "A"
                                ' fills AF on 2190m, then a call with "Y" fills EU, giving Acc2190
                                ' 1, Y2190 2, N2190 0. If QslValue1 is not "A", "Y" or "N" and
                                ' QslValue2 is not "D", the cell is filled but neither coloured
                                ' nor counted, and it still blocks later calls.
                                If QslValue1 = "A" Then
                                    ' The "A" test comes first, so a call with QslValue1 "A"
                                    ' always takes the cyan branch and raises both Acc and Y,
                                    ' whatever QslValue2 holds, including "D".
                                    ParBand.Acc2190 += 1
                                    ParBand.Y2190 += 1
                                    gAW.GridAward.Rows(Km).Cells("_2190M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ' This branch runs when QslValue1 is "Y", or when QslValue2 is
                                    ' "D" with any QslValue1 other than "A". A call with "N" and
                                    ' "D" therefore lands here in green and never reaches the "N"
                                    ' test, so its rows count in Y, not N. Or evaluates both
                                    ' sides, which is harmless here because both are string tests
                                    ' on parameters.
                                    ParBand.Y2190 += 1
                                    gAW.GridAward.Rows(Km).Cells("_2190M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    ' Only the "N" branch looks at the row itself. A row with
                                    ' aDXCC "A" counts in Y and turns yellow but leaves Acc
                                    ' unchanged. If ParTable has no aDXCC column, this lookup
                                    ' raises, but only in calls whose QslValue1 is "N".
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y2190 += 1
                                        gAW.GridAward.Rows(Km).Cells("_2190M").Style.BackColor = Color.Yellow
                                    Else
                                        ' Example on an empty grid: a call with "N" meets two AF
                                        ' rows with 2190m set, the first with aDXCC empty and the
                                        ' second with "A". The first row fills AF, so N2190
                                        ' becomes 1 and the cell turns orange. The second row
                                        ' finds the cell taken, and Y2190 stays 0.
                                        ParBand.N2190 += 1
                                        gAW.GridAward.Rows(Km).Cells("_2190M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        ' Same rule as 2190m: first matching row per continent, status taken from
                        ' the parameters, counters raised only on the first fill.
                        If rowrd("630m") <> "" Then

                            ' The empty test is per cell, so one continent row can mix statuses
                            ' across bands. For example, AF can be cyan on 630m from an "A" call
                            ' and orange on 160m from a later "N" call.
                            If gAW.GridAward.Rows(Km).Cells("_630M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID630").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_630M").Value = rowrd("630m")

                                ' Worked 630m totals from zero: an "A" call fills AF and OC, then
                                ' a "Y" call matches EU and AF. The result is Acc630 2, Y630 3 and
                                ' N630 0, because AF is already taken and the second call adds
                                ' only EU.
                                If QslValue1 = "A" Then
                                    ParBand.Acc630 += 1
                                    ParBand.Y630 += 1
                                    gAW.GridAward.Rows(Km).Cells("_630M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y630 += 1
                                    gAW.GridAward.Rows(Km).Cells("_630M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y630 += 1
                                        gAW.GridAward.Rows(Km).Cells("_630M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N630 += 1
                                        gAW.GridAward.Rows(Km).Cells("_630M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If
                            End If

                        End If

                        ' Band columns are read by fixed names such as "560m". If ParTable lacks
                        ' one of them, the first matched row that gets this far raises, and the
                        ' Catch ends the loop with the later bands of that row unexamined.
                        If rowrd("560m") <> "" Then

                            ' The cell is checked only after the row's band column has passed the
                            ' non-empty test, so an empty band value never clears or blocks a cell
                            ' that another row filled.
                            If gAW.GridAward.Rows(Km).Cells("_560M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID560").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_560M").Value = rowrd("560m")

                                If QslValue1 = "A" Then

                                    ParBand.Acc560 += 1
                                    ParBand.Y560 += 1
                                    gAW.GridAward.Rows(Km).Cells("_560M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ' In a "Y" call, each 560m cell this call fills is coloured
                                    ' green and raises Y560 once, so the rise of Y560 during the
                                    ' call equals the number of 560m cells it filled.
                                    ParBand.Y560 += 1
                                    gAW.GridAward.Rows(Km).Cells("_560M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y560 += 1
                                        gAW.GridAward.Rows(Km).Cells("_560M").Style.BackColor = Color.Yellow
                                    Else
                                        ' An orange cell raises N560 only, and Y560 is left alone.
                                        ' Y560 plus N560 therefore counts the cells filled by
                                        ' calls whose QslValue1 was "A", "Y" or "N", or whose
                                        ' QslValue2 was "D".
                                        ParBand.N560 += 1
                                        gAW.GridAward.Rows(Km).Cells("_560M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If
                            End If

                        End If

                        If rowrd("160m") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_160M").Value = String.Empty Then

                                ' ID160 is written in this method only together with _160M, so the
                                ' ID cell names the contact whose value the band cell shows.
                                gAW.GridAward.Rows(Km).Cells("ID160").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_160M").Value = rowrd("160m")

                                If QslValue1 = "A" Then

                                    ParBand.Acc160 += 1
                                    ParBand.Y160 += 1
                                    gAW.GridAward.Rows(Km).Cells("_160M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y160 += 1
                                    gAW.GridAward.Rows(Km).Cells("_160M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    ' In a call with "N", whether a continent ends yellow or
                                    ' orange on 160m depends only on which matching row comes
                                    ' first. Once either colour is set, later rows for that
                                    ' continent are blocked.
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y160 += 1
                                        gAW.GridAward.Rows(Km).Cells("_160M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N160 += 1
                                        gAW.GridAward.Rows(Km).Cells("_160M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If
                            End If

                        End If

                        ' "" and String.Empty are the same empty string, so this band's empty-cell
                        ' test matches the others.
                        If rowrd("80m") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_80M").Value = "" Then

                                gAW.GridAward.Rows(Km).Cells("ID80").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_80M").Value = rowrd("80m")

                                ' Example for 80m from zero: an "A" call fills NA and a "Y" call
                                ' fills SA. An "N" call then fills AF from a row with aDXCC "A"
                                ' and EU from a row without it. The totals are Acc80 1, Y80 3 and
                                ' N80 1.
                                If QslValue1 = "A" Then
                                    ParBand.Acc80 += 1
                                    ParBand.Y80 += 1
                                    gAW.GridAward.Rows(Km).Cells("_80M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y80 += 1
                                    gAW.GridAward.Rows(Km).Cells("_80M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y80 += 1
                                        gAW.GridAward.Rows(Km).Cells("_80M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N80 += 1
                                        gAW.GridAward.Rows(Km).Cells("_80M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If
                            End If

                        End If

                        ' Same first-fill rule. Y60, Acc60 and N60 move only when this cell goes
                        ' from empty to filled.
                        If rowrd("60m") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_60M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID60").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_60M").Value = rowrd("60m")

                                ' Acc60 is never raised without Y60, so Acc60 cannot exceed Y60
                                ' when both start at zero and only this method changes them.
                                If QslValue1 = "A" Then
                                    ParBand.Acc60 += 1
                                    ParBand.Y60 += 1
                                    gAW.GridAward.Rows(Km).Cells("_60M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y60 += 1
                                    gAW.GridAward.Rows(Km).Cells("_60M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y60 += 1
                                        gAW.GridAward.Rows(Km).Cells("_60M").Style.BackColor = Color.Yellow
                                    Else
                                        ' N counters rise only in this innermost Else. N60
                                        ' therefore counts cells first filled by an "N" call from
                                        ' rows whose aDXCC is anything but "A", including DBNull,
                                        ' which the & "" turns into an empty string.
                                        ParBand.N60 += 1
                                        gAW.GridAward.Rows(Km).Cells("_60M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            End If

                        End If

                        If rowrd("40m") <> "" Then

                            ' Cells are found by column name on each access, so _40M must exist in
                            ' gAW.GridAward. A missing column makes this lookup raise and the
                            ' Catch ends the loop.
                            If gAW.GridAward.Rows(Km).Cells("_40M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID40").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_40M").Value = rowrd("40m")

                                ' QslValue1 and QslValue2 do not change inside the loop, so within
                                ' one call every band takes the same branch. Only the "N" branch
                                ' can differ from row to row, through aDXCC.
                                If QslValue1 = "A" Then
                                    ParBand.Acc40 += 1
                                    ParBand.Y40 += 1
                                    gAW.GridAward.Rows(Km).Cells("_40M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y40 += 1
                                    gAW.GridAward.Rows(Km).Cells("_40M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y40 += 1
                                        gAW.GridAward.Rows(Km).Cells("_40M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N40 += 1
                                        gAW.GridAward.Rows(Km).Cells("_40M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            End If

                        End If

                        If rowrd("30m") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_30M").Value = String.Empty Then

                                ' rowrd("ID") is assigned as the raw Object from the table, so the
                                ' ID cell holds whatever type the column has rather than text.
                                gAW.GridAward.Rows(Km).Cells("ID30").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_30M").Value = rowrd("30m")

                                If QslValue1 = "A" Then
                                    ParBand.Acc30 += 1
                                    ParBand.Y30 += 1
                                    gAW.GridAward.Rows(Km).Cells("_30M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ' In a call with "Y" and "D", rows matching either value take
                                    ' this green branch, because the choice is made from the
                                    ' parameters and QslValue1 is not "A".
                                    ParBand.Y30 += 1
                                    gAW.GridAward.Rows(Km).Cells("_30M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y30 += 1
                                        gAW.GridAward.Rows(Km).Cells("_30M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N30 += 1
                                        gAW.GridAward.Rows(Km).Cells("_30M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            End If

                        End If

                        If rowrd("20m") <> "" Then

                            ' The first-fill rule is per cell, not per continent row. An AF row
                            ' already filled on 20m still accepts another contact on 17m or 15m,
                            ' in the same call or a later one.
                            If gAW.GridAward.Rows(Km).Cells("_20M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID20").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_20M").Value = rowrd("20m")

                                ' Example for 20m from zero, with calls in the order "N" then "A":
                                ' an AF row without aDXCC "A" in the first call leaves AF orange
                                ' with N20 1. The second call's AF row is blocked, so Acc20 stays
                                ' 0 even though an accepted contact exists.
                                If QslValue1 = "A" Then

                                    ParBand.Acc20 += 1
                                    ParBand.Y20 += 1
                                    gAW.GridAward.Rows(Km).Cells("_20M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y20 += 1
                                    gAW.GridAward.Rows(Km).Cells("_20M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y20 += 1
                                        gAW.GridAward.Rows(Km).Cells("_20M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N20 += 1
                                        gAW.GridAward.Rows(Km).Cells("_20M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        ' As on the other bands, a row with values in several band columns fills
                        ' each of those bands on the same continent row.
                        If rowrd("17m") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_17M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID17").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_17M").Value = rowrd("17m")

                                If QslValue1 = "A" Then

                                    ' Example for 17m: in one "A" call whose first two matched
                                    ' rows are both OC with 17m set, OC is filled once, so Acc17
                                    ' and Y17 each rise by 1, not 2.
                                    ParBand.Acc17 += 1
                                    ParBand.Y17 += 1
                                    gAW.GridAward.Rows(Km).Cells("_17M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y17 += 1
                                    gAW.GridAward.Rows(Km).Cells("_17M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y17 += 1
                                        gAW.GridAward.Rows(Km).Cells("_17M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N17 += 1
                                        gAW.GridAward.Rows(Km).Cells("_17M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            End If

                        End If

                        If rowrd("15m") <> "" Then

                            ' Once one call has filled a continent on 15m, ID15 keeps that
                            ' contact's ID, and this method never replaces it. To show a different
                            ' contact, the grid has to be cleared before LoopWAC runs again.
                            If gAW.GridAward.Rows(Km).Cells("_15M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID15").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_15M").Value = rowrd("15m")

                                ' The colour is set on the band cell only. The ID15 cell written
                                ' above keeps its default style.
                                If QslValue1 = "A" Then

                                    ParBand.Acc15 += 1
                                    ParBand.Y15 += 1
                                    gAW.GridAward.Rows(Km).Cells("_15M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y15 += 1
                                    gAW.GridAward.Rows(Km).Cells("_15M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y15 += 1
                                        gAW.GridAward.Rows(Km).Cells("_15M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N15 += 1
                                        gAW.GridAward.Rows(Km).Cells("_15M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("12m") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_12M").Value = String.Empty Then

                                ' A repeated row with the same continent and a 12m value finds the
                                ' cell taken, so duplicate rows in ParTable never raise a 12m
                                ' counter twice.
                                gAW.GridAward.Rows(Km).Cells("ID12").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_12M").Value = rowrd("12m")

                                If QslValue1 = "A" Then

                                    ParBand.Acc12 += 1
                                    ParBand.Y12 += 1
                                    gAW.GridAward.Rows(Km).Cells("_12M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ' Green marks cells filled by a call with QslValue1 "Y" or
                                    ' QslValue2 "D". Only Y12 is raised, so these cells add to the
                                    ' confirmed total but not to the accepted one.
                                    ParBand.Y12 += 1
                                    gAW.GridAward.Rows(Km).Cells("_12M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y12 += 1
                                        gAW.GridAward.Rows(Km).Cells("_12M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N12 += 1
                                        gAW.GridAward.Rows(Km).Cells("_12M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If
                            End If

                        End If

                        If rowrd("10m") <> "" Then

                            ' After the call, each _10M cell holds the 10m value of the first
                            ' matching row for its continent, so the grid shows at most six 10m
                            ' contacts however many rows matched.
                            If gAW.GridAward.Rows(Km).Cells("_10M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID10").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_10M").Value = rowrd("10m")

                                ' Counting starts from whatever ParBand already holds. Nothing
                                ' here zeroes Acc10, Y10 or N10, so the totals add up across every
                                ' call made with the same ParBand.
                                If QslValue1 = "A" Then

                                    ParBand.Acc10 += 1
                                    ParBand.Y10 += 1
                                    gAW.GridAward.Rows(Km).Cells("_10M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y10 += 1
                                    gAW.GridAward.Rows(Km).Cells("_10M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y10 += 1
                                        gAW.GridAward.Rows(Km).Cells("_10M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N10 += 1
                                        gAW.GridAward.Rows(Km).Cells("_10M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("8m") <> "" Then

                            ' The test reads the cell's current Value, so a cell filled by any
                            ' code before LoopWAC runs blocks this band just as an earlier call
                            ' does.
                            If gAW.GridAward.Rows(Km).Cells("_8M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID8").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_8M").Value = rowrd("8m")

                                If QslValue1 = "A" Then

                                    ' 8m follows the 2190m rules: Acc8 and Y8 rise together in the
                                    ' "A" branch, Y8 rises alone in the green and yellow branches,
                                    ' and N8 rises alone in the orange one.
                                    ParBand.Acc8 += 1
                                    ParBand.Y8 += 1
                                    gAW.GridAward.Rows(Km).Cells("_8M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y8 += 1
                                    gAW.GridAward.Rows(Km).Cells("_8M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y8 += 1
                                        gAW.GridAward.Rows(Km).Cells("_8M").Style.BackColor = Color.Yellow
                                    Else
                                        ' Only the orange cells of an "N" call raise an N counter.
                                        ' Later calls of LoopWAC find these cells taken and leave
                                        ' them as they are.
                                        ParBand.N8 += 1
                                        gAW.GridAward.Rows(Km).Cells("_8M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("6m") <> "" Then

                            ' With the grid rows fixed at six continents, _6M can be filled at
                            ' most six times across all calls on the same grid.
                            If gAW.GridAward.Rows(Km).Cells("_6M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID6").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_6M").Value = rowrd("6m")

                                If QslValue1 = "A" Then

                                    ParBand.Acc6 += 1
                                    ParBand.Y6 += 1
                                    ' Cyan is set only in the "A" branch, so in this method a cyan
                                    ' 6m cell is exactly one that raised Acc6.
                                    gAW.GridAward.Rows(Km).Cells("_6M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y6 += 1
                                    gAW.GridAward.Rows(Km).Cells("_6M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y6 += 1
                                        gAW.GridAward.Rows(Km).Cells("_6M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N6 += 1
                                        gAW.GridAward.Rows(Km).Cells("_6M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("4m") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_4M").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID4").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_4M").Value = rowrd("4m")

                                If QslValue1 = "A" Then

                                    ParBand.Acc4 += 1
                                    ParBand.Y4 += 1
                                    gAW.GridAward.Rows(Km).Cells("_4M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y4 += 1
                                    gAW.GridAward.Rows(Km).Cells("_4M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y4 += 1
                                        ' Yellow appears only in calls with QslValue1 "N", and
                                        ' only for rows whose aDXCC is exactly "A" after DBNull
                                        ' has been turned into an empty string.
                                        gAW.GridAward.Rows(Km).Cells("_4M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N4 += 1
                                        gAW.GridAward.Rows(Km).Cells("_4M").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("2m") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_2M").Value = String.Empty Then

                                ' The value written to _2M is the row's 2m column as it stands, so
                                ' the cell shows whatever that column holds, with nothing computed
                                ' here.
                                gAW.GridAward.Rows(Km).Cells("ID2").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_2M").Value = rowrd("2m")

                                ' Example for 2m from zero: a call with "Y" and "D" fills EU and
                                ' AS, then a call with "A" matches EU and OC. The totals are Y2 3
                                ' and Acc2 1, because EU is blocked in the second call.
                                If QslValue1 = "A" Then

                                    ParBand.Acc2 += 1
                                    ParBand.Y2 += 1
                                    gAW.GridAward.Rows(Km).Cells("_2M").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y2 += 1
                                    gAW.GridAward.Rows(Km).Cells("_2M").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y2 += 1
                                        gAW.GridAward.Rows(Km).Cells("_2M").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N2 += 1
                                        gAW.GridAward.Rows(Km).Cells("_2M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            End If

                        End If

                        ' The centimetre bands keep the same pattern. Only the cell names and
                        ' counter names change, and each name must match the grid column and the
                        ' ParBand member exactly.
                        If rowrd("125cm") <> "" Then

                            ' For 1.25 m, the band column is "125cm", the cell is _125CM, the ID
                            ' cell is ID125 and the counters end in 125. Renaming any one of these
                            ' means changing the others and the grid column to match.
                            If gAW.GridAward.Rows(Km).Cells("_125CM").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID125").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_125CM").Value = rowrd("125cm")

                                If QslValue1 = "A" Then

                                    ParBand.Acc125 += 1
                                    ParBand.Y125 += 1
                                    gAW.GridAward.Rows(Km).Cells("_125CM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y125 += 1
                                    gAW.GridAward.Rows(Km).Cells("_125CM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    ' Yellow on 125cm raises Y125 but not Acc125, so Y125 minus
                                    ' Acc125 counts the green and yellow cells together.
                                    If rowrd("aDXCC") & "" = "A" Then
                                        ParBand.Y125 += 1
                                        gAW.GridAward.Rows(Km).Cells("_125CM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N125 += 1
                                        gAW.GridAward.Rows(Km).Cells("_125CM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If
                            End If

                        End If

                        If rowrd("70cm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_70CM").Value = String.Empty Then

                                ' The ID column names from here on (ID700, ID330 and the rest) do
                                ' not repeat the band label. Each must match a grid column name,
                                ' because an unknown column name makes the cell lookup raise and
                                ' the Catch ends the loop.
                                gAW.GridAward.Rows(Km).Cells("ID700").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_70CM").Value = rowrd("70cm")

                                If QslValue1 = "A" Then

                                    ' From 70cm on, the counter suffixes (700, 330, 230 and so on)
                                    ' follow the ID column names rather than the band labels, so
                                    ' 70cm updates Acc700, Y700 and N700.
                                    ParBand.Acc700 += 1
                                    ParBand.Y700 += 1
                                    gAW.GridAward.Rows(Km).Cells("_70CM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y700 += 1
                                    gAW.GridAward.Rows(Km).Cells("_70CM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    ' Lowercase "adxcc" reaches the same column as "aDXCC",
                                    ' because DataRow lookup by name falls back to a
                                    ' case-insensitive match when there is no exact one. This
                                    ' holds only while the table has no second column differing
                                    ' just in case.
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y700 += 1
                                        gAW.GridAward.Rows(Km).Cells("_70CM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N700 += 1
                                        gAW.GridAward.Rows(Km).Cells("_70CM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If
                            End If

                        End If

                        If rowrd("33cm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_33CM").Value = String.Empty Then

                                ' The 33cm contact's ID goes to ID330, matching the Acc330, Y330
                                ' and N330 counters raised just below.
                                gAW.GridAward.Rows(Km).Cells("ID330").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_33CM").Value = rowrd("33cm")

                                If QslValue1 = "A" Then

                                    ParBand.Acc330 += 1
                                    ParBand.Y330 += 1
                                    gAW.GridAward.Rows(Km).Cells("_33CM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y330 += 1
                                    gAW.GridAward.Rows(Km).Cells("_33CM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y330 += 1
                                        gAW.GridAward.Rows(Km).Cells("_33CM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N330 += 1
                                        gAW.GridAward.Rows(Km).Cells("_33CM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("23cm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_23CM").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID230").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_23CM").Value = rowrd("23cm")

                                ' For 23cm, with an empty grid and zeroed counters, one "A" call
                                ' that reaches all six continents gives Acc230 6 and Y230 6, the
                                ' highest value either can reach through this method.
                                If QslValue1 = "A" Then

                                    ParBand.Acc230 += 1
                                    ParBand.Y230 += 1
                                    gAW.GridAward.Rows(Km).Cells("_23CM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y230 += 1
                                    gAW.GridAward.Rows(Km).Cells("_23CM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y230 += 1
                                        gAW.GridAward.Rows(Km).Cells("_23CM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N230 += 1
                                        gAW.GridAward.Rows(Km).Cells("_23CM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("13cm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_13CM").Value = String.Empty Then

                                ' ID130, not ID13, receives the 13cm contact, so code that reads
                                ' the ID back must use the same name.
                                gAW.GridAward.Rows(Km).Cells("ID130").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_13CM").Value = rowrd("13cm")

                                If QslValue1 = "A" Then

                                    ParBand.Acc130 += 1
                                    ParBand.Y130 += 1
                                    gAW.GridAward.Rows(Km).Cells("_13CM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y130 += 1
                                    gAW.GridAward.Rows(Km).Cells("_13CM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y130 += 1
                                        gAW.GridAward.Rows(Km).Cells("_13CM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N130 += 1
                                        gAW.GridAward.Rows(Km).Cells("_13CM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("9cm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_9CM").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID900").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_9CM").Value = rowrd("9cm")

                                ' Example for 9cm from zero: a single "Y" call whose matched rows
                                ' cover AF twice and SA once fills two cells, giving Y900 2,
                                ' Acc900 0 and N900 0.
                                If QslValue1 = "A" Then

                                    ParBand.Acc900 += 1
                                    ParBand.Y900 += 1
                                    gAW.GridAward.Rows(Km).Cells("_9CM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y900 += 1
                                    gAW.GridAward.Rows(Km).Cells("_9CM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y900 += 1
                                        gAW.GridAward.Rows(Km).Cells("_9CM").Style.BackColor = Color.Yellow
                                    Else
                                        ' N900 rises only here, for rows in an "N" call whose
                                        ' adxcc is not "A", and only when that continent's 9cm
                                        ' cell was still empty.
                                        ParBand.N900 += 1
                                        gAW.GridAward.Rows(Km).Cells("_9CM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("6cm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_6CM").Value = String.Empty Then

                                ' The 6cm ID cell is ID600, distinct from ID6 used by the 6m band,
                                ' so the two bands never overwrite each other's contact.
                                gAW.GridAward.Rows(Km).Cells("ID600").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_6CM").Value = rowrd("6cm")

                                If QslValue1 = "A" Then

                                    ParBand.Acc600 += 1
                                    ParBand.Y600 += 1
                                    gAW.GridAward.Rows(Km).Cells("_6CM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y600 += 1
                                    gAW.GridAward.Rows(Km).Cells("_6CM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y600 += 1
                                        gAW.GridAward.Rows(Km).Cells("_6CM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N600 += 1
                                        gAW.GridAward.Rows(Km).Cells("_6CM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("3cm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_3CM").Value = String.Empty Then

                                ' ID300 holds the 3cm contact. The similar name ID30 belongs to
                                ' the 30m band, and mixing them up would make the two bands share
                                ' one ID cell.
                                gAW.GridAward.Rows(Km).Cells("ID300").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_3CM").Value = rowrd("3cm")

                                If QslValue1 = "A" Then

                                    ParBand.Acc300 += 1
                                    ParBand.Y300 += 1
                                    gAW.GridAward.Rows(Km).Cells("_3CM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y300 += 1
                                    gAW.GridAward.Rows(Km).Cells("_3CM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y300 += 1
                                        gAW.GridAward.Rows(Km).Cells("_3CM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N300 += 1
                                        gAW.GridAward.Rows(Km).Cells("_3CM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        ' Millimetre bands follow the same rules. Their ID cells are named ID1200,
                        ' ID6000, ID4000, ID2000 and ID1000 as they stand.
                        If rowrd("12mm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_12MM").Value = String.Empty Then

                                ' ID1200 and the 1200 counters belong to the 12mm column and are
                                ' kept apart from ID12 and the 12 counters used by 12m.
                                gAW.GridAward.Rows(Km).Cells("ID1200").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_12MM").Value = rowrd("12mm")

                                ' As on every band, the 12mm status is fixed when the cell is
                                ' first filled. A later call that would give a better status, such
                                ' as "A", cannot replace an orange or green cell.
                                If QslValue1 = "A" Then

                                    ParBand.Acc1200 += 1
                                    ParBand.Y1200 += 1
                                    gAW.GridAward.Rows(Km).Cells("_12MM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y1200 += 1
                                    gAW.GridAward.Rows(Km).Cells("_12MM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y1200 += 1
                                        gAW.GridAward.Rows(Km).Cells("_12MM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N1200 += 1
                                        gAW.GridAward.Rows(Km).Cells("_12MM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("6mm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_6MM").Value = String.Empty Then

                                ' 6mm uses ID6000, separate from ID6 for 6m and ID600 for 6cm, so
                                ' the three similar bands keep three ID cells and three counter
                                ' sets.
                                gAW.GridAward.Rows(Km).Cells("ID6000").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_6MM").Value = rowrd("6mm")

                                If QslValue1 = "A" Then

                                    ParBand.Acc6000 += 1
                                    ParBand.Y6000 += 1
                                    gAW.GridAward.Rows(Km).Cells("_6MM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y6000 += 1
                                    gAW.GridAward.Rows(Km).Cells("_6MM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y6000 += 1
                                        gAW.GridAward.Rows(Km).Cells("_6MM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N6000 += 1
                                        gAW.GridAward.Rows(Km).Cells("_6MM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("4mm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_4MM").Value = String.Empty Then

                                ' 4mm uses ID4000 and the 4000 counters, separate from ID4 used by
                                ' 4m.
                                gAW.GridAward.Rows(Km).Cells("ID4000").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_4MM").Value = rowrd("4mm")

                                If QslValue1 = "A" Then

                                    ParBand.Acc4000 += 1
                                    ParBand.Y4000 += 1
                                    gAW.GridAward.Rows(Km).Cells("_4MM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ' Here the colour is set before the counter. Nothing reads the
                                    ' counter between the two lines, so the order makes no
                                    ' difference.
                                    gAW.GridAward.Rows(Km).Cells("_4MM").Style.BackColor = Color.LightGreen
                                    ParBand.Y4000 += 1
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y4000 += 1
                                        gAW.GridAward.Rows(Km).Cells("_4MM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N4000 += 1
                                        gAW.GridAward.Rows(Km).Cells("_4MM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                        If rowrd("2mm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_2MM").Value = String.Empty Then

                                ' 2mm writes ID2000 while 2m uses ID2, so the two bands stay apart
                                ' even when one row carries values in both.
                                gAW.GridAward.Rows(Km).Cells("ID2000").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_2MM").Value = rowrd("2mm")

                                ' Example for 2mm from zero: a call with "N" whose rows reach AF
                                ' with adxcc "A" and NA with adxcc empty leaves AF yellow and NA
                                ' orange, giving Y2000 1, N2000 1 and Acc2000 0.
                                If QslValue1 = "A" Then

                                    ParBand.Acc2000 += 1
                                    ParBand.Y2000 += 1
                                    gAW.GridAward.Rows(Km).Cells("_2MM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y2000 += 1
                                    gAW.GridAward.Rows(Km).Cells("_2MM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y2000 += 1
                                        gAW.GridAward.Rows(Km).Cells("_2MM").Style.BackColor = Color.Yellow
                                    Else
                                        ParBand.N2000 += 1
                                        gAW.GridAward.Rows(Km).Cells("_2MM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            End If

                        End If

                        ' Last band checked. After it the loop moves on to the next row, with Km
                        ' set again only if that row's WAC matches one of the six codes.
                        If rowrd("1mm") <> "" Then

                            If gAW.GridAward.Rows(Km).Cells("_1MM").Value = String.Empty Then

                                gAW.GridAward.Rows(Km).Cells("ID1000").Value = rowrd("ID")
                                gAW.GridAward.Rows(Km).Cells("_1MM").Value = rowrd("1mm")

                                ' By this point the row has been tested against all 30 band
                                ' columns, so a row with values in every column can fill up to 30
                                ' cells on its continent row in one pass.
                                If QslValue1 = "A" Then

                                    ParBand.Acc1000 += 1
                                    ParBand.Y1000 += 1
                                    gAW.GridAward.Rows(Km).Cells("_1MM").Style.BackColor = Color.Cyan
                                ElseIf QslValue1 = "Y" Or QslValue2 = "D" Then
                                    ParBand.Y1000 += 1
                                    gAW.GridAward.Rows(Km).Cells("_1MM").Style.BackColor = Color.LightGreen
                                ElseIf QslValue1 = "N" Then
                                    If rowrd("adxcc") & "" = "A" Then
                                        ParBand.Y1000 += 1
                                        gAW.GridAward.Rows(Km).Cells("_1MM").Style.BackColor = Color.Yellow
                                    Else
                                        ' An exception in any band above leaves that row's earlier
                                        ' bands already written and counted, so a row can be only
                                        ' partly applied when the Catch runs.
                                        ParBand.N1000 += 1
                                        gAW.GridAward.Rows(Km).Cells("_1MM").Style.BackColor = Color.OrangeRed
                                    End If

                                End If

                            End If

                        End If

                    End If

                Next

            End With

        Catch ex As Exception
            ' Only the message is shown, and the Sub then returns normally. The caller cannot tell
            ' that the loop stopped early and goes on using the partly filled grid and partly
            ' raised counters.
            MessageBox.Show(ex.Message)
        End Try

    End Sub
#End Region

End Class
End Namespace
