''' <summary>
''' A pick-list dialog: one of the LoadResult loaders fills the DGresult grid, and the user chooses
''' a row by double-click or Enter. The chosen value is left in the public result field for the
''' caller to read after the form closes. With two or more grid columns, result joins the first two
''' cells with "|". With one column it is the first cell alone. Escape clears result, and every
''' loader swallows its exceptions, so bad input leaves a partly filled or empty grid instead of
''' raising.
''' </summary>
Public Class FormResult

    Public result As String

    Private Sub FormKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Escape leaves result empty, so the caller can tell that nothing was picked.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            result = ""
        End If

    End Sub

    Private Sub DGresult_DoubleClick(sender As Object, e As EventArgs) Handles DGresult.DoubleClick

        ' A double-click on a column header is not a pick.
        Dim hit As DataGridView.HitTestInfo = DGresult.HitTest(DGresult.PointToClient(Control.MousePosition).X, DGresult.PointToClient(Control.MousePosition).Y)
        ' The current mouse position is converted to grid coordinates to find what was
        ' double-clicked.
        If hit.Type = DataGridViewHitTestType.ColumnHeader Then Exit Sub

        Try
            ' For example, a row holding "I" and "Italy" gives "I|Italy". If no row is selected,
            ' SelectedRows(0) throws and the catch leaves result unchanged, but the form still
            ' closes.
            If DGresult.Columns.Count > 1 Then
                result = DGresult.SelectedRows(0).Cells(0).Value & "|" & DGresult.SelectedRows(0).Cells(1).Value
            Else
                result = DGresult.SelectedRows(0).Cells(0).Value
            End If
        Catch ex As Exception
        End Try

        Me.Close()

    End Sub

    Private Sub DGresult_KeyDown(sender As Object, e As KeyEventArgs) Handles DGresult.KeyDown

        ' Enter picks the same way as a double-click.
        If e.KeyCode = Keys.Enter Then

            Try
                If DGresult.Columns.Count > 1 Then
                    result = DGresult.SelectedRows(0).Cells(0).Value & "|" & DGresult.SelectedRows(0).Cells(1).Value
                Else
                    result = DGresult.SelectedRows(0).Cells(0).Value
                End If
            Catch ex As Exception
            End Try

            Me.Close()
        End If

    End Sub

    Public Sub LoadResult(ParTable As DataTable)

        Try

            DGresult.DataSource = ParTable    'table
            ' The hidden column is still counted in Columns.Count, so its value becomes the first
            ' part of result.
            DGresult.Columns(0).Visible = False

        Catch ex As Exception
        End Try

    End Sub

    Public Sub LoadResult(ParDxcc As List(Of ClassDXCC.DXCC))

        Try

            DGresult.Columns.Add("dxcc", "COUNTRY")
            DGresult.Columns.Add("dxccdel", "Info")

            'row
            Dim myrow() As String = {"", ""}

            'popolo row
            For Each elemento As ClassDXCC.DXCC In ParDxcc

                myrow(0) = elemento.COUNTRY
                ' A DELETED value of "*" is shown as "Deleted", and anything else gives an empty
                ' Info cell.
                myrow(1) = IIf(elemento.DELETED = "*", "Deleted", "")
                DGresult.Rows.Add(myrow)

            Next

            ' Rows are sorted as text on the country name.
            DGresult.Sort(DGresult.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        Catch ex As Exception
        End Try

    End Sub

    Public Sub LoadResult(ParList As ArrayList, ParColumnName As String)

        Try

            DGresult.Columns.Add("cc", ParColumnName)

            'row
            Dim myrow() As String = {""}

            'popolo row
            For Each elemento As String In ParList
                ' The same array is reused for each row; Rows.Add copies its values into new
                ' cells.
                myrow(0) = elemento

                DGresult.Rows.Add(myrow)
            Next

            DGresult.Sort(DGresult.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        Catch ex As Exception
        End Try

    End Sub

    Public Sub LoadResult(ParManager As List(Of ClassBBlogger.InfoManager))

        Try

            DGresult.Columns.Add("man", "MANAGER")
            DGresult.Columns.Add("year", "YEAR")
            DGresult.Columns.Add("info", "INFO")

            'row
            Dim myrow() As String = {"", "", ""}

            'popolo row
            For Each elemento As ClassBBlogger.InfoManager In ParManager

                ' If(x, "") turns a Nothing field into an empty cell.
                myrow(0) = If(elemento.Manager, "")
                myrow(1) = If(elemento.ManagerYear, "")
                myrow(2) = If(elemento.ManagerInfo, "")

                DGresult.Rows.Add(myrow)

            Next

            ' The sort is on YEAR, newest first, compared as text because the cells hold strings.
            DGresult.Sort(DGresult.Columns(1), System.ComponentModel.ListSortDirection.Descending)

        Catch ex As Exception
        End Try

    End Sub

    Public Sub LoadResultPgaDoppi(ParList As ArrayList)

        Try

            DGresult.Columns.Add("pga", "PGA")
            DGresult.Columns.Add("gmina", "Gmina")

            'row
            Dim myrow() As String = {"", ""}

            'popolo row
            For Each elemento As String In ParList
                ' Only fields 4 and 5 of each "|"-separated entry are shown. An entry with fewer
                ' than six fields throws, and the rest of the list is not loaded.
                Dim pgagmi() As String = elemento.Split("|")

                myrow(0) = pgagmi(4)
                myrow(1) = pgagmi(5)
                DGresult.Rows.Add(myrow)

            Next

        Catch ex As Exception
        End Try

    End Sub

    Public Sub LoadResultPgaDuplicati(ParList As ArrayList)

        Try

            'TITOLO COLONNE
            DGresult.Columns.Add("pga", "PGA")
            DGresult.Columns.Add("gmina", "Gmina")

            'ROW
            Dim myrow() As String = {"", ""}
            Dim pgagmi() As String

            'prima riga
            pgagmi = ParList(0).Split("|")
            ' Only the first list entry is used. Its fields 4–5 make the first row and fields 6–7
            ' the second, so it needs at least eight fields.
            myrow(0) = pgagmi(4)
            myrow(1) = pgagmi(5)
            DGresult.Rows.Add(myrow)

            'seconda riga
            myrow(0) = pgagmi(6)
            myrow(1) = pgagmi(7)
            DGresult.Rows.Add(myrow)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Splits one four-cell source row into two grid rows: cells 0–1 become the first row and cells
    ''' 2–3 the second.
    ''' </summary>
    Public Sub LoadResultPgaDoppiaRiga(ParRow As DataGridViewRow)

        Try

            'TITOLO COLONNE
            DGresult.Columns.Add("pga", "PGA")
            DGresult.Columns.Add("gmina", "Gmina")

            'ROW
            Dim myrow() As String = {"", ""}

            'prima riga
            myrow(0) = CStr(ParRow.Cells(0).Value)
            myrow(1) = CStr(ParRow.Cells(1).Value)
            DGresult.Rows.Add(myrow)

            'seconda riga
            myrow(0) = CStr(ParRow.Cells(2).Value)
            myrow(1) = CStr(ParRow.Cells(3).Value)
            DGresult.Rows.Add(myrow)


        Catch ex As Exception
        End Try

    End Sub

    Public Sub LoadResultAustriaEuccEura(ParList As ArrayList)

        Try


            DGresult.Columns.Add("eucc", "EUCC")
            DGresult.Columns.Add("descr", "Description")
            DGresult.Columns.Add("eucc", "EURA")

            'row
            Dim myrow() As String = {"", "", ""}

            'popolo row
            For Each elemento As String In ParList

                ' Each entry must have at least three "|"-separated fields, or loading stops at
                ' that entry.
                myrow(0) = elemento.Split("|")(0)
                myrow(1) = elemento.Split("|")(1)
                myrow(2) = elemento.Split("|")(2)

                DGresult.Rows.Add(myrow)

            Next

        Catch ex As Exception
        End Try

    End Sub

End Class
