' Exports the award grid to a new Excel workbook through late-bound COM automation, then leaves
' Excel visible for the user. A first pass over the grid picks the rows to export, using the two
' flags and the background colours of the cells. A second pass writes a header row at sheet row 10
' and one numbered line per chosen row from row 11. Title and owner details go in the top rows.
' The thread culture is switched to en-US for the automation and set back to BBL.MyCulture at the
' end.
Imports BBlogger
Namespace Global.BBlogger
Partial Public Class FormGestioneMyAward
    Inherits System.Windows.Forms.Form

    Private Sub StampaExcel(ByVal OnlyConfirmed As Boolean, ByVal ParBlankRows As Boolean)
        Dim QsoRange As Integer
        Dim colRange As Integer
        Dim xlApp As Object = Nothing
        Try

            QsoRange = 0
            colRange = 0
            ' Set before any Excel call so values written through COM are handled under en-US
            ' rules while the export runs.
            Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
            xlApp = CreateObject("Excel.Application")
            xlApp.Workbooks.Add()

            ' Columns to the left of "data1" never reach the sheet, in both the header and the
            ' data rows.
            Dim ColStart As Short = gAW.GridAward.Columns("data1").Index

            Dim myDataRow As Windows.Forms.DataGridViewRow
            Dim CellSample As Windows.Forms.DataGridViewCell
            Dim RowListIndex As New ArrayList
            ' Three selection modes apply. OnlyConfirmed False with ParBlankRows True keeps every
            ' row. OnlyConfirmed False alone keeps rows having a cell in any of six colours.
            ' OnlyConfirmed True keeps rows having a cell in one of four colours, without
            ' OrangeRed or LightGray.
            For Each myDataRow In gAW.GridAward.Rows
                System.Windows.Forms.Application.DoEvents()
                For Each CellSample In myDataRow.Cells
                    If OnlyConfirmed = False Then
                        If ParBlankRows = True Then
                            ' The inner loop visits each cell, so the Contains check stops one row
                            ' index being added once per cell.
                            If Not RowListIndex.Contains(myDataRow.Index) Then RowListIndex.Add(myDataRow.Index)
                        Else
                            If CellSample.Style.BackColor = Color.LightGreen Or
                                        CellSample.Style.BackColor = Color.Plum Or
                                       CellSample.Style.BackColor = Color.OrangeRed Or
                                        CellSample.Style.BackColor = Color.Yellow Or
                                        CellSample.Style.BackColor = Color.Cyan Or
                                        CellSample.Style.BackColor = Color.LightGray Then
                                If Not RowListIndex.Contains(myDataRow.Index) Then RowListIndex.Add(myDataRow.Index)
                            End If
                        End If
                    Else
                        If CellSample.Style.BackColor = Color.LightGreen Or
                                        CellSample.Style.BackColor = Color.Plum Or
                                        CellSample.Style.BackColor = Color.Yellow Or
                                        CellSample.Style.BackColor = Color.Cyan Then
                            ' In confirmed mode the first matching cell settles the row, so both
                            ' branches leave the cell loop.
                            If Not RowListIndex.Contains(myDataRow.Index) Then
                                RowListIndex.Add(myDataRow.Index)
                                Exit For
                            Else
                                Exit For
                            End If
                        End If
                    End If
                Next
            Next
            ' The header starts at row 10, leaving rows 1 to 9 for the title and owner details
            ' written later.
            QsoRange = 10
            colRange = 1
            xlApp.Worksheets(1).cells(QsoRange, colRange).Value = "Qso n°"
            colRange = colRange + 1
            Dim counter As Short
            For counter = ColStart To gAW.GridAward.Columns.Count - 1
                If gAW.GridAward.Columns(counter).Visible = True Then
                    xlApp.Worksheets(1).cells(QsoRange, colRange).Value = gAW.GridAward.Columns(counter).HeaderText
                    colRange = colRange + 1
                End If
            Next
            xlApp.sheets(1).Range("A" & QsoRange & ":Z" & QsoRange).Font.Bold = True
            colRange = 1
            QsoRange = 11
            Dim i As Integer
            Dim myRow As Windows.Forms.DataGridViewRow

            ' Sheet row and the Qso number both follow the position in RowListIndex; the third
            ' chosen row lands on row 13 numbered 3.
            For i = 0 To RowListIndex.Count - 1
                myRow = gAW.GridAward.Rows(RowListIndex(i))
                System.Windows.Forms.Application.DoEvents()
                colRange = 1
                xlApp.Worksheets(1).cells(QsoRange, colRange).Value = i + 1
                colRange = colRange + 1
                Dim cell As Windows.Forms.DataGridViewCell
                For Each cell In myRow.Cells
                    ' Uses the same visibility filter as the header loop, so each value falls
                    ' under its own heading.
                    If cell.ColumnIndex >= ColStart AndAlso cell.Visible Then
                        If Not cell.Value Is Nothing Then
                            ' Only these three colours are carried to the cell fill. All other
                            ' cells are written without a fill.
                            If cell.Style.BackColor = Color.LightGreen Or
                                            cell.Style.BackColor = Color.OrangeRed Or
                                            cell.Style.BackColor = Color.Cyan Then
                                xlApp.Worksheets(1).cells(QsoRange, colRange).Interior.ColorIndex = ConverColorExcelIndex(cell.Style.BackColor)
                                xlApp.Worksheets(1).cells(QsoRange, colRange).Value = " " & cell.Value.ToString & " "
                            ElseIf cell.OwningColumn.Name = "data2" Then
                                ' Dots become colons, so a value of "12.30" is written as "12:30".
                                xlApp.Worksheets(1).cells(QsoRange, colRange).Value = cell.Value.ToString.Replace(".", ":")
                            ElseIf cell.OwningColumn.Name = "data1" Then
                                xlApp.Worksheets(1).cells(QsoRange, colRange).Value = " " & cell.Value.ToString & " "
                            Else
                                xlApp.Worksheets(1).cells(QsoRange, colRange).Value = cell.Value.ToString
                            End If
                        End If
                        ' Advanced even when the value is Nothing, so an empty cell still uses one
                        ' column and later values stay aligned.
                        colRange = colRange + 1
                    End If
                Next
                QsoRange = QsoRange + 1
            Next
            xlApp.Columns("A:Z").EntireColumn.AutoFit()
            ' The check ignores case, so a label such as "DXCC Award" is not given a second " -
            ' Award".
            If Me.Lblaward.Text.ToLower.Contains("award") Then
                xlApp.Worksheets(1).cells(1, 3).Value = Me.Lblaward.Text
            Else
                xlApp.Worksheets(1).cells(1, 3).Value = Me.Lblaward.Text & " - Award"
            End If
            xlApp.Worksheets(1).cells(3, 1).Value = "Name : " & VistaLogOM.VarUser.MYNAME & " " & VistaLogOM.VarUser.MYSURNAME
            xlApp.Worksheets(1).cells(4, 1).Value = "Callsign : " & VistaLogOM.VarUser.MYCALL
            xlApp.Worksheets(1).cells(5, 1).Value = "Address : " & VistaLogOM.VarUser.ADDRESS
            xlApp.Worksheets(1).cells(6, 1).Value = "City/State/Zip/Country : " & VistaLogOM.VarUser.CITY & " - " & VistaLogOM.VarUser.MYZIP & " - " & VistaLogOM.VarUser.STATE
            xlApp.Worksheets(1).cells(7, 1).Value = "Mailing Address : " & VistaLogOM.VarUser.EMAIL
            xlApp.sheets(1).Range("A1:Z1").Font.Bold = True
            ' Excel is left visible with the workbook open for the user. Only this program's COM
            ' reference is released.
            xlApp.Visible = True
            releaseObject(xlApp)
        Catch ex As Exception
            ' On failure the hidden Excel instance is closed. An error raised by Quit itself is
            ' ignored, so the release and the message still happen.
            If xlApp IsNot Nothing Then
                Try
                    xlApp.Quit()
                Catch
                End Try
                releaseObject(xlApp)
            End If
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
        ' This line runs even after a failed export, because the Catch handles every exception.
        Threading.Thread.CurrentThread.CurrentCulture = BBL.MyCulture
    End Sub

End Class
End Namespace
