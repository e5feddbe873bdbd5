''' <summary>
''' Edits the station profile held in UserBBT, which must be set before the form loads because Load
''' reads every field from it. Load builds an eight-row Description/Value grid in which only the
''' value column can be edited. BtnStart copies the values back by fixed row index and writes each
''' one to the MainConfiguration section through ScriviFileIniBBTerm. Escape closes without copying
''' or saving anything.
''' </summary>
Public Class FormUserBBterm

    Public UserBBT As ClassBBlogger.OM

    Private Sub FormKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub FormCommand_Load(sender As Object, e As EventArgs) Handles Me.Load

        With DataTag

            .Columns.Add("coltag", "Description")
            .Columns.Add("colvalue", "Value")

            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Raised
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .AllowUserToResizeColumns = True
            .AllowUserToAddRows = False
            .RowHeadersVisible = False
            .ReadOnly = False
            .RowHeadersVisible = False
            .MultiSelect = False
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            ' The description column is locked so the labels stay fixed, and only the values can
            ' be edited.
            .Columns(0).ReadOnly = True

            'row
            Dim myrow() As String = {"", ""}

            ' Rows are added in this fixed order, and BtnStart_Click reads them back by index 0 to
            ' 7, so the two lists must stay aligned.
            myrow(0) = "My CALLSIGN"
            myrow(1) = UserBBT.MYCALL
            DataTag.Rows.Add(myrow)
            myrow(0) = "My NAME"
            myrow(1) = UserBBT.MYNAME
            DataTag.Rows.Add(myrow)
            myrow(0) = "My LOCATOR"
            myrow(1) = UserBBT.LOCATOR
            DataTag.Rows.Add(myrow)
            myrow(0) = "My QTH"
            myrow(1) = UserBBT.CITY
            DataTag.Rows.Add(myrow)
            myrow(0) = "My ANTENNA"
            myrow(1) = UserBBT.MYANTENNA
            DataTag.Rows.Add(myrow)
            myrow(0) = "My RIG"
            myrow(1) = UserBBT.MYRIG
            DataTag.Rows.Add(myrow)
            myrow(0) = "My POWER"
            myrow(1) = UserBBT.MYPOWER
            DataTag.Rows.Add(myrow)
            myrow(0) = "My WEATHER"
            myrow(1) = UserBBT.MYWX
            DataTag.Rows.Add(myrow)

        End With

    End Sub

    Private Sub BtnStart_Click(sender As Object, e As EventArgs) Handles BtnStart.Click

        With UserBBT

            ' Values are read by row position, not by label. Reordering the rows in Load would put
            ' each value into the wrong field.
            .MYCALL = DataTag.Rows(0).Cells(1).Value
            .MYNAME = DataTag.Rows(1).Cells(1).Value
            .LOCATOR = DataTag.Rows(2).Cells(1).Value
            .CITY = DataTag.Rows(3).Cells(1).Value
            .MYANTENNA = DataTag.Rows(4).Cells(1).Value
            .MYRIG = DataTag.Rows(5).Cells(1).Value
            .MYPOWER = DataTag.Rows(6).Cells(1).Value
            .MYWX = DataTag.Rows(7).Cells(1).Value


            ' The in-memory names and the stored key names differ in places: LOCATOR is written as
            ' MYLOCATOR and CITY as MYQTH.
            ScriviFileIniBBTerm("MainConfiguration", "MYCALL", UserBBT.MYCALL)
            ScriviFileIniBBTerm("MainConfiguration", "MYNAME", UserBBT.MYNAME)
            ScriviFileIniBBTerm("MainConfiguration", "MYLOCATOR", UserBBT.LOCATOR)
            ScriviFileIniBBTerm("MainConfiguration", "MYQTH", UserBBT.CITY)
            ScriviFileIniBBTerm("MainConfiguration", "MYRIG", UserBBT.MYRIG)
            ScriviFileIniBBTerm("MainConfiguration", "MYANTENNA", UserBBT.MYANTENNA)
            ScriviFileIniBBTerm("MainConfiguration", "MYPOWER", UserBBT.MYPOWER)
            ScriviFileIniBBTerm("MainConfiguration", "MYWX", UserBBT.MYWX)

        End With

        ' The form closes only after all eight values have been written, so the caller sees the
        ' updated UserBBT.
        Me.Close()

    End Sub

End Class
