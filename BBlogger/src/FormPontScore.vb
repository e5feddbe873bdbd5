' Builds a read-only score table for the logged station and fills it from the log. The Load
' handler lays out ten fixed rows, with text labels in columns 0 and 2, and then calls
' CalcolaWHSA. CalcolaWHSA asks BBL to count the log into an ExpScore value. It then writes QSO
' counts into column 1 and points into column 3, using the same row order that Load set up.
Imports System.Windows.Forms

Public Class FormPontScore

    Private Sub FormPontScore_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        With DGrid
            .Columns.Add("void1", "")
            .Columns.Add("nrqso", "Nr. QSOs")
            .Columns.Add("void2", "")
            .Columns.Add("score", "Score")
            ' Rows 0 to 9 are indexed below: ten rows, none of them the new row (Mono keeps no
            ' value written into the new row).
            .AllowUserToAddRows = False
            ' Rows 0 to 8 hold Country, Continent and other Continents, each split into SSB, Digi
            ' and CW, and row 9 holds the totals. The multiplier text in column 2 is only a label
            ' here, so changing it does not change any points.
            .Rows.Add(10)
            .Rows(0).Cells(0).Value = "With same Country SSB"
            .Rows(1).Cells(0).Value = "With same Country Digi"
            .Rows(2).Cells(0).Value = "With same Country CW"
            .Rows(3).Cells(0).Value = "With same Continent SSB"
            .Rows(4).Cells(0).Value = "With same Continent Digi"
            .Rows(5).Cells(0).Value = "With same Continent CW"
            .Rows(6).Cells(0).Value = "With other Continents SSB"
            .Rows(7).Cells(0).Value = "With other Continents Digi"
            .Rows(8).Cells(0).Value = "With other Continents CW"
            .Rows(9).Cells(0).Value = "Tot. QSOs"
            .Rows(0).Cells(2).Value = "Mult. (x1)"
            .Rows(1).Cells(2).Value = "Mult. (x2)"
            .Rows(2).Cells(2).Value = "Mult. (x3)"
            .Rows(3).Cells(2).Value = "Mult. (x2)"
            .Rows(4).Cells(2).Value = "Mult. (x3)"
            .Rows(5).Cells(2).Value = "Mult. (x4)"
            .Rows(6).Cells(2).Value = "Mult. (x3)"
            .Rows(7).Cells(2).Value = "Mult. (x4)"
            .Rows(8).Cells(2).Value = "Mult. (x5)"
            .Rows(9).Cells(2).Value = "Points"
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
            .CellBorderStyle = DataGridViewCellBorderStyle.Raised
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .RowHeadersVisible = False
            .ReadOnly = True
            .RowsDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Regular)
            .ColumnHeadersDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Bold)
            .MultiSelect = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            .GridColor = Color.Navy
        End With

        ' The same Portable flag later decides whether the final points are halved.
        LblMycall.Text = VistaLogOM.MYCALL & IIf(VistaLogOM.Portable, " - Portable", " - Resident")

        ' This runs after the grid is built, because it writes straight into the cells of rows 0
        ' to 9.
        CalcolaWHSA()

    End Sub

    Private Sub CalcolaWHSA()
        Dim mys As ClassBBlogger.ExpScore
        Try
            ' Both flags are set before the count call so that it can read them.
            mys.OnlyTotalCalls = False
            mys.GetScore = True

            ' Everything written below comes from fields of mys, so this call is relied on to fill
            ' them in place.
            BBL.CountUniqueCallsingInLog(mys)

            With DGrid
                .Rows(0).Cells(1).Value = mys.QSOsameCountrySSB
                .Rows(1).Cells(1).Value = mys.QSOsameCountryDigi
                .Rows(2).Cells(1).Value = mys.QSOsameCountryCW
                .Rows(3).Cells(1).Value = mys.QSOsameContSSB
                .Rows(4).Cells(1).Value = mys.QSOsameContDigi
                .Rows(5).Cells(1).Value = mys.QSOsameContCW
                .Rows(6).Cells(1).Value = mys.QSOotherContSSB
                .Rows(7).Cells(1).Value = mys.QSOotherContDigi
                .Rows(8).Cells(1).Value = mys.QSOotherContCW

                .Rows(0).Cells(3).Value = mys.PointsQSOsameCountrySSB
                .Rows(1).Cells(3).Value = mys.PointsQSOsameCountryDigi
                .Rows(2).Cells(3).Value = mys.PointsQSOsameCountryCW
                .Rows(3).Cells(3).Value = mys.PointsQSOsameContSSB
                .Rows(4).Cells(3).Value = mys.PointsQSOsameContDigi
                .Rows(5).Cells(3).Value = mys.PointsQSOsameContCW
                .Rows(6).Cells(3).Value = mys.PointsQSOotherContSSB
                .Rows(7).Cells(3).Value = mys.PointsQSOotherContDigi
                .Rows(8).Cells(3).Value = mys.PointsQSOotherContCW

                .Rows(9).Cells(1).Value = mys.TotalQSOs
                .Rows(9).Cells(3).Value = mys.TotalPoints
            End With
            ' A resident station's total is halved here, so 35 total points show as 17.5. A
            ' portable station's total is shown unchanged.
            LblFinPoint.Text = "Final Points : " & IIf(VistaLogOM.Portable, mys.TotalPoints, mys.TotalPoints / 2)

        Catch ex As Exception
            ' Any failure in the count or in the grid writes ends up here, and cells that were
            ' already filled keep their values.
            MessageBox.Show("Unable to calculate the score: " & ex.Message, "Score", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
