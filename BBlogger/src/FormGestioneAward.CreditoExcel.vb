' Exports the award entries shown in ListDetails to a new Excel worksheet through late-bound COM
' automation. Each list item is matched by its Tag against the ID or BANDA columns of
' gAW.GridAward, and each matched QSO is read with BBL.GetDataQSo. The values go first into an
' in-memory DataTable and are then written to the sheet. The award type in MyAward decides which
' extra columns exist and where each one's data comes from. If any item has no QSO, the sheet
' switches to a layout that lists only entities. The thread culture is set to en-US for the whole
' export and restored afterwards.
Imports System.Net.Mail

Partial Public Class FormGestioneAward
    Inherits Form

    ''' <summary>
    ''' Fills a new Excel workbook with one row per award entry and leaves it open for the user;
    ''' nothing is saved to disk. Any exception is reported to the user, and the culture is reset
    ''' after the Try block.
    ''' </summary>
    Private Sub EsportaCreditoExcel()

        ' Declared outside the Try so the Catch block can still quit and release the Excel
        ' instance if a later step fails.
        Dim ExcelFile As Object = Nothing

        Try

            Dim row As Integer = 0
            Dim senzaquo As Integer = 0
            Dim myval As Integer = 0
            Dim i As Integer
            Dim senzaqso As Boolean = False
            Dim isonly2 As Boolean = False
            ' Column I (9) is the widest layout, reached by the DXCC_SAT and SWL EUCC sheets;
            ' bolding and AutoFit always span A through I, whatever the layout.
            Dim lastcolumn As String = "I"

            ' Dates and numbers written during the export use en-US rules; the line after the Try
            ' puts BBL.MyCulture back, whether or not an exception occurred.
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")

            ' Late binding through CreateObject starts a new Excel process; everything below
            ' writes to the first worksheet of the workbook added here.
            ExcelFile = CreateObject("Excel.Application")
            ExcelFile.Workbooks.Add()

            Dim dTable As New DataTable

            Dim nroqso As Integer = 0
            Dim fieldname As String = ""
            Dim esist As Boolean = False

            ' These five columns exist for every award; the award-specific columns added below
            ' must match the names assigned later, or setting the value throws.
            dTable.Columns.Add("CALLS", GetType(String))
            dTable.Columns.Add("QSODATE", GetType(DateTime))
            dTable.Columns.Add("BAND", GetType(String))
            dTable.Columns.Add("MODE", GetType(String))
            dTable.Columns.Add("ENTITY", GetType(String))

            If MyAward = ClassAward.tipoAward.DXCC_SAT Then
                dTable.Columns.Add("PROP", GetType(String))
                dTable.Columns.Add("SATNAME", GetType(String))
                dTable.Columns.Add("SATMODE", GetType(String))
            ElseIf MyAward = ClassAward.tipoAward.TOP_FIELDS_SQUARES Then
                dTable.Columns.Add("PROP", GetType(String))
                dTable.Columns.Add("SQUARES", GetType(String))
                dTable.Columns.Add("FIELDS", GetType(String))
            ElseIf MyAward = ClassAward.tipoAward.DAI_VFOA Then
                dTable.Columns.Add("DAI", GetType(String))
            ElseIf MyAward = ClassAward.tipoAward.EUCC Then
                dTable.Columns.Add("QTH", GetType(String))
                dTable.Columns.Add("QSLr", GetType(String))
                If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                    dTable.Columns.Add("CALLS2", GetType(String))
                End If
            End If

            For i = 0 To ListDetails.Items.Count - 1

                ' Reset for each list item; it becomes True once a matching grid row has produced
                ' a DataTable row.
                esist = False

                ' A non-empty second subitem means the item has a QSO to look up; an empty one
                ' produces an entity-only row in the Else branch.
                If Not ListDetails.Items(i).SubItems(1).Text = "" Then
                    ' Every cell of every grid row is scanned until a match is found; DoEvents
                    ' keeps the form responsive during this nested scan.
                    For Each row2 As DataGridViewRow In gAW.GridAward.Rows
                        Application.DoEvents()
                        For c As Integer = 0 To row2.Cells.Count - 1
                            fieldname = row2.Cells(c).OwningColumn.Name.ToUpper
                            ' Only columns whose upper-cased name starts with ID or BANDA can hold
                            ' the QSO id used for matching.
                            If fieldname.StartsWith("ID") Or fieldname.StartsWith("BANDA") Then
                                ' For TOP_FIELDS_SQUARES the id is the item's own Tag, so the test
                                ' below succeeds at the first candidate cell; a non-numeric value
                                ' leaves myval as last assigned.
                                If MyAward = ClassAward.tipoAward.TOP_FIELDS_SQUARES Then
                                    If IsNumeric(ListDetails.Items(i).Tag) Then
                                        myval = Val(ListDetails.Items(i).Tag)
                                    End If
                                Else
                                    If IsNumeric(row2.Cells(fieldname).Value) Then
                                        myval = Val(row2.Cells(fieldname).Value)
                                    End If

                                End If
                                ' Integer compared to the Tag object, e.g. a cell holding 1234
                                ' matches Tag "1234", and 1234 is then passed to GetDataQSo.
                                If myval = ListDetails.Items(i).Tag Then
                                    Dim myrow As ClassBBlogger.QSOLOG = BBL.GetDataQSo(myval, 0)

                                    Dim newrow As DataRow = dTable.NewRow
                                    newrow("CALLS") = myrow.CALLSIGN
                                    newrow("QSODATE") = myrow.DATAUTC_ON
                                    newrow("BAND") = myrow.BANDA
                                    newrow("MODE") = myrow.MODO
                                    ' ENTITY comes from the QSO record for CQ_DX, DXCC_MIXED,
                                    ' TOP_FIELDS_SQUARES, WPX and WAC, from the grid's entity cell
                                    ' for DXCC_DIAMOND_CHALLENGE, and from the list item's text
                                    ' otherwise.
                                    Select Case MyAward
                                        Case ClassAward.tipoAward.CQ_DX, ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.TOP_FIELDS_SQUARES
                                            newrow("ENTITY") = myrow.DXCC
                                        Case ClassAward.tipoAward.WPX
                                            newrow("ENTITY") = myrow.WPX
                                        Case ClassAward.tipoAward.WAC
                                            newrow("ENTITY") = myrow.WAC
                                        Case ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                                            newrow("ENTITY") = row2.Cells("entity").Value
                                        Case Else
                                            newrow("ENTITY") = ListDetails.Items(i).Text
                                    End Select

                                    If MyAward = ClassAward.tipoAward.DXCC_SAT Then
                                        newrow("PROP") = myrow.PROPAGAZIONE
                                        newrow("SATNAME") = myrow.SATNAME
                                        newrow("SATMODE") = myrow.SATMODE
                                    ElseIf MyAward = ClassAward.tipoAward.TOP_FIELDS_SQUARES Then
                                        newrow("PROP") = myrow.PROPAGAZIONE
                                        ' A 2-character text such as "JN" fills FIELDS and a
                                        ' 4-character one such as "JN61" fills SQUARES; any other
                                        ' length leaves both empty.
                                        If ListDetails.Items(i).Text.Length = 2 Then
                                            newrow("FIELDS") = ListDetails.Items(i).Text
                                        ElseIf ListDetails.Items(i).Text.Length = 4 Then
                                            ' Once any square appears, column 8 shows SQUARES, and
                                            ' a row without a square shows its field there.
                                            isonly2 = True
                                            newrow("SQUARES") = ListDetails.Items(i).Text
                                        End If
                                    ElseIf MyAward = ClassAward.tipoAward.DAI_VFOA Then
                                        newrow("DAI") = myrow.REF_AWD.DAI
                                    ElseIf MyAward = ClassAward.tipoAward.EUCC Then
                                        ' A QSLr of "Y" or "D" counts as confirmed. Otherwise
                                        ' the value comes from eQslr through NTV, with "N" as its
                                        ' second argument.
                                        newrow("QSLr") = IIf(myrow.QSLr = "Y" OrElse myrow.QSLr = "D", "Y", NTV(myrow.eQslr, "N"))
                                        ' A Nothing QTH is stored as an empty string.
                                        newrow("QTH") = If(myrow.QTH, "")
                                        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                                            newrow("CALLS2") = myrow.CALLSIGN2
                                        End If
                                    End If
                                    ' At most one row is added per list item: Exit For leaves the
                                    ' cell loop, and esist then leaves the grid-row loop, so the
                                    ' first match wins and an item with no match adds nothing.
                                    dTable.Rows.Add(newrow)

                                    myrow = Nothing
                                    esist = True

                                    Exit For

                                End If
                            End If

                        Next
                        If esist Then
                            Exit For
                        End If

                    Next

                Else

                    ' Only ENTITY is filled, so setting senzaqso makes the whole sheet use the
                    ' entity-only layout, including items that did have QSOs.
                    Dim newrow As DataRow = dTable.NewRow
                    newrow("ENTITY") = ListDetails.Items(i).Text
                    dTable.Rows.Add(newrow)
                    senzaqso = True
                End If
            Next
            ' The header goes on sheet row 5; row 3 holds the title lines written after the data.
            row = 5
            If Not senzaqso Then
                ' nome colonne
                ExcelFile.Worksheets(1).cells(row, 1).Value = ""
                ExcelFile.Worksheets(1).cells(row, 2).Value = "CALL"
                ' Column 1 stays unlabelled because it holds a running sequence number.
                ExcelFile.Worksheets(1).cells(row, 3).Value = "QSO DATE (DD| MM |YY)"
                ExcelFile.Worksheets(1).cells(row, 4).Value = "BAND"
                ExcelFile.Worksheets(1).cells(row, 5).Value = "MODE"
                ExcelFile.Worksheets(1).cells(row, 6).Value = "ENTITY"
                If MyAward = ClassAward.tipoAward.DXCC_SAT Then
                    ExcelFile.Worksheets(1).cells(row, 7).Value = "PROP"
                    ExcelFile.Worksheets(1).cells(row, 8).Value = "SATNAME"
                    ExcelFile.Worksheets(1).cells(row, 9).Value = "SATMODE"
                ElseIf MyAward = ClassAward.tipoAward.TOP_FIELDS_SQUARES Then
                    ExcelFile.Worksheets(1).cells(row, 7).Value = "PROP"
                    ' isonly2 was set while building rows if any square text appeared; with no
                    ' squares the column shows only fields.
                    If isonly2 Then
                        ExcelFile.Worksheets(1).cells(row, 8).Value = "SQUARES"
                    Else
                        ExcelFile.Worksheets(1).cells(row, 8).Value = "FIELDS"
                    End If
                ElseIf MyAward = ClassAward.tipoAward.DAI_VFOA Then
                    ExcelFile.Worksheets(1).cells(row, 7).Value = "DAI"

                ElseIf MyAward = ClassAward.tipoAward.EUCC Then
                    ExcelFile.Worksheets(1).cells(row, 7).Value = "QTH"
                    ExcelFile.Worksheets(1).cells(row, 8).Value = "CFM"
                    If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                        ExcelFile.Worksheets(1).cells(row, 9).Value = "In QSO With"
                    End If
                End If

                ExcelFile.sheets(1).Range("A" & row & ":" & lastcolumn & row).Font.Bold = True
                ' Remembers the header row as the top of the AutoFit range.
                nroqso = row

                row += 1

                For Each rowd As DataRow In dTable.Rows
                    ' senzaquo numbers rows from 1; e.g. the third DataTable row gets 3 on sheet
                    ' row 8.
                    senzaquo += 1
                    ExcelFile.Worksheets(1).cells(row, 1).Value = senzaquo
                    ExcelFile.Worksheets(1).cells(row, 2).Value = rowd("CALLS")
                    ' Every row in this layout came from a QSO, so QSODATE is filled; 7 March 2021
                    ' is written as the text " 07-03-21 ".
                    ExcelFile.Worksheets(1).cells(row, 3).Value = " " & DirectCast(rowd("QSODATE"), Date).ToString("dd-MM-yy") & " "

                    ExcelFile.Worksheets(1).cells(row, 4).Value = rowd("BAND")
                    ExcelFile.Worksheets(1).cells(row, 5).Value = rowd("MODE")
                    ExcelFile.Worksheets(1).cells(row, 6).Value = rowd("ENTITY")
                    If MyAward = ClassAward.tipoAward.DXCC_SAT Then
                        ExcelFile.Worksheets(1).cells(row, 7).Value = rowd("PROP")
                        ExcelFile.Worksheets(1).cells(row, 8).Value = rowd("SATNAME")
                        ExcelFile.Worksheets(1).cells(row, 9).Value = rowd("SATMODE")
                    ElseIf MyAward = ClassAward.tipoAward.TOP_FIELDS_SQUARES Then
                        ExcelFile.Worksheets(1).cells(row, 7).Value = rowd("PROP")
                        If isonly2 Then
                            ' With squares present, a row that has no square falls back to its
                            ' field value in the same column.
                            ExcelFile.Worksheets(1).cells(row, 8).Value = If(IsDBNull(rowd("SQUARES")), rowd("FIELDS"), rowd("SQUARES"))
                        Else
                            ExcelFile.Worksheets(1).cells(row, 8).Value = rowd("FIELDS")
                        End If
                    ElseIf MyAward = ClassAward.tipoAward.DAI_VFOA Then
                        ExcelFile.Worksheets(1).cells(row, 7).Value = rowd("DAI")

                    ElseIf MyAward = ClassAward.tipoAward.EUCC Then
                        ExcelFile.Worksheets(1).cells(row, 7).Value = rowd("QTH")
                        ' The confirmation value built earlier goes under the CFM header.
                        ExcelFile.Worksheets(1).cells(row, 8).Value = rowd("QSLr")
                        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                            ExcelFile.Worksheets(1).cells(row, 9).Value = rowd("CALLS2")
                        End If
                    End If
                    row += 1
                Next
            Else

                ' nome colonne
                ExcelFile.Worksheets(1).cells(row, 1).Value = ""
                ExcelFile.Worksheets(1).cells(row, 2).Value = "ENTITY"
                ExcelFile.sheets(1).Range("A" & row & ":" & lastcolumn & row).Font.Bold = True
                nroqso = row
                row += 1

                For Each rowd As DataRow In dTable.Rows
                    senzaquo += 1
                    ExcelFile.Worksheets(1).cells(row, 1).Value = senzaquo
                    ' Only the sequence number and entity are written, since rows without QSOs
                    ' have no call, date, band or mode.
                    ExcelFile.Worksheets(1).cells(row, 2).Value = rowd("ENTITY")

                    row += 1
                Next

            End If

            ' The DataTable is no longer needed once its rows are on the sheet.
            dTable.Dispose()

            ' The range runs from the header row to one row past the last data row, across columns
            ' A to I.
            ExcelFile.sheets(1).Range("A" & nroqso & ":" & lastcolumn & row).EntireColumn.AutoFit()

            ExcelFile.Worksheets(1).cells(3, 1).Value = "MyCall : " & VistaLogOM.MYCALL

            ' The award label and information text sit in column D of row 3, beside the call sign
            ' in column A.
            ExcelFile.Worksheets(1).cells(3, 4).Value = Lblaward.Text & " -  " & LblInformation.Text
            ExcelFile.sheets(1).Range("A3:" & lastcolumn & "3").Font.Bold = True
            ' Excel is made visible before the reference is handed to releaseObject, so the
            ' workbook stays open for the user.
            ExcelFile.Visible = True
            releaseObject(ExcelFile)

        Catch ex As Exception
            If ExcelFile IsNot Nothing Then
                Try
                    ' Closes the Excel instance this method started; a failure while quitting is
                    ' ignored so the release and the error message still happen.
                    ExcelFile.Quit()
                Catch
                End Try
                releaseObject(ExcelFile)
            End If
            MessageBox.Show(ex.Message)
        End Try

        ' Runs after both the success path and the Catch, since the Catch shows the message and
        ' does not rethrow.
        System.Threading.Thread.CurrentThread.CurrentCulture = BBL.MyCulture

    End Sub

End Class
