' Builds an Excel sheet through late-bound COM automation that lists the award grid rows having at
' least one cyan cell, numbers them in order and inserts level milestone lines between them. A
' header block of the user's details sits above the list. StampaExcelIDCA_DDI reads gAW.GridAward
' for the rows, MyAward to choose IDCA or DDI labels, and ModuleGlobal.VistaLogOM.VarUser for the
' header. The thread culture is switched to en-US for the whole export and set to
' ModuleGlobal.BBL.MyCulture at the end.
#Region "Imports"

Imports System.Data.OleDb
Imports System.Windows.Forms

#End Region

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The sheet layout is fixed: title in C1, user details in A3 to A8, column headers on row 10
    ''' and data from row 11. Any exception ends the export with no message, and the culture is
    ''' still reset after the Try.
    ''' </summary>
    Private Sub StampaExcelIDCA_DDI(ByVal OnlyConfirmed As Boolean, ByVal ParBlankRows As Boolean)
        Dim riga As Integer = 0, colonna As Integer = 0
        Try
            ' The previous culture is not kept; the end of the method sets
            ' ModuleGlobal.BBL.MyCulture instead.
            Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
            ' The Excel object is held as Object, so every Excel member used below is resolved at
            ' run time.
            Dim app As Object = CreateObject("Excel.Application")
            app.Workbooks.Add()
            ' Only columns from data1 onward are exported, in both the header row and the data
            ' rows.
            Dim ind As Integer = gAW.GridAward.Columns("data1").Index
            ' Holds the grid index of each row with at least one cyan cell, in grid order.
            ' Contains keeps a row with several cyan cells from being added twice.
            Dim arrRowGood As New ArrayList
            For Each r As DataGridViewRow In gAW.GridAward.Rows
                ' Keeps the form responsive while large grids are scanned.
                Application.DoEvents()
                For Each c As DataGridViewCell In r.Cells

                    If c.Style.BackColor = Color.Cyan Then
                        If arrRowGood.Contains(r.Index) = False Then
                            arrRowGood.Add(r.Index)
                        End If
                    End If
                Next
            Next
            ' Column A of the header row holds the running number, so the first exported header
            ' lands in column B.
            riga = 10 : colonna = 1
            app.Worksheets(1).cells(riga, colonna).Value = "Qso n°"
            colonna = colonna + 1

            For k As Integer = ind To gAW.GridAward.Columns.Count - 1
                If gAW.GridAward.Columns(k).Visible = True Then
                    app.Worksheets(1).cells(riga, colonna).Value = gAW.GridAward.Columns(k).HeaderText
                    colonna = colonna + 1
                End If
            Next
            ' Bolds only up to column Z, so headers beyond that column stay plain.
            app.sheets(1).Range("A" & riga & ":Z" & riga).Font.Bold = True
            colonna = 1

            riga = 11
            ' c is the position in the cyan-row list, not the grid index, so the numbers in column
            ' A run 1, 2, 3 with no gaps.
            For c As Integer = 0 To arrRowGood.Count - 1
                Dim dgr As DataGridViewRow
                dgr = gAW.GridAward.Rows(arrRowGood(c))
                Application.DoEvents()
                colonna = 1
                app.Worksheets(1).cells(riga, colonna).Value = c + 1

                For Each cella As DataGridViewCell In dgr.Cells
                    If cella.ColumnIndex >= ind AndAlso cella.Visible = True AndAlso cella.Value IsNot Nothing Then
                        app.Worksheets(1).cells(riga, colonna).Value = cella.Value.ToString
                        ' Only cyan cells get a fill colour in the sheet, mapped through
                        ' ModuleGlobal.ConverColorExcelIndex.
                        If cella.Style.BackColor = Color.Cyan Then
                            app.Worksheets(1).cells(riga, colonna).Interior.ColorIndex = ModuleGlobal.ConverColorExcelIndex(cella.Style.BackColor)
                        End If
                    End If
                    ' Every cell moves colonna on, the hidden id column 0 too, so with data1 at
                    ' index 1 (CreaColonne_SPECIAL_AWARDS) cell k lands in sheet column k + 1,
                    ' under its header above.
                    colonna = colonna + 1
                Next
                ' After every 25th listed row a label row is inserted. For IDCA with 26 rows, rows
                ' 1 to 25 go to sheet rows 11 to 35. At c = 24, Basic level reached goes in A36,
                ' and row 26 then lands on row 37.
                If MyAward = ClassAward.tipoAward.IDCA Then
                    Select Case c
                        Case 24
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Basic level reached"
                        Case 49
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Wood level reached"
                        Case 74
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Bronze level reached"
                        Case 99
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Silver level reached"
                        Case 124
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Gold level reached"
                        Case 149
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Platinum level reached"
                        Case 174
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Sapphire level reached"
                        Case 199
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Emerald level reached"
                        Case 224
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Diamond level reached"
                        ' Honor Roll follows 230 rows, five after Diamond rather than another 25.
                        Case 229
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Honor Roll reached"

                    End Select
                ElseIf MyAward = ClassAward.tipoAward.DDI Then
                    Select Case c
                        Case 24
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Level I"
                        Case 49
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Level II"
                        Case 74
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Level III"
                        Case 99
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Level IV"
                        Case 124
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Level V"
                        Case 149
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Level VI"
                        Case 174
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Level VII"
                        Case 199
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Level VIII"
                        Case 224
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Level IX"
                        ' Level X follows 250 rows, and Honor Roll follows 264.
                        Case 249
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Level X"
                        Case 263
                            riga = riga + 1
                            app.Worksheets(1).cells(riga, 1).Value = "Honor Roll reached"

                    End Select
                End If
                ' Moves past the row just written, or past the label row when one was added.
                riga = riga + 1
            Next

            ' AutoFit runs before the title and detail lines are written, so their long texts do
            ' not widen columns A and C.
            app.Columns("A:Z").EntireColumn.AutoFit()

            If MyAward = ClassAward.tipoAward.IDCA Then
                app.Worksheets(1).cells(1, 3).Value = "Italians Districts by Castles Award"
            ElseIf MyAward = ClassAward.tipoAward.DDI Then
                app.Worksheets(1).cells(1, 3).Value = "Diploma Diocesi Italiane"
            End If
            ' Values come from the user record. The City line joins city, zip and state, in that
            ' order, with dashes.
            app.Worksheets(1).cells(3, 1).Value = "Name : " & ModuleGlobal.VistaLogOM.VarUser.MYNAME & " " & ModuleGlobal.VistaLogOM.VarUser.MYSURNAME
            app.Worksheets(1).cells(4, 1).Value = "Callsign : " & ModuleGlobal.VistaLogOM.VarUser.MYCALL
            app.Worksheets(1).cells(5, 1).Value = "Address : " & ModuleGlobal.VistaLogOM.VarUser.ADDRESS
            app.Worksheets(1).cells(6, 1).Value = "City/State/Zip/Country : " & ModuleGlobal.VistaLogOM.VarUser.CITY & " - " & ModuleGlobal.VistaLogOM.VarUser.MYZIP & " - " & ModuleGlobal.VistaLogOM.VarUser.STATE
            app.Worksheets(1).cells(7, 1).Value = "Mailing Address : " & ModuleGlobal.VistaLogOM.VarUser.EMAIL
            app.Worksheets(1).cells(8, 1).Value = "To Manager XX0XXX : manager@awards.example"

            ' Covers the title and detail rows. Row 9 is empty.
            app.sheets(1).Range("A1:C9").Font.Bold = True

            ' The workbook is shown to the user rather than saved, and the reference is then
            ' passed to releaseObject.
            app.Visible = True
            releaseObject(app)
        Catch ex As Exception

        End Try
        ' Runs on both success and failure, since the Catch does not rethrow.
        Threading.Thread.CurrentThread.CurrentCulture = ModuleGlobal.BBL.MyCulture
    End Sub
End Class
