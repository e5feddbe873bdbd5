' Prints a DataGridView through a maximized print preview in two layouts: a grid printout with a
' title, date and "n of m" footer, and a log printout with an offset page number and a signature
' line. Each public entry method stores the grid, title and flags in shared fields and gives a
' PrintDocument to the preview. That document's BeginPrint handler then resets the column lists,
' counters and string format. Its PrintPage handler draws rows from the shared RowPos until a page
' fills, setting HasMorePages to continue. Column positions are measured on page 1 only and reused
' on later pages, and because all state is shared, two jobs running at once would overwrite each
' other.
Imports System.Drawing.Printing
Public Class ClassPrint
    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to whichever PrintDocument object is
    ''' assigned to these fields. Each field has its own BeginPrint and PrintPage handlers.
    ''' </summary>
    Shared WithEvents PrintDoc As PrintDocument
    Shared WithEvents PrintDocLog As PrintDocument


    ''' <summary>
    ''' Filled on page 1 and read by position. The counter used to read them must advance exactly as
    ''' it did when they were filled.
    ''' </summary>
    Shared ColumnLefts As New ArrayList()
    Shared ColumnWidths As New ArrayList()
    Shared ColumnTypes As New ArrayList()
    ''' <summary>
    ''' RowsPerPage counts only rows drawn on page 1. DrawFooter uses it as the divisor for the
    ''' total page count.
    ''' </summary>
    Shared CellHeight, RowsPerPage As Integer
    Shared TotalWidth, RowPos As Integer
    Shared PageNo As Integer
    Shared NewPage As Boolean
    ''' <summary>
    ''' Holds the measured height of the last column processed on page 1 and is used for the whole
    ''' header row.
    ''' </summary>
    Shared HeaderHeight As Integer = 0
    Shared StrFormat As StringFormat
    Shared StrFormatComboBox As StringFormat
    Shared CellButton As Button
    Shared CellCheckBox As CheckBox
    Shared CellComboBox As ComboBox
    Shared PrintTitle As String = String.Empty
    Shared dgv As DataGridView
    ''' <summary>
    ''' Both entry methods set this to True, so the selected-rows filter in the row loops does not
    ''' skip anything.
    ''' </summary>
    Shared PrintAllRows As Boolean = True
    Shared AvailableColumns As List(Of String)
    ''' <summary>
    ''' Offset added to PageNo in the log header. For example, StartPage 10 makes the first log page
    ''' read "Page n° : 11".
    ''' </summary>
    Shared PaginaLog As Integer = 0
    Shared FitToPageWidth As Boolean

    ''' <summary>
    ''' Prints only the visible columns, using the grid's own column widths scaled to the page
    ''' width.
    ''' </summary>
    Public Shared Sub Print_DataGridView(ByVal dgv1 As DataGridView, ByVal Title As String)
        Try
            dgv = dgv1
            AvailableColumns = New List(Of String)
            For Each GridCol As DataGridViewColumn In dgv.Columns
                If GridCol.Visible Then
                    AvailableColumns.Add(GridCol.HeaderText)
                End If
            Next
            PrintTitle = Title
            'set the print size of DataGridView
            PrintAllRows = True
            FitToPageWidth = True
            RowsPerPage = 0
            Dim ppvw As PrintPreviewDialog = New PrintPreviewDialog
            PrintDoc = New PrintDocument
            ' Landscape is set before the preview, so both the preview and the real print use it.
            PrintDoc.DefaultPageSettings.Landscape = True
            ppvw.Document = PrintDoc
            ppvw.PrintPreviewControl.Zoom = 0.75
            ppvw.WindowState = FormWindowState.Maximized
            ' The preview has already rendered every page once. Print runs only when the dialog
            ' returns OK, and BeginPrint resets the counters so this second run starts again from
            ' the first row.
            If ppvw.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            PrintDoc.Print() 'print document
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Uses the PrintDocument supplied by the caller, so any printer settings made on it are kept.
    ''' Unlike the grid printout, every column is included, visible or not.
    ''' </summary>
    Public Shared Sub Print_DataTableLog(ByVal dgv1 As DataGridView, ByVal ParPrinter As PrintDocument, ByVal StartPage As Int16, ByVal parMycall As String)
        Try
            dgv = dgv1
            AvailableColumns = New List(Of String)
            For Each GridCol As DataGridViewColumn In dgv.Columns
                AvailableColumns.Add(GridCol.HeaderText)
            Next
            PrintTitle = "Log of Station : " & parMycall
            'set the print size of DataGridView
            PrintAllRows = True
            FitToPageWidth = True
            RowsPerPage = 0
            PaginaLog = StartPage 'pagina di partenza
            Dim ppvw As PrintPreviewDialog = New PrintPreviewDialog
            'ADesso inizializzo il print avendo come parametro passato dalla routine, una printdocument 
            PrintDocLog = ParPrinter 'parametro in input
            PrintDocLog.DefaultPageSettings.Landscape = True
            ppvw.Document = PrintDocLog
            ppvw.PrintPreviewControl.Zoom = 0.75 'lo metto alla grandezza giusta
            ppvw.WindowState = FormWindowState.Maximized 'impostazione a vista massima nel momento del print preview
            If ppvw.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            PrintDocLog.Print() 'print document  
        Catch ex As Exception
        End Try
    End Sub


    'specific print of the Log Table 
    Private Shared Sub PrintDocLog_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocLog.BeginPrint
        Try
            ' Log text is centred in each cell, whereas the grid printout aligns it to the left
            ' (Near).
            StrFormat = New StringFormat()
            StrFormat.Alignment = StringAlignment.Center
            StrFormat.LineAlignment = StringAlignment.Center
            StrFormat.Trimming = StringTrimming.EllipsisCharacter

            ' PrintPage appends to these lists on page 1. Without this reset, a second render
            ' after the preview would keep adding entries to the lists from the earlier run.
            ColumnLefts.Clear()
            ColumnWidths.Clear()
            ColumnTypes.Clear()
            CellHeight = 0
            RowsPerPage = 0

            'collect the total width of the DataGridView columns
            TotalWidth = 0
            ' All columns are summed here because the log PrintPage lays out every column.
            For Each GridCol As DataGridViewColumn In dgv.Columns
                TotalWidth += GridCol.Width
            Next

            PageNo = 1
            NewPage = True
            RowPos = 0
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub PrintDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
        Try
            StrFormat = New StringFormat()
            StrFormat.Alignment = StringAlignment.Near
            StrFormat.LineAlignment = StringAlignment.Center
            StrFormat.Trimming = StringTrimming.EllipsisCharacter

            ColumnLefts.Clear()
            ColumnWidths.Clear()
            ColumnTypes.Clear()
            CellHeight = 0
            RowsPerPage = 0

            'collect the total width of the DataGridView columns
            TotalWidth = 0
            For Each GridCol As DataGridViewColumn In dgv.Columns
                ' Only visible columns count, matching the columns PrintDoc_PrintPage lays out.
                If GridCol.Visible Then TotalWidth += GridCol.Width
            Next

            PageNo = 1
            NewPage = True
            RowPos = 0
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        Dim CellWidth, ColumnCount As Integer
        Dim CellTop As Integer = e.MarginBounds.Top
        Dim CellLeftMargin As Integer = e.MarginBounds.Left
        Try
            If PageNo = 1 Then 'only header of page 1
                For Each GridCol As DataGridViewColumn In dgv.Columns
                    If GridCol.Visible Then 'is the column visible?
                        'calculate the width of the column to be printed
                        If FitToPageWidth Then
                            ' The expression reduces to column width × margin width / total width,
                            ' floored. For example, a 200-wide column in an 800 total on a
                            ' 1000-wide margin gets 250.
                            CellWidth = Math.Floor(GridCol.Width / TotalWidth * TotalWidth * (e.MarginBounds.Width / TotalWidth))
                        Else
                            CellWidth = GridCol.Width
                        End If

                        Dim stringSize = e.Graphics.MeasureString(GridCol.HeaderText, GridCol.InheritedStyle.Font, CellWidth)
                        ' Overwritten for each column, so the header row height comes from the
                        ' last visible column, plus 11 units of padding.
                        HeaderHeight = stringSize.Height + 11

                        'set the column location and width of the column to be printed
                        ColumnLefts.Add(CellLeftMargin)
                        ColumnWidths.Add(CellWidth)
                        ' Saved so the row loop can draw text only for text box columns.
                        ColumnTypes.Add(GridCol.GetType)
                        CellLeftMargin += CellWidth
                    End If
                Next
            End If

            ' RowPos is shared and survives between PrintPage calls, so the next page resumes at
            ' the first row that did not fit.
            While RowPos <= dgv.Rows.Count - 1 'loop through all the rows
                With dgv.Rows(RowPos)

                    ' AndAlso binds tighter than OrElse. A row is skipped if it is the new-data
                    ' row, or if only selected rows are printed and this row is not selected.
                    If .IsNewRow OrElse Not PrintAllRows AndAlso Not .Selected Then
                        RowPos += 1
                        Continue While
                    End If

                    CellHeight = .Height

                    ' When the row's bottom would reach the bottom margin, the page ends without
                    ' advancing RowPos. That row is then drawn first on the next page.
                    If CellTop + CellHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                        ' If the break happens on page 1, RowsPerPage holds that page's row count.
                        ' After page 1 the count stops growing.
                        DrawFooter(e, RowsPerPage)
                        NewPage = True

                        PageNo += 1
                        e.HasMorePages = True
                        Exit Sub
                    Else
                        Dim PrintTextRow As String
                        ' NewPage is True on the first page and after every break, so the title,
                        ' date and column header repeat on each page.
                        If NewPage Then
                            ' Draw Header
                            e.Graphics.DrawString(PrintTitle, New Font(dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - e.Graphics.MeasureString(PrintTitle, New Font(dgv.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13)
                            ' TITOLO
                            Dim dataStr As String = Now.ToLongDateString & " " & Now.ToShortTimeString()


                            ' Draw Date
                            e.Graphics.DrawString(dataStr, New Font(dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(dataStr, New Font(dgv.Font, FontStyle.Bold), e.MarginBounds.Width).Width), e.MarginBounds.Top - e.Graphics.MeasureString(PrintTitle, New Font(New Font(dgv.Font, FontStyle.Bold), FontStyle.Bold), e.MarginBounds.Width).Height - 13)
                            ' The title and date were drawn above the top margin. The header row
                            ' starts exactly at the margin.
                            CellTop = e.MarginBounds.Top
                            ColumnCount = 0

                            For Each GridCol As DataGridViewColumn In dgv.Columns
                                If GridCol.Visible Then
                                    ' Column headers get a yellow fill with a black border, at the
                                    ' positions saved on page 1.
                                    e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.Yellow), New Rectangle(ColumnLefts(ColumnCount), CellTop, ColumnWidths(ColumnCount), HeaderHeight))
                                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(ColumnLefts(ColumnCount), CellTop, ColumnWidths(ColumnCount), HeaderHeight))
                                    e.Graphics.DrawString(GridCol.HeaderText, GridCol.InheritedStyle.Font, New SolidBrush(GridCol.InheritedStyle.ForeColor), New RectangleF(ColumnLefts(ColumnCount), CellTop, ColumnWidths(ColumnCount), HeaderHeight), StrFormat)
                                    ColumnCount += 1
                                End If
                            Next

                            NewPage = False
                            CellTop += HeaderHeight
                        End If

                        ' Restarts the column index for this row so cells line up with the saved
                        ' layout lists.
                        ColumnCount = 0

                        'Draw Columns Contents 
                        PrintTextRow = String.Empty

                        ' ColumnCount advances only for visible cells, matching the lists, which
                        ' were filled from visible columns only.
                        For Each Cel As DataGridViewCell In .Cells
                            If Cel.OwningColumn.Visible Then
                                If Not (Cel.Value Is Nothing) Then
                                    PrintTextRow = Cel.Value.ToString.Trim
                                Else
                                    PrintTextRow = String.Empty
                                End If

                                ' Cells of any other column type get only a border; their value is
                                ' not drawn.
                                If ColumnTypes(ColumnCount) Is GetType(DataGridViewTextBoxColumn) Then
                                    e.Graphics.DrawString(PrintTextRow, Cel.InheritedStyle.Font, New SolidBrush(Cel.InheritedStyle.ForeColor), New RectangleF(ColumnLefts(ColumnCount), CellTop, ColumnWidths(ColumnCount), CellHeight), StrFormat)
                                End If

                                'Drawing Cells Borders 
                                e.Graphics.DrawRectangle(Pens.LightGray, New Rectangle(ColumnLefts(ColumnCount), CellTop, ColumnWidths(ColumnCount), CellHeight))
                                ColumnCount += 1
                            End If
                        Next
                        CellTop += CellHeight
                        RowPos += 1

                        ' Rows are counted only while on page 1, which gives the per-page figure
                        ' for the footer's page total.
                        If PageNo = 1 Then RowsPerPage += 1
                    End If
                End With
            End While

            ' Reaching here means all rows are done. When page 1 drew no rows, the footer is
            ' skipped, which avoids a zero divisor. Otherwise the footer is drawn and printing
            ' stops.
            If RowsPerPage = 0 Then
                Exit Sub
            Else
                DrawFooter(e, RowsPerPage)
                e.HasMorePages = False
                Exit Sub
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Positions are fixed page units, not margins; only the page-break test and the signature
    ''' line use MarginBounds.
    ''' </summary>
    Private Shared Sub PrintDocLog_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocLog.PrintPage
        Dim CellWidth, ColumnCount As Integer
        ' CellTop and CellLeft restart at these values on every PrintPage call.
        Dim CellTop As Integer = 20 'valore iniziale per il Top
        Dim CellLeft As Integer = 50   'valore iniziale per il Left
        Dim StringaPagina As String = ""
        Try
            If PageNo = 1 Then 'only header of page 1
                For Each GridCol As DataGridViewColumn In dgv.Columns
                    'calculate the width of the column to be printed
                    If FitToPageWidth Then
                        ' The same proportional width formula as the grid printout, but applied to
                        ' every column. Positions start at 50 instead of the left margin.
                        CellWidth = Math.Floor(GridCol.Width / TotalWidth * TotalWidth * (e.MarginBounds.Width / TotalWidth))
                    Else
                        CellWidth = GridCol.Width
                    End If

                    Dim stringSize = e.Graphics.MeasureString(GridCol.HeaderText, GridCol.InheritedStyle.Font, CellWidth)
                    ' As in the grid printout, the last column's measured height sets the header
                    ' height.
                    HeaderHeight = stringSize.Height + 11

                    'set the column location and width of the column to be printed
                    ColumnLefts.Add(CellLeft)
                    ColumnWidths.Add(CellWidth)
                    CellLeft += CellWidth
                Next
            End If

            While RowPos <= dgv.Rows.Count - 1 'loop through all the rows
                With dgv.Rows(RowPos)
                    If .IsNewRow OrElse Not PrintAllRows AndAlso Not .Selected Then
                        RowPos += 1
                        Continue While
                    End If

                    CellHeight = .Height
                    ' The bottom limit is the margin height plus 110 and does not depend on
                    ' MarginBounds.Top, because row positions here start from fixed values.
                    If CellTop + CellHeight >= e.MarginBounds.Height + 110 Then
                        StringaPagina = "Sign : ....................."
                        ' The signature text is placed right-aligned, 50 units in from the right
                        ' margin and 40 below the bottom margin, before moving to the next page.
                        e.Graphics.DrawString(StringaPagina, New Font(dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(StringaPagina, dgv.Font, e.MarginBounds.Width).Width) - 50, e.MarginBounds.Top + e.MarginBounds.Height + 40)
                        NewPage = True

                        PageNo += 1
                        e.HasMorePages = True
                        Exit Sub
                    Else
                        Dim PrintTextRow As String
                        If NewPage Then
                            ' Reset so the title line sits at the same fixed spot on every page.
                            CellTop = 20 'valore iniziale per il Top
                            CellLeft = 50   'valore iniziale per il Left
                            ColumnCount = 0

                            ' Draw Log Header
                            e.Graphics.DrawString(PrintTitle, New Font(dgv.Font, FontStyle.Bold), Brushes.Black, CellLeft, CellTop)
                            ' TITOLO
                            ' la data viene sostituita dalla pagina progressiva
                            StringaPagina = "Page n° : " & PageNo + PaginaLog
                            ' The shown number is PageNo plus PaginaLog, because + is evaluated
                            ' before &. It is drawn at a fixed x of 1000 on the title line.
                            e.Graphics.DrawString(StringaPagina, New Font(dgv.Font, FontStyle.Bold), Brushes.Black, 1000, CellTop)
                            'Draw Columns
                            CellTop = 50 ' diviene più basso...prestare sempre attenzione anche al setFooter ...
                            ' The header row begins at 50, below the title line. It has a white
                            ' fill, gray borders and bold header text.
                            For Each GridCol As DataGridViewColumn In dgv.Columns
                                e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.White), New Rectangle(ColumnLefts(ColumnCount), CellTop, ColumnWidths(ColumnCount), HeaderHeight))
                                e.Graphics.DrawRectangle(Pens.Gray, New Rectangle(ColumnLefts(ColumnCount), CellTop, ColumnWidths(ColumnCount), HeaderHeight))
                                e.Graphics.DrawString(GridCol.HeaderText, New Font(dgv.Font, FontStyle.Bold), New SolidBrush(GridCol.InheritedStyle.ForeColor), New RectangleF(ColumnLefts(ColumnCount), CellTop, ColumnWidths(ColumnCount), HeaderHeight), StrFormat)
                                ColumnCount += 1
                            Next

                            NewPage = False
                            CellTop += HeaderHeight
                        End If

                        ColumnCount = 0

                        'Draw Columns Contents 
                        PrintTextRow = String.Empty

                        ' Every cell is drawn without a visibility check, matching the layout
                        ' lists, which were built from all columns.
                        For Each Cel As DataGridViewCell In .Cells
                            If Cel.Value Is Nothing Then
                                PrintTextRow = String.Empty
                            Else
                                PrintTextRow = Cel.Value.ToString.Trim
                            End If

                            e.Graphics.DrawString(PrintTextRow, Cel.InheritedStyle.Font, New SolidBrush(Cel.InheritedStyle.ForeColor), New RectangleF(ColumnLefts(ColumnCount), CellTop, ColumnWidths(ColumnCount), CellHeight), StrFormat)

                            'Drawing Cells Borders 
                            e.Graphics.DrawRectangle(Pens.LightGray, New Rectangle(ColumnLefts(ColumnCount), CellTop, ColumnWidths(ColumnCount), CellHeight))
                            ColumnCount += 1
                        Next

                        CellTop += CellHeight
                        RowPos += 1

                        ' As in the grid printout, only page 1 rows are counted.
                        If PageNo = 1 Then RowsPerPage += 1
                    End If
                End With
            End While

            ' HasMorePages is cleared either way. The signature line is added only when page 1
            ' drew rows.
            If RowsPerPage = 0 Then
                e.HasMorePages = False
            Else
                StringaPagina = "Sign : ....................."
                e.Graphics.DrawString(StringaPagina, New Font(dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(StringaPagina, dgv.Font, e.MarginBounds.Width).Width) - 50, e.MarginBounds.Top + e.MarginBounds.Height + 40)
                e.HasMorePages = False
            End If

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Builds the "page of total" text. The total is the row count divided by the rows on page 1,
    ''' rounded up; for example, 45 rows with 20 on page 1 gives "1 of 3". RowsPerPage must be
    ''' nonzero for a meaningful total.
    ''' </summary>
    Private Shared Sub DrawFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal RowsPerPage As Integer)
        Dim sFooterText As String
        Dim nRowCount As Integer

        ' Count the total number of rows to print.
        If PrintAllRows Then
            ' Don't print last row which is a blank row for adding new data.
            If dgv.Rows(dgv.Rows.Count - 1).IsNewRow = True Then
                nRowCount = dgv.Rows.Count - 2
            Else
                nRowCount = dgv.Rows.Count - 1
            End If
        Else
            nRowCount = dgv.SelectedRows.Count
        End If

        ' Calculate the total number of pages.
        sFooterText = PageNo.ToString + " of " + Math.Ceiling(nRowCount / RowsPerPage).ToString

        ' The footer is centred horizontally and drawn 31 units below the bottom margin.
        e.Graphics.DrawString(sFooterText, dgv.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(sFooterText, dgv.Font, e.MarginBounds.Width).Width) / 2, e.MarginBounds.Top + e.MarginBounds.Height + 31)
    End Sub

End Class
