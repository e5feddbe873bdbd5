' Shows the DXCC country table in a read-only grid and lets the user filter it by country or jump
' to countries by their first letter. Loading is deferred: the load handler shows a wait cursor
' and starts Timerwait, whose tick binds the grid to the shared view BBL.ObjDxcc.vistaDxcc, styles
' it and fills the filter list. Filtering sets RowFilter on that shared view, so the grid follows
' through its binding.
Imports BBlogger
Imports System.Data.OleDb

Namespace Global.BBlogger
Public Class FormListDxcc


    Private Sub SetGridStyle()
        Try
            With DataGridDxcc
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .RowHeadersVisible = False
                .ReadOnly = True
                .RowHeadersVisible = False
                .RowsDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Bold)
                .MultiSelect = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
                ' Hides the first column. Any exception here is swallowed, so a styling failure
                ' leaves the grid shown unstyled.
                .Columns.Item(0).Visible = False
            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Sub FormManager_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dispose()
    End Sub


    Private Sub FormManager_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Me.Cursor = Cursors.WaitCursor

        ' The form can display before the data is bound, which happens on the timer's tick.
        Timerwait.Start()

    End Sub


    Private Sub Timerwait_Tick(sender As Object, e As EventArgs) Handles Timerwait.Tick
        ' Stopping first makes the setup run on one tick only.
        Timerwait.Stop()


        DataGridDxcc.DataSource = BBL.ObjDxcc.vistaDxcc

        ' The title shows the row count at bind time, before any filter is chosen.
        Text = "DXCC : " & DataGridDxcc.RowCount
        SetGridStyle()

        Me.Cursor = Cursors.Default
        '----------------------------------------------
        For Each entry As DictionaryEntry In BBL.ObjDxcc.ListCountriesDel
            CmbFilterDxcc.Items.Add(entry.Value)

        Next
        ' Turning sorting off before the insert keeps the no-filter entry at index 0.
        CmbFilterDxcc.Sorted = False
        CmbFilterDxcc.Items.Insert(0, "--FilterNone--")
        ' Selecting index 0 raises SelectedIndexChanged, which clears any RowFilter left on the
        ' shared view.
        CmbFilterDxcc.SelectedIndex = 0


        '--------------------------------------------

        Me.Cursor = Cursors.Default
    End Sub


    Private Sub FormMain_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        ElseIf e.Control = True Then
            Select Case e.KeyCode
                ' Codes 65 to 90 are keys A to Z, and their ToString is the letter, so Ctrl+G
                ' sorts by country and selects and scrolls to the first country starting with "G".
                Case 65 To 90
                    Try
                        DataGridDxcc.Sort(DataGridDxcc.Columns("country"), System.ComponentModel.ListSortDirection.Ascending)
                        For i As Int16 = 0 To DataGridDxcc.RowCount - 1
                            If DataGridDxcc.Rows(i).Cells("country").Value.ToString.StartsWith(e.KeyCode.ToString) Then
                                DataGridDxcc.Rows(i).Selected = True
                                DataGridDxcc.FirstDisplayedCell = DataGridDxcc(2, i)
                                Exit For
                            End If
                        Next

                    Catch ex As Exception

                    End Try
            End Select
        End If
    End Sub

    Private Sub CmbFilterDxcc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbFilterDxcc.SelectedIndexChanged
        Try
            ' Index 0 is taken as the no-filter entry. It is inserted there after the countries
            ' have been sorted.
            If CmbFilterDxcc.SelectedIndex = 0 Then
                BBL.ObjDxcc.vistaDxcc.RowFilter = Nothing
            Else
                ' The filter compares COUNTRY with the selected text after it passes through
                ' CTsql.
                Dim sql As String = "COUNTRY=" & CTsql(CmbFilterDxcc.Text) & ""
                BBL.ObjDxcc.vistaDxcc.RowFilter = sql
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
