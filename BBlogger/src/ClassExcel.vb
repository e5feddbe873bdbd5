''' <summary>
''' Exports the visible columns of a DataGridView to a new spreadsheet, either through Excel COM
''' automation or through the UNO service manager of a Calc-style office suite, both created
''' late-bound with CreateObject. Both exports use the same filter: a column is written only when it
''' is visible, its index is greater than the index argument, and it is not named qslcard. Each puts
''' header texts on the second sheet row and grid rows from the third row down, writing data1 as a
''' day-month-year date and data2 as hours and minutes. The Excel path uses GetColLetter to turn its
''' column count into a letter range for bolding and autofitting.
''' </summary>
Public Class ClassExcel
    ''' <summary>Grid kinds: the columns up to this index are left out of the export.</summary>
    Public Enum TypeExport As Short
        TypeQsl = 0
    End Enum


    Public Shared Sub EsportaRicercheInExcel(nGrid As DataGridView, index As Short)
        Dim RigaXls As Integer = 1
        Dim ColonnaXls As Short = 1

        ' The thread culture stays en-US for the whole Excel automation and is set back to
        ' BBL.MyCulture only after the sheet is shown.
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
        Dim appExcel As Object = CreateObject("Excel.Application")
        appExcel.Workbooks.Add()
        ' Row 1 stays empty; headers go on row 2 and data starts on row 3.
        RigaXls = 2
        Dim oCol As DataGridViewColumn

        For Each oCol In nGrid.Columns

            ' Skipped columns do not advance ColonnaXls, so the exported columns are packed with
            ' no gaps.
            If oCol.Visible = True And oCol.Index > index And (oCol.Name <> "qslcard") Then
                appExcel.Worksheets(1).cells(RigaXls, ColonnaXls).Value = oCol.HeaderText
                ColonnaXls += 1
            End If

        Next
        Dim CharColonna As String
        ' ColonnaXls ends one past the last header, so five headers leave it at 6, GetColLetter(5)
        ' gives "E" and the bold range is A2:E2.
        CharColonna = GetColLetter(ColonnaXls - 1)

        appExcel.sheets(1).Range("A2:" + CharColonna + "2").Font().Bold() = True

        RigaXls = 3

        For Each r As DataGridViewRow In nGrid.Rows
            ColonnaXls = 1

            ' Lets the form process pending messages between rows during a long export.
            Application.DoEvents()

            For Each c As DataGridViewCell In r.Cells
                ' A cell that throws, such as a non-Date value in data1, is left empty and
                ' ColonnaXls still advances, so later values in that row keep their columns.
                Try
                    If c.Visible = True And c.OwningColumn.Index > index And (c.OwningColumn.Name <> "qslcard") Then
                        Select Case c.OwningColumn.Name
                            Case "data1"
                                ' A non-Date value makes DirectCast throw, which is handled by the
                                ' catch below.
                                appExcel.Worksheets(1).cells(RigaXls, ColonnaXls).Value = " " + DirectCast(c.Value, Date).ToString("dd-MM-yyyy") + " "
                                ColonnaXls += 1
                            Case "data2"
                                appExcel.Worksheets(1).cells(RigaXls, ColonnaXls).Value = DirectCast(c.Value, Date).ToString("HH:mm")
                                ColonnaXls += 1
                            Case Else
                                ' Appending "" writes Nothing as an empty string and other values
                                ' as their string form.
                                appExcel.Worksheets(1).cells(RigaXls, ColonnaXls).Value = c.Value & ""
                                ColonnaXls += 1
                        End Select
                    End If

                Catch ex As Exception
                    ColonnaXls += 1
                End Try

            Next
            RigaXls += 1
        Next

        appExcel.Columns("A:" + CharColonna).EntireColumn.AutoFit()
        ' The workbook is shown and left open; nothing is saved or closed here.
        appExcel.Visible = True
        System.Threading.Thread.CurrentThread.CurrentCulture = BBL.MyCulture

    End Sub

    ''' <summary>
    ''' Maps 1 to "A" through 26 to "Z", then 27 to "AA" and so on.
    ''' </summary>
    Private Shared Function GetColLetter(ByVal ParNum As Integer)
        ' Zero or a negative number skips the loop and returns an empty string.
        Dim s As String = ""
        Do While ParNum > 0
            ' Decrementing first makes each digit zero-based: 28 becomes 27, giving "B" and a
            ' carry of 1, which becomes 0 and gives "A", so "AB".
            ParNum -= 1
            s = CStr(Chr(65 + (ParNum Mod 26))) & s
            ParNum \= 26
        Loop
        Return s
    End Function

    Public Shared Sub EsportaRicercheInSCALC(nGrid As DataGridView, index As Short)

        ' Any failure, including no office suite being available, is caught by the outer Try and
        ' the method just returns.
        Try
            Dim LogoSoft As Object
            LogoSoft = CreateObject("com.sun.star.ServiceManager")

            Dim oDesktop As Object, oDocument As Object, oSheet As Object, Args() As Object, arg As Object

            oDesktop = LogoSoft.createInstance("com.sun.star.frame.Desktop")
            ReDim Args(-1)
            ' The empty Args array passes no load properties, and "_blank" opens the new
            ' spreadsheet in a new frame.
            oDocument = oDesktop.loadComponentFromURL("private:factory/scalc", "_blank", 0, Args)
            oSheet = oDocument.getSheets().getByIndex(0)
            Dim oCoreReflection, oUnoObj
            oCoreReflection = LogoSoft.CreateInstance("com.sun.star.frame.DispatchHelper")
            oUnoObj = oDocument.CurrentController.Frame

            Dim oDispatchArgs(0)
            oDispatchArgs(0) = LogoSoft.Bridge_GetStruct("com.sun.star.beans.PropertyValue")

            ' getCellByPosition takes column then row, both zero-based, so here RigaXls counts
            ' sheet columns and ColonnaXls counts sheet rows; row index 1 is the second row, as in
            ' the Excel layout.
            Dim RigaXls As Integer = 0, ColonnaXls As Integer = 1

            Dim oCol As DataGridViewColumn
            For Each oCol In nGrid.Columns
                If oCol.Visible = True And oCol.Index > index And (oCol.Name <> "qslcard") Then
                    oSheet.getCellByPosition(RigaXls, ColonnaXls).SetString(oCol.HeaderText)
                    ' Masking with &HFFFFFF drops the alpha byte of the ARGB value, leaving a
                    ' 24-bit RGB number.
                    oSheet.getCellByPosition(RigaXls, ColonnaXls).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                    RigaXls += 1
                End If
            Next

            ColonnaXls = 2

            For Each r As DataGridViewRow In nGrid.Rows
                RigaXls = 0

                For Each c As DataGridViewCell In r.Cells

                    Try
                        If c.Visible = True And c.OwningColumn.Index > index And (c.OwningColumn.Name <> "qslcard") Then
                            Select Case c.OwningColumn.Name
                                Case "data1"
                                    oSheet.getCellByPosition(RigaXls, ColonnaXls).Setstring(DirectCast(c.Value, Date).ToString("dd-MM-yyyy"))
                                Case "data2"
                                    oSheet.getCellByPosition(RigaXls, ColonnaXls).SetString(DirectCast(c.Value, Date).ToString("HH:mm"))
                                Case Else
                                    oSheet.getCellByPosition(RigaXls, ColonnaXls).SetString(c.Value & "")
                            End Select
                            RigaXls += 1
                        End If
                    Catch
                        ' A cell that throws is left empty and still counted, so the rest of the
                        ' row keeps its columns.
                        RigaXls += 1
                    End Try
                Next
                ColonnaXls += 1
            Next

            arg = Nothing
            ' Runs over the grid's full column count, not only the exported columns.
            For i As Int32 = 0 To (nGrid.Columns.Count - 1)
                arg = oSheet.getColumns().getByIndex(i)
                arg.paraAdjust = 0
                arg.OptimalWidth = True
            Next



        Catch
        End Try
    End Sub
End Class
