' Exports the award grid gAW.GridAward to a new Excel workbook through late-bound COM automation
' and then leaves Excel open for the user. StampaExcel first picks, from the award type in
' MyAward, the grid column where exported data begins. It then collects the indices of the rows to
' export, filtered by cell background colours according to OnlyConfirmed and ParBlankRows. It
' writes a header row at sheet row 10, the selected rows from row 11 down with their colours
' passed through ConverColorExcelIndex, and finally the title and operator details from
' VistaLogOM.VarUser in rows 1 to 7. The thread culture is switched to en-US for the export and
' set to BBL.MyCulture afterwards.
Imports System.Threading
Imports System.Globalization


Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' OnlyConfirmed narrows the accepted cell colours from six (LightGreen, Plum, OrangeRed,
    ''' Yellow, Cyan, LightGray) to four, dropping OrangeRed and LightGray. ParBlankRows is
    ''' consulted only when OnlyConfirmed is False; it makes a log-type award export every row
    ''' instead of only rows that have at least one coloured cell.
    ''' </summary>
    Private Sub StampaExcel(OnlyConfirmed As Boolean, ParBlankRows As Boolean)

        ' Declared outside the Try so the Catch block can still reach the Excel instance and shut
        ' it down if anything fails after it was created.
        Dim ObjXls As Object = Nothing
        Try
            Dim xrow As Integer = 0
            Dim xcol As Integer = 0
            Dim TotalPoints As Integer = 0

            ' The culture change lasts for the whole export. It is undone at the end of the
            ' method, after the Try/Catch, so both the normal path and the error path reach the
            ' restore.
            Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("en-US")

            ' Because of late binding through CreateObject, every member call on ObjXls below is
            ' resolved at run time, so any call Excel rejects only fails when it executes and
            ' lands in the Catch.
            ObjXls = CreateObject("Excel.Application")

            ObjXls.Workbooks.Add()

            ' StartIndexData is the grid column index where exported data begins; columns to its
            ' left are never written. Named columns are looked up by name, while the WAB and
            ' statistics awards use the fixed positions 0, 1 or 2.
            Dim StartIndexData As Integer = 0
            '------------------------------------------------------
            'recupero la colonna in cui comincia il log
            Select Case MyAward
                Case ClassAward.tipoAward.WAC
                    StartIndexData = gAW.GridAward.Columns.Item("CONT").Index
                Case ClassAward.tipoAward.WAZ
                    StartIndexData = gAW.GridAward.Columns.Item("waz").Index
                Case ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE,
                     ClassAward.tipoAward.CQ_DX,
                     ClassAward.tipoAward.DXCC_CW,
                     ClassAward.tipoAward.DXCC_MIXED,
                     ClassAward.tipoAward.DXCC_PHONE,
                     ClassAward.tipoAward.DXCC_RTTY,
                     ClassAward.tipoAward.DXCC_SAT,
                     ClassAward.tipoAward.TRIPLE_PLAY_WAS
                    StartIndexData = gAW.GridAward.Columns.Item("ENTITY").Index
                Case ClassAward.tipoAward.WPX
                    StartIndexData = gAW.GridAward.Columns.Item("wpx").Index
                Case ClassAward.tipoAward.DXCC_STATUS,
                     ClassAward.tipoAward.STATISTICS_BAND, ClassAward.tipoAward.STATISTICS_MODE, ClassAward.tipoAward.STATISTICS_ZONE,
                     ClassAward.tipoAward.TOP_BAND, ClassAward.tipoAward.TOP_LIST, ClassAward.tipoAward.TOP_MODE, ClassAward.tipoAward.TOP_FIELDS_SQUARES
                    StartIndexData = 0
                Case ClassAward.tipoAward.WAB_BOOK_NR, ClassAward.tipoAward.WAB_CHANNEL_ISL,
                     ClassAward.tipoAward.WAB_LARGE_SQ, ClassAward.tipoAward.WAB_SQ
                    StartIndexData = 1
                Case ClassAward.tipoAward.WAB_ISLANDS,
                     ClassAward.tipoAward.WAB_OVERSEAS_BH,
                     ClassAward.tipoAward.WAB_DX
                    StartIndexData = 2
                Case ClassAward.tipoAward.WAIP
                    ' WAIP grids come in two layouts: with more than seven columns the export
                    ' starts at the ref column, otherwise at data1, the same as the default case.
                    If gAW.GridAward.ColumnCount > 7 Then
                        StartIndexData = gAW.GridAward.Columns.Item("ref").Index
                    Else
                        StartIndexData = gAW.GridAward.Columns.Item("data1").Index
                    End If
                Case Else
                    StartIndexData = gAW.GridAward.Columns.Item("data1").Index
            End Select
            'filtro su confermati se richiesto
            '------------------------------------------
            Dim m As New ArrayList
            Dim r As DataGridViewRow
            Dim c As DataGridViewCell

            ' First pass: collects into m the indices of the rows to export, in grid order. The
            ' Contains checks keep each index only once even when several cells of a row qualify.
            For Each r In gAW.GridAward.Rows
                ' Keeps the form responsive while a large grid is scanned.
                Application.DoEvents()
                For Each c In r.Cells
                    Select Case MyAward
                        Case ClassAward.tipoAward.DXCC_STATUS,
                             ClassAward.tipoAward.STATISTICS_BAND, ClassAward.tipoAward.STATISTICS_MODE, ClassAward.tipoAward.STATISTICS_ZONE,
                     ClassAward.tipoAward.TOP_BAND, ClassAward.tipoAward.TOP_LIST, ClassAward.tipoAward.TOP_MODE, ClassAward.tipoAward.TOP_FIELDS_SQUARES,
                             ClassAward.tipoAward.WAC,
                             ClassAward.tipoAward.WAZ
                            ' Summary and statistics awards export every row unconditionally; Exit
                            ' For stops after the first cell because the row is already taken.
                            If Not m.Contains(r.Index) Then
                                m.Add(r.Index)
                            End If
                            Exit For
                        Case Else
                            If Not OnlyConfirmed = True Then
                                ' With ParBlankRows every row is kept whatever its colours. There
                                ' is no Exit For here, so the remaining cells are still visited,
                                ' but the Contains check prevents duplicates.
                                If ParBlankRows Then
                                    If Not m.Contains(r.Index) Then
                                        m.Add(r.Index)
                                    End If
                                Else
                                    ' Without ParBlankRows a row qualifies if any one of its cells
                                    ' has one of the six accepted background colours. For example,
                                    ' a row whose only coloured cell is OrangeRed is kept here but
                                    ' dropped when OnlyConfirmed is True.
                                    If c.Style.BackColor = Color.LightGreen Or
                                    c.Style.BackColor = Color.Plum Or
                                   c.Style.BackColor = Color.OrangeRed Or
                                    c.Style.BackColor = Color.Yellow Or
                                c.Style.BackColor = Color.Cyan Or
                                c.Style.BackColor = Color.LightGray Then
                                        If Not m.Contains(r.Index) Then
                                            m.Add(r.Index)
                                        End If
                                    End If
                                End If
                            Else

                                ' OnlyConfirmed accepts only LightGreen, Plum, Yellow and Cyan, so
                                ' a row with only OrangeRed or LightGray cells is left out of the
                                ' export.
                                If c.Style.BackColor = Color.LightGreen Or
                                 c.Style.BackColor = Color.Plum Or
                                 c.Style.BackColor = Color.Yellow Or
                                  c.Style.BackColor = Color.Cyan Then
                                    If Not m.Contains(r.Index) Then
                                        m.Add(r.Index)
                                    End If
                                    Exit For
                                End If
                            End If
                    End Select
                Next
            Next
            ' Row 10 holds the column headers and data starts at row 11. Rows 1 to 9 are left for
            ' the title and operator details, which are written after the data.
            xrow = 10
            xcol = 1
            ' Summary-type awards get no numbering column. TRIPLE_PLAY_WAS is printed this way
            ' even though its rows were filtered by colour in the first pass.
            Select Case MyAward
                Case ClassAward.tipoAward.DXCC_STATUS,
                     ClassAward.tipoAward.TRIPLE_PLAY_WAS,
                     ClassAward.tipoAward.STATISTICS_BAND,
                     ClassAward.tipoAward.STATISTICS_MODE,
                     ClassAward.tipoAward.STATISTICS_ZONE,
                     ClassAward.tipoAward.TOP_BAND, ClassAward.tipoAward.TOP_LIST,
                     ClassAward.tipoAward.TOP_MODE, ClassAward.tipoAward.TOP_FIELDS_SQUARES,
                     ClassAward.tipoAward.WAC,
                     ClassAward.tipoAward.WAZ

                    ' intestazione columns
                    For y As Short = StartIndexData To gAW.GridAward.Columns.Count - 1
                        ' Only visible columns get a header, and xcol advances only for them. This
                        ' keeps the sheet columns aligned with the visible-cell counting in the
                        ' data loop below.
                        If gAW.GridAward.Columns.Item(y).Visible = True Then
                            ObjXls.Worksheets(1).cells(xrow, xcol).Value = gAW.GridAward.Columns.Item(y).HeaderText
                            xcol = xcol + 1
                        End If
                    Next
                    ' ciclo di stampa riga per riga
                    ObjXls.sheets(1).Range("A" & xrow & ":Z" & xrow).Font.Bold = True
                    xcol = 1
                    xrow = 11
                    For x As Integer = 0 To m.Count - 1
                        ' m holds row indices, so each row is fetched again from the grid, in the
                        ' order in which it was selected.
                        r = gAW.GridAward.Rows(m.Item(x))
                        Application.DoEvents()
                        xcol = 1

                        For Each c In r.Cells
                            ' Cells right of the start column are written only when their value is
                            ' not Nothing. The column counter still advances for every visible
                            ' one, so an empty or filtered-out cell leaves a blank sheet cell
                            ' rather than shifting later values left.
                            If c.ColumnIndex > StartIndexData Then
                                If c.Visible = True Then
                                    If Not c.Value Is Nothing Then
                                        ' Without OnlyConfirmed, summary awards copy every
                                        ' non-empty cell together with its background colour as
                                        ' converted by ConverColorExcelIndex, not only the six
                                        ' accepted colours.
                                        If OnlyConfirmed = False Then
                                            Select Case MyAward
                                                Case ClassAward.tipoAward.DXCC_STATUS,
                                                     ClassAward.tipoAward.TRIPLE_PLAY_WAS,
                                                     ClassAward.tipoAward.WAC,
                                                     ClassAward.tipoAward.WAZ,
                                                     ClassAward.tipoAward.STATISTICS_BAND,
                                                     ClassAward.tipoAward.STATISTICS_MODE,
                                                     ClassAward.tipoAward.STATISTICS_ZONE,
                                                     ClassAward.tipoAward.TOP_BAND, ClassAward.tipoAward.TOP_LIST, ClassAward.tipoAward.TOP_MODE, ClassAward.tipoAward.TOP_FIELDS_SQUARES
                                                    ObjXls.Worksheets(1).cells(xrow, xcol).Interior.ColorIndex =
                                                        ConverColorExcelIndex(c.Style.BackColor)
                                                    ObjXls.Worksheets(1).cells(xrow, xcol).Value =
                                                        " " & c.Value.ToString & " "
                                                Case Else
                                                    If c.Style.BackColor = Color.LightGreen Or
                                                        c.Style.BackColor = Color.Plum Or
                                                        c.Style.BackColor = Color.OrangeRed Or
                                                        c.Style.BackColor = Color.Yellow Or
                                                        c.Style.BackColor = Color.Cyan Or
                                                        c.Style.BackColor = Color.LightGray Then
                                                        ObjXls.Worksheets(1).cells(xrow, xcol).Interior.ColorIndex = ConverColorExcelIndex(c.Style.BackColor)
                                                        ObjXls.Worksheets(1).cells(xrow, xcol).Value = " " & c.Value.ToString & " "
                                                    End If
                                            End Select

                                        Else
                                            ' With OnlyConfirmed, only cells in the four accepted
                                            ' colours are written; the others stay blank but still
                                            ' take up their column.
                                            If c.Style.BackColor = Color.LightGreen Or
                                                c.Style.BackColor = Color.Plum Or
                                                c.Style.BackColor = Color.Yellow Or
                                                c.Style.BackColor = Color.Cyan Then
                                                ObjXls.Worksheets(1).cells(xrow, xcol).Interior.ColorIndex = ConverColorExcelIndex(c.Style.BackColor)
                                                ObjXls.Worksheets(1).cells(xrow, xcol).Value = " " & c.Value.ToString & " "
                                            End If
                                        End If

                                    End If
                                    xcol = xcol + 1
                                End If
                            Else

                                ' The start column itself is written without colour, as the row's
                                ' leading value. A hidden start column is skipped entirely and
                                ' takes no sheet column.
                                If c.ColumnIndex = StartIndexData AndAlso
                                                    c.Visible = True Then
                                    ObjXls.Worksheets(1).cells(xrow, xcol).Value =
                                            " " & c.Value.ToString & " "
                                    xcol = xcol + 1
                                End If
                            End If


                        Next
                        xrow = xrow + 1
                    Next
                Case Else
                    ' Log-type awards get an extra first column holding a running QSO number, so
                    ' the grid headers start at column B.
                    ObjXls.Worksheets(1).cells(xrow, xcol).Value = "Qso n°"

                    xcol = xcol + 1
                    For y As Short = StartIndexData To gAW.GridAward.Columns.Count - 1
                        If gAW.GridAward.Columns.Item(y).Visible = True Then
                            ObjXls.Worksheets(1).cells(xrow, xcol).Value = gAW.GridAward.Columns.Item(y).HeaderText
                            xcol = xcol + 1
                        End If
                    Next

                    ' label solo per CQ-DX
                    Select Case MyAward
                        Case ClassAward.tipoAward.CQ_DX, ClassAward.tipoAward.DXCC_MIXED,
                             ClassAward.tipoAward.DXCC_RTTY, ClassAward.tipoAward.DXCC_CW, ClassAward.tipoAward.DXCC_PHONE,
                             ClassAward.tipoAward.DXCC_SAT, ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                            ' For these awards the start-column header in B10 is replaced by
                            ' ENTITY followed by the number of exported rows; for example, 120
                            ' selected rows give ENTITY (120).
                            ObjXls.Worksheets(1).cells(xrow, 2).Value = "ENTITY (" & m.Count & ")"
                    End Select
                    ' Bolds columns A to Z of the header row only; headers that fall beyond column
                    ' Z keep normal weight.
                    ObjXls.sheets(1).Range("A" & xrow & ":Z" & xrow).Font.Bold = True
                    xcol = 1
                    xrow = 11

                    For x As Integer = 0 To m.Count - 1
                        r = gAW.GridAward.Rows(m.Item(x))
                        Application.DoEvents()
                        xcol = 1
                        ' Column A holds the 1-based position in the export, not the grid row
                        ' number. For example, the third selected row prints 3 even if it was grid
                        ' row 17.
                        ObjXls.Worksheets(1).cells(xrow, xcol).Value = x + 1
                        xcol = xcol + 1
                        For Each c In r.Cells
                            ' Here the comparison is >=, so the start column goes through the
                            ' per-award rules below, unlike in the summary branch.
                            If c.ColumnIndex >= StartIndexData Then
                                If c.Visible = True Then
                                    If Not c.Value Is Nothing Then

                                        Select Case MyAward
                                            Case ClassAward.tipoAward.CQ_DX,
                                             ClassAward.tipoAward.DXCC_MIXED

                                                ' For CQ_DX and DXCC_MIXED the start column and the
                                                ' one after it are always written plain. Later
                                                ' columns are written only when their colour is
                                                ' accepted; otherwise they are left blank.
                                                If c.ColumnIndex > StartIndexData + 1 Then
                                                    If OnlyConfirmed = False Then
                                                        If c.Style.BackColor = Color.LightGreen Or
                                                                    c.Style.BackColor = Color.Plum Or
                                                                   c.Style.BackColor = Color.OrangeRed Or
                                                                    c.Style.BackColor = Color.Yellow Or
                                                                c.Style.BackColor = Color.Cyan Or
                                                                c.Style.BackColor = Color.LightGray Then
                                                            ObjXls.Worksheets(1).cells(xrow, xcol).Interior.ColorIndex = ConverColorExcelIndex(c.Style.BackColor)
                                                            ObjXls.Worksheets(1).cells(xrow, xcol).Value = " " & c.Value.ToString & " "

                                                        End If


                                                    Else

                                                        If c.Style.BackColor = Color.LightGreen Or
                                                                    c.Style.BackColor = Color.Plum Or
                                                                    c.Style.BackColor = Color.Yellow Or
                                                                    c.Style.BackColor = Color.Cyan Then
                                                            ObjXls.Worksheets(1).cells(xrow, xcol).Interior.ColorIndex = ConverColorExcelIndex(c.Style.BackColor)
                                                            ObjXls.Worksheets(1).cells(xrow, xcol).Value = " " & c.Value.ToString & " "

                                                        End If
                                                    End If
                                                Else
                                                    ObjXls.Worksheets(1).cells(xrow, xcol).Value = " " & c.Value.ToString & " "
                                                End If
                                            Case Else
                                                ' Other log awards write every non-empty visible
                                                ' cell. Cells in accepted colours keep their colour,
                                                ' and all other cells are written plain with
                                                ' column-specific formatting.
                                                If Not OnlyConfirmed Then
                                                    If c.Style.BackColor = Color.LightGreen Or
                                                c.Style.BackColor = Color.Plum Or
                                               c.Style.BackColor = Color.OrangeRed Or
                                                c.Style.BackColor = Color.Yellow Or
                                            c.Style.BackColor = Color.Cyan Or
                                            c.Style.BackColor = Color.LightGray Then
                                                        ObjXls.Worksheets(1).cells(xrow, xcol).Interior.ColorIndex = ConverColorExcelIndex(c.Style.BackColor)
                                                        ObjXls.Worksheets(1).cells(xrow, xcol).Value = " " & c.Value.ToString & " "
                                                    Else
                                                        ' data2 values have every dot turned into a colon;
                                                        ' for example, 14.30 becomes 14:30.
                                                        If c.OwningColumn.Name = "data2" Then
                                                            ObjXls.Worksheets(1).cells(xrow, xcol).Value = (c.Value.ToString.Replace(".", ":"))
                                                        Else
                                                            ' data1 is padded with a space on each side, like
                                                            ' the coloured cells, while any other column is
                                                            ' written exactly as its text.
                                                            If c.OwningColumn.Name = "data1" Then
                                                                ObjXls.Worksheets(1).cells(xrow, xcol).Value = " " & c.Value.ToString & " "
                                                            Else
                                                                ObjXls.Worksheets(1).cells(xrow, xcol).Value = c.Value.ToString
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    If c.Style.BackColor = Color.LightGreen Or
                                             c.Style.BackColor = Color.Plum Or
                                              c.Style.BackColor = Color.Yellow Or
                                           c.Style.BackColor = Color.Cyan Then
                                                        ObjXls.Worksheets(1).cells(xrow, xcol).Interior.ColorIndex = ConverColorExcelIndex(c.Style.BackColor)
                                                        ObjXls.Worksheets(1).cells(xrow, xcol).Value = " " & c.Value.ToString & " "
                                                    Else
                                                        If c.OwningColumn.Name = "data2" Then
                                                            ObjXls.Worksheets(1).cells(xrow, xcol).Value = (c.Value.ToString.Replace(".", ":"))
                                                        Else
                                                            If c.OwningColumn.Name = "data1" Then
                                                                ObjXls.Worksheets(1).cells(xrow, xcol).Value = " " & c.Value.ToString & " "
                                                            Else
                                                                ObjXls.Worksheets(1).cells(xrow, xcol).Value = c.Value.ToString
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                                ' SOTA points are summed from the Tag of grid column
                                                ' 7, not from its displayed value. Val reads the
                                                ' leading number of the tag's text and yields 0 when
                                                ' there is none. The sum includes every non-empty
                                                ' visible cell in that column, whether or not its
                                                ' value was written.
                                                If MyAward = ClassAward.tipoAward.SOTA And c.ColumnIndex = 7 Then
                                                    TotalPoints = TotalPoints + Val(c.Tag)
                                                End If
                                        End Select
                                    End If

                                    ' xcol moves on for every visible cell at or past the start
                                    ' column, even when nothing was written, so values stay under
                                    ' their headers.
                                    xcol = xcol + 1
                                End If
                            End If

                        Next
                        xrow = xrow + 1

                    Next
            End Select
            ' The total goes in the row just below the last data row, under the last exported
            ' column, because xrow has already moved past that row and xcol stands one beyond it.
            ' For example, with 3 SOTA rows the data fills rows 11 to 13 and the total lands in
            ' row 14.
            If MyAward = ClassAward.tipoAward.SOTA Then
                ObjXls.Worksheets(1).cells(xrow, xcol - 1).Value = "Total points : " & TotalPoints
            End If
            ' AutoFit runs before the title and operator texts are written, so the column widths
            ' follow the headers and data only, not the longer texts in rows 1 to 7.
            ObjXls.Columns("A:Z").EntireColumn.AutoFit()
            ' Keeps the word from appearing twice: a label that already contains award, in any
            ' letter case, is used as is; otherwise " - Award" is appended.
            If Lblaward.Text.ToLower.Contains("award") Then
                ObjXls.Worksheets(1).cells(1, 3).Value = Lblaward.Text
            Else
                ObjXls.Worksheets(1).cells(1, 3).Value = Lblaward.Text & " - Award"
            End If

            ' Operator details fill cells A3 to A7 from VistaLogOM.VarUser. Row 6 prints city, zip
            ' and state in that order.
            ObjXls.Worksheets(1).cells(3, 1).Value = "Name : " & VistaLogOM.VarUser.MYNAME & " " & VistaLogOM.VarUser.MYSURNAME
            ObjXls.Worksheets(1).cells(4, 1).Value = "Callsign : " & VistaLogOM.VarUser.MYCALL
            ObjXls.Worksheets(1).cells(5, 1).Value = "Address : " & VistaLogOM.VarUser.ADDRESS
            ObjXls.Worksheets(1).cells(6, 1).Value = "City/State/Zip/Country : " & VistaLogOM.VarUser.CITY & " - " & VistaLogOM.VarUser.MYZIP & " - " & VistaLogOM.VarUser.STATE
            ObjXls.Worksheets(1).cells(7, 1).Value = "Mailing Address : " & VistaLogOM.VarUser.EMAIL
            ObjXls.sheets(1).Range("A1:Z1").Font.Bold = True
            ' Making Excel visible hands the workbook to the user. The Excel instance is not
            ' closed here; only the local COM reference is released.
            ObjXls.Visible = True

            releaseObject(ObjXls)
        Catch ex As Exception
            If ObjXls IsNot Nothing Then
                Try
                    ' Excel is quit only if it was never made visible, so a failure after the
                    ' workbook was shown leaves it open for the user. DisplayAlerts off stops a
                    ' save prompt for the unsaved workbook, and any error from Quit is swallowed
                    ' so the release and the message still run.
                    If Not ObjXls.Visible Then
                        ObjXls.DisplayAlerts = False
                        ObjXls.Quit()
                    End If
                Catch
                End Try
                releaseObject(ObjXls)
            End If
            ' The user sees only the exception text, and the method then goes on to restore the
            ' culture.
            MessageBox.Show(ex.Message)
        End Try

        ' Runs after both the normal path and the Catch path. It sets BBL.MyCulture, not the
        ' culture that was active when the method was entered.
        Thread.CurrentThread.CurrentCulture = BBL.MyCulture
    End Sub

End Class
