' Exports the award credits listed in ListDetails to a new Calc spreadsheet. EsportaCreditoSCalc
' first gathers one DataTable row per list item, finding the QSO behind each item through the
' award grid gAW.GridAward and BBL.GetDataQSo. It then drives the office suite's UNO service
' manager through late-bound COM calls to write a header row, the data rows and a title line. The
' extra columns depend on MyAward, and for EUCC also on whether VistaLogOM.TIPOLOG is SWL, so the
' table-building branches and the sheet-writing branches must stay in step.
Imports BBlogger.ClassAward
Imports BBlogger.ClassBBlogger

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one DataTable row per item in ListDetails and copies the table into a new Calc
    ''' document through late-bound UNO calls. Everything runs inside the Try, so any failure ends
    ''' the export and shows the error message.
    ''' </summary>
    Private Sub EsportaCreditoSCalc()

        Try
            ' rr counts the data rows written and gives each one its 1-based running number in
            ' sheet column 0.
            Dim rr As Integer = 0

            Dim TabAward As DataTable = New DataTable()
            Dim cont As Integer = 0
            Dim id As Integer = 0
            Dim terra As String = ""
            ' trovato marks that the current list item has produced its row, so both grid loops
            ' can stop. trovatoNEW is set once any item has an empty second subitem. trovatoSquare
            ' is set once any TOP_FIELDS_SQUARES item has four-character text.
            Dim trovato As Boolean = False
            Dim newdata As String
            Dim trovatoNEW As Boolean = False
            Dim trovatoSquare As Boolean = False
            ' The five base columns exist for every award, and the branches below add the
            ' award-specific ones. The sheet writer reads these names back, so a column added here
            ' also needs a matching header cell and data cell further down.
            TabAward.Columns.Add("CALLS", GetType(String))
            TabAward.Columns.Add("QSODATE", GetType(Date))
            TabAward.Columns.Add("BAND", GetType(String))
            TabAward.Columns.Add("MODE", GetType(String))
            TabAward.Columns.Add("ENTITY", GetType(String))
            If MyAward = tipoAward.DXCC_SAT Then
                TabAward.Columns.Add("PROP", GetType(String))
                TabAward.Columns.Add("SATNAME", GetType(String))
                TabAward.Columns.Add("SATMODE", GetType(String))
            ElseIf MyAward = tipoAward.TOP_FIELDS_SQUARES Then
                TabAward.Columns.Add("PROP", GetType(String))
                TabAward.Columns.Add("SQUARES", GetType(String))
                TabAward.Columns.Add("FIELDS", GetType(String))

            ElseIf MyAward = tipoAward.DAI_VFOA Then
                TabAward.Columns.Add("DAI", GetType(String))
            ElseIf MyAward = tipoAward.EUCC Then
                TabAward.Columns.Add("QTH", GetType(String))
                TabAward.Columns.Add("QSLr", GetType(String))
                If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                    TabAward.Columns.Add("CALLS2", GetType(String))
                End If

            End If
            Dim newRow As DataRow                        'aggiungo queste due colonne
            ' Each list item yields at most one table row. It is either a QSO row found through
            ' the grid or, when its second subitem is empty, a row holding only its text as
            ' ENTITY. An item with text whose Tag matches no grid cell adds nothing.
            For Mye As Integer = 0 To ListDetails.Items.Count - 1
                trovato = False
                newdata = ""
                If ListDetails.Items.Item(Mye).SubItems(1).Text <> "" Then

                    For Each row As DataGridViewRow In gAW.GridAward.Rows
                        ' DoEvents runs once per grid row, so the form keeps handling messages
                        ' while a large grid is scanned.
                        Application.DoEvents()
                        For myi As Integer = 0 To row.Cells.Count - 1
                            terra = row.Cells(myi).OwningColumn.Name.ToUpper
                            ' Only cells in columns whose upper-cased name starts with ID or BANDA
                            ' are read as holding a QSO id.
                            If terra.StartsWith("ID") Or terra.StartsWith("BANDA") Then
                                If MyAward = tipoAward.TOP_FIELDS_SQUARES Then
                                    ' Here the id is taken from the list item's own Tag rather
                                    ' than the grid. So whenever the Tag is numeric, the match
                                    ' below succeeds on the first ID or BANDA cell of the first
                                    ' grid row, and the grid only needs to contain such a column.
                                    If IsNumeric(ListDetails.Items.Item(Mye).Tag) Then
                                        id = Val(ListDetails.Items.Item(Mye).Tag)
                                    End If


                                Else
                                    If IsNumeric(row.Cells(terra).Value) Then
                                        id = Val(row.Cells(terra).Value)
                                    End If
                                End If

                                If id = ListDetails.Items.Item(Mye).Tag Then
                                    ' On a match the full QSO record is fetched by id, and the
                                    ' row's base fields come from that record.
                                    Dim MyQso As QSOLOG = BBL.GetDataQSo(id, 0)
                                    newRow = TabAward.NewRow()
                                    newRow("CALLS") = MyQso.CALLSIGN

                                    newRow("QSODATE") = MyQso.DATAUTC_ON


                                    newRow("BAND") = MyQso.BANDA
                                    newRow("MODE") = MyQso.MODO
                                    Select Case MyAward
                                        ' ENTITY comes from the record's DXCC, WPX or WAC value,
                                        ' depending on the award. For the diamond challenge it
                                        ' comes from the grid's entity cell, and for any other
                                        ' award from the list item's text.
                                        Case tipoAward.CQ_DX, tipoAward.DXCC_MIXED, tipoAward.TOP_FIELDS_SQUARES
                                            newRow("ENTITY") = MyQso.DXCC
                                        Case tipoAward.WPX
                                            newRow("ENTITY") = MyQso.WPX
                                        Case tipoAward.WAC
                                            newRow("ENTITY") = MyQso.WAC
                                        Case tipoAward.DXCC_DIAMOND_CHALLENGE
                                            newRow("ENTITY") = row.Cells("entity").Value
                                        Case Else
                                            newRow("ENTITY") = ListDetails.Items.Item(Mye).Text
                                    End Select


                                    If MyAward = tipoAward.DXCC_SAT Then
                                        newRow("PROP") = MyQso.PROPAGAZIONE
                                        newRow("SATNAME") = MyQso.SATNAME
                                        newRow("SATMODE") = MyQso.SATMODE
                                    ElseIf MyAward = tipoAward.TOP_FIELDS_SQUARES Then
                                        newRow("PROP") = MyQso.PROPAGAZIONE

                                        ' The length of the item text picks the column. Two
                                        ' characters such as "JN" fill FIELDS, and four such as
                                        ' "JN45" fill SQUARES. Any other length leaves both
                                        ' columns DBNull.
                                        If ListDetails.Items.Item(Mye).Text.Length = 2 Then
                                            newRow("FIELDS") = ListDetails.Items.Item(Mye).Text
                                        ElseIf ListDetails.Items.Item(Mye).Text.Length = 4 Then
                                            ' Once a single square is seen, column 7 of the sheet
                                            ' shows SQUARES, and a row without a square shows its
                                            ' field there.
                                            trovatoSquare = True
                                            newRow("SQUARES") = ListDetails.Items.Item(Mye).Text
                                        End If


                                    ElseIf MyAward = tipoAward.DAI_VFOA Then
                                        newRow("DAI") = MyQso.REF_AWD.DAI
                                    ElseIf MyAward = tipoAward.EUCC Then
                                        ' A paper QSL of "Y" or "D" counts as "Y". Otherwise
                                        ' NTV(eQslr, "N") decides. IIf evaluates both arms. The
                                        ' "QSLR" lookup finds the "QSLr" column because the
                                        ' DataTable matches column names without regard to case
                                        ' when no exact match exists.
                                        newRow("QSLR") = IIf(MyQso.QSLr = "Y" OrElse MyQso.QSLr = "D", "Y", NTV(MyQso.eQslr, "N"))


                                        ' A QTH of Nothing is stored as empty text, so the sheet
                                        ' writer later gets a string instead of DBNull.
                                        newRow("QTH") = If(MyQso.QTH, "")

                                        If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                                            newRow("CALLS2") = MyQso.CALLSIGN2
                                        End If


                                    End If
                                    TabAward.Rows.Add(newRow)  'inserisce nella tabella
                                    MyQso = Nothing
                                    trovato = True
                                    ' Exit For leaves only the cell loop. The trovato test below
                                    ' then leaves the grid-row loop, so the next list item starts
                                    ' a fresh scan.
                                    Exit For
                                End If
                            End If
                        Next
                        If trovato = True Then
                            Exit For
                        End If
                    Next
                Else

                    ' Rows added here set only ENTITY, and every other column stays DBNull. Once
                    ' such a row exists, trovatoNEW selects the layout that reads ENTITY alone.
                    newRow = TabAward.NewRow()

                    newRow("ENTITY") = ListDetails.Items.Item(Mye).Text


                    TabAward.Rows.Add(newRow)
                    trovatoNEW = True
                End If

            Next





            ' cont is the zero-based sheet row. The header goes on row 5 and data starts on row 6,
            ' leaving row 3 for the title line. With three data rows, they land on rows 6, 7 and 8
            ' and are numbered 1 to 3.
            cont = 5

            ' CreateObject needs the office suite's COM automation server. If it cannot be
            ' created, the exception goes to the Catch and no sheet is produced.
            Dim svet As Object = CreateObject("com.sun.star.ServiceManager")
            Dim Desktop As Object = svet.createInstance("com.sun.star.frame.Desktop")
            Dim Dummy() As Object = {}
            ' The "_blank" target opens the new Calc document in a new frame, and the empty Dummy
            ' array passes no load properties.
            Dim oDoc As Object = Desktop.loadComponentFromURL("private:factory/scalc", "_blank", 0, Dummy)



            Dim ActiveSheet As Object = oDoc.getSheets.getByIndex(0)

            Dim Response As Object = svet.CreateInstance("com.sun.star.frame.DispatchHelper")
            Dim oframe As Object = oDoc.CurrentController.Frame

            Dim args1(0) As Object
            Dim dispatcher As Object

            args1(0) = svet.Bridge_GetStruct("com.sun.star.beans.PropertyValue")
            ' A single item without a second subitem switches the whole sheet to the
            ' running-number-plus-ENTITY layout. This applies even to rows that came from QSO
            ' records.
            If trovatoNEW = False Then

                ActiveSheet.getCellByPosition(0, cont).SetString("")

                ' Every header cell gets the same background colour value, which marks the header
                ' row apart from the data.
                ActiveSheet.getCellByPosition(0, cont).cellbackcolor = &HC0C0C0
                ActiveSheet.getCellByPosition(1, cont).SetString("CALL")
                ActiveSheet.getCellByPosition(1, cont).cellbackcolor = &HC0C0C0


                ActiveSheet.getCellByPosition(2, cont).SetString("QSO DATE (DD| MM |YY)")
                ActiveSheet.getCellByPosition(2, cont).cellbackcolor = &HC0C0C0


                ActiveSheet.getCellByPosition(3, cont).SetString("BAND")
                ActiveSheet.getCellByPosition(3, cont).cellbackcolor = &HC0C0C0


                ActiveSheet.getCellByPosition(4, cont).SetString("MODE")
                ActiveSheet.getCellByPosition(4, cont).cellbackcolor = &HC0C0C0


                ActiveSheet.getCellByPosition(5, cont).SetString("ENTITY")
                ActiveSheet.getCellByPosition(5, cont).cellbackcolor = &HC0C0C0

                If MyAward = tipoAward.DXCC_SAT Then

                    ActiveSheet.getCellByPosition(6, cont).SetString("PROP")
                    ActiveSheet.getCellByPosition(6, cont).cellbackcolor = &HC0C0C0

                    ActiveSheet.getCellByPosition(7, cont).SetString("SATNAME")
                    ActiveSheet.getCellByPosition(7, cont).cellbackcolor = &HC0C0C0

                    ActiveSheet.getCellByPosition(8, cont).SetString("SATMODE")
                    ActiveSheet.getCellByPosition(8, cont).cellbackcolor = &HC0C0C0

                ElseIf MyAward = tipoAward.TOP_FIELDS_SQUARES Then

                    ActiveSheet.getCellByPosition(6, cont).SetString("PROP")
                    ActiveSheet.getCellByPosition(6, cont).cellbackcolor = &HC0C0C0


                    ' The header chosen here must agree with the same trovatoSquare test in the
                    ' data loop. Column 7 then carries either SQUARES with a FIELDS fallback, or
                    ' FIELDS alone.
                    If trovatoSquare = True Then

                        ActiveSheet.getCellByPosition(7, cont).SetString("SQUARES")
                        ActiveSheet.getCellByPosition(7, cont).cellbackcolor = &HC0C0C0
                    Else
                        ActiveSheet.getCellByPosition(7, cont).SetString("FIELDS")
                        ActiveSheet.getCellByPosition(7, cont).cellbackcolor = &HC0C0C0
                    End If
                ElseIf MyAward = tipoAward.DAI_VFOA Then


                    ActiveSheet.getCellByPosition(6, cont).SetString("DAI")
                    ActiveSheet.getCellByPosition(6, cont).cellbackcolor = &HC0C0C0
                ElseIf MyAward = tipoAward.EUCC Then


                    ActiveSheet.getCellByPosition(6, cont).SetString("QTH")
                    ActiveSheet.getCellByPosition(6, cont).cellbackcolor = &HC0C0C0


                    ActiveSheet.getCellByPosition(7, cont).SetString("CFM")
                    ActiveSheet.getCellByPosition(7, cont).cellbackcolor = &HC0C0C0
                    If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                        ActiveSheet.getCellByPosition(8, cont).SetString("In QSO With")
                        ActiveSheet.getCellByPosition(8, cont).cellbackcolor = &HC0C0C0
                    End If
                End If


                cont += 1
                For Each row As DataRow In TabAward.Rows
                    rr += 1
                    ' SetString receives the integer rr and writes it to the cell as text.
                    ActiveSheet.getCellByPosition(0, cont).SetString(rr)

                    ActiveSheet.getCellByPosition(1, cont).SetString(row("CALLS"))

                    ' The date is written as text in day-month-two-digit-year form, with one space
                    ' on each side.
                    ActiveSheet.getCellByPosition(2, cont).SetString(" " & DirectCast(row("QSODATE"), Date).ToString("dd-MM-yy") & " ")

                    ActiveSheet.getCellByPosition(3, cont).SetString(row("BAND"))
                    ActiveSheet.getCellByPosition(4, cont).SetString(row("MODE"))
                    ActiveSheet.getCellByPosition(5, cont).SetString(row("ENTITY"))
                    If MyAward = tipoAward.DXCC_SAT Then

                        ActiveSheet.getCellByPosition(6, cont).SetString(row("PROP"))
                        ActiveSheet.getCellByPosition(7, cont).SetString(row("SATNAME"))
                        ActiveSheet.getCellByPosition(8, cont).SetString(row("SATMODE"))
                    ElseIf MyAward = tipoAward.TOP_FIELDS_SQUARES Then
                        ActiveSheet.getCellByPosition(6, cont).SetString(row("PROP"))
                        If trovatoSquare Then

                            ' When a row has no square, its FIELDS value fills the SQUARES column
                            ' instead, so fields and squares share column 7.
                            ActiveSheet.getCellByPosition(7, cont).SetString(If(IsDBNull(row("SQUARES")), row("FIELDS"), row("SQUARES")))
                        Else
                            ActiveSheet.getCellByPosition(7, cont).SetString(row("FIELDS"))
                        End If

                    ElseIf MyAward = tipoAward.DAI_VFOA Then

                        ActiveSheet.getCellByPosition(6, cont).SetString(row("DAI"))
                    ElseIf MyAward = tipoAward.EUCC Then

                        ActiveSheet.getCellByPosition(6, cont).SetString(row("QTH"))

                        ' The Y or N confirmation value built from the paper and electronic QSL
                        ' flags goes under the CFM header.
                        ActiveSheet.getCellByPosition(7, cont).SetString(row("QSLr"))
                        If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                            ActiveSheet.getCellByPosition(8, cont).SetString(row("CALLS2"))

                        End If

                    End If

                    cont += 1
                Next
            Else

                ' Only two columns are written in this layout: the running number and ENTITY.
                ActiveSheet.getCellByPosition(0, cont).SetString("")
                ActiveSheet.getCellByPosition(0, cont).cellbackcolor = &HC0C0C0

                ActiveSheet.getCellByPosition(1, cont).SetString("ENTITY")
                ActiveSheet.getCellByPosition(1, cont).cellbackcolor = &HC0C0C0


                cont += 1
                For Each row As DataRow In TabAward.Rows
                    rr += 1
                    ActiveSheet.getCellByPosition(0, cont).SetString(rr)

                    ' Rows built from QSO records also show only their ENTITY value here. Their
                    ' call, date, band and mode are not written.
                    ActiveSheet.getCellByPosition(1, cont).SetString(row("ENTITY"))

                    cont += 1
                Next
            End If
            args1 = Nothing 'pulisco la variabile
            Dim oStar As Object = Nothing
            ' Sizes the running-number column and one sheet column per DataTable column, starting
            ' at column 0. paraAdjust 0 is the UNO value for left alignment.
            For OO As Integer = 0 To TabAward.Columns.Count
                oStar = ActiveSheet.getColumns.getByIndex(OO)
                oStar.paraAdjust = 0
                oStar.OptimalWidth = True
            Next
            ' The table is disposed only after the width loop, because that loop reads its column
            ' count.
            TabAward.Dispose()


            ' The title line goes on row 3, above the header row. The station call is in column 0,
            ' and the award label with its information text is in column 3.
            ActiveSheet.getCellByPosition(0, 3).SetString("MyCall : " & VistaLogOM.MYCALL)

            ActiveSheet.getCellByPosition(3, 3).SetString(Lblaward.Text & " -  " & LblInformation.Text)


        Catch ex As Exception
            ' Any failure shows only the exception message. A Calc document that was already
            ' opened stays open, holding whatever had been written to it.
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
