' Exports the rows of the award grid to a new spreadsheet document, adding one method to the award
' management form. It drives an office suite through its UNO ServiceManager using COM late
' binding. It first picks, from the award type in MyAward, the grid column where export begins. It
' then collects the indexes of the grid rows to export: either every row, or only rows holding a
' cell with one of the status background colours. It writes a header row at sheet row 10, then one
' sheet row per selected grid row from row 11, and finally fills the title and the user's details
' in rows 1 to 6.
Imports BBlogger.ModuleGlobal
Imports System.Windows.Forms.DatagridView
Partial Public Class FormGestioneAward
    Inherits Form

    ''' <summary>
    ''' OnlyConfirmed narrows both the row choice and the copied cells to four colours (LightGreen,
    ''' Plum, Yellow, Cyan), dropping OrangeRed and LightGray. ParBlankRows applies only when
    ''' OnlyConfirmed is False and only to award types that reach the colour-based selection; it
    ''' then exports every row even if it has no coloured cell.
    ''' </summary>
    Private Sub StampaScalc(OnlyConfirmed As Boolean, ParBlankRows As Boolean)
        ' Every failure ends in the single catch below, which only shows the message, whether it
        ' comes from the COM creation or from a column name the grid does not have. A spreadsheet
        ' that is already open stays open with whatever was written so far.
        Try
            Dim Rowindex As Integer = 0
            Dim cellindex As Integer = 0
            Dim totalpoints As Integer = 0
            ' Grid column index where export starts. Columns to its left are never copied, and for
            ' most award types this column is written even when it has no colour.
            Dim FirstColumnIndexForEntity As Integer = 0

            ' Named columns are looked up in the grid, so their index follows the grid layout. The
            ' statistic and top list types start at column 0, and the WAB groups start at the
            ' fixed columns 1 or 2.
            Select Case MyAward
                Case ClassAward.tipoAward.WAC
                    FirstColumnIndexForEntity = gAW.GridAward.Columns("CONT").Index
                Case ClassAward.tipoAward.WAZ
                    FirstColumnIndexForEntity = gAW.GridAward.Columns("waz").Index
                Case ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.DXCC_PHONE, ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE,
                    ClassAward.tipoAward.DXCC_CW, ClassAward.tipoAward.DXCC_RTTY, ClassAward.tipoAward.DXCC_SAT, ClassAward.tipoAward.CQ_DX,
                    ClassAward.tipoAward.TRIPLE_PLAY_WAS
                    FirstColumnIndexForEntity = gAW.GridAward.Columns("ENTITY").Index
                Case ClassAward.tipoAward.WPX
                    FirstColumnIndexForEntity = gAW.GridAward.Columns("wpx").Index
                Case ClassAward.tipoAward.DXCC_STATUS, ClassAward.tipoAward.STATISTICS_BAND, ClassAward.tipoAward.STATISTICS_MODE, ClassAward.tipoAward.STATISTICS_ZONE,
                    ClassAward.tipoAward.TOP_BAND, ClassAward.tipoAward.TOP_LIST, ClassAward.tipoAward.TOP_MODE, ClassAward.tipoAward.TOP_FIELDS_SQUARES
                    FirstColumnIndexForEntity = 0
                Case ClassAward.tipoAward.WAB_CHANNEL_ISL, ClassAward.tipoAward.WAB_BOOK_NR, ClassAward.tipoAward.WAB_LARGE_SQ, ClassAward.tipoAward.WAB_SQ
                    FirstColumnIndexForEntity = 1
                Case ClassAward.tipoAward.WAB_ISLANDS, ClassAward.tipoAward.WAB_OVERSEAS_BH, ClassAward.tipoAward.WAB_DX
                    FirstColumnIndexForEntity = 2
                Case ClassAward.tipoAward.WAIP
                    ' A WAIP grid with more than seven columns starts at its "ref" column;
                    ' otherwise it starts at "data1", the same column used by any type not listed
                    ' here.
                    If gAW.GridAward.ColumnCount > 7 Then
                        FirstColumnIndexForEntity = gAW.GridAward.Columns("ref").Index
                    Else
                        FirstColumnIndexForEntity = gAW.GridAward.Columns("data1").Index
                    End If
                Case Else
                    FirstColumnIndexForEntity = gAW.GridAward.Columns("data1").Index
            End Select
            ' Holds grid row indexes in grid order. Each index is checked with Contains before it
            ' is added, so a row appears only once even when several of its cells qualify.
            Dim ArrayRowSelected As New ArrayList
            For Each RigaGrid As DataGridViewRow In gAW.GridAward.Rows
                Application.DoEvents()
                For Each cella As DataGridViewCell In RigaGrid.Cells
                    Select Case MyAward
                        ' In this case and the next four, the first cell of each row adds the row
                        ' and leaves the cell loop. So every row with at least one cell is
                        ' exported, whatever its colours or the two flags.
                        Case ClassAward.tipoAward.DXCC_STATUS
                            If ArrayRowSelected.Contains(RigaGrid.Index) Then
                                Exit For
                            Else
                                ArrayRowSelected.Add(RigaGrid.Index)
                                Exit For
                            End If
                        Case ClassAward.tipoAward.STATISTICS_BAND, ClassAward.tipoAward.STATISTICS_MODE, ClassAward.tipoAward.STATISTICS_ZONE
                            If ArrayRowSelected.Contains(RigaGrid.Index) Then
                                Exit For
                            Else
                                ArrayRowSelected.Add(RigaGrid.Index)
                                Exit For
                            End If
                        Case ClassAward.tipoAward.TOP_BAND, ClassAward.tipoAward.TOP_LIST, ClassAward.tipoAward.TOP_MODE, ClassAward.tipoAward.TOP_FIELDS_SQUARES
                            If ArrayRowSelected.Contains(RigaGrid.Index) Then
                                Exit For
                            Else
                                ArrayRowSelected.Add(RigaGrid.Index)
                                Exit For
                            End If
                        Case ClassAward.tipoAward.WAC
                            If ArrayRowSelected.Contains(RigaGrid.Index) Then
                                Exit For
                            Else
                                ArrayRowSelected.Add(RigaGrid.Index)
                                Exit For
                            End If
                        Case ClassAward.tipoAward.WAZ
                            If ArrayRowSelected.Contains(RigaGrid.Index) Then
                                Exit For
                            Else
                                ArrayRowSelected.Add(RigaGrid.Index)
                                Exit For
                            End If
                        Case Else
                            ' Every other type reaches this point once per cell. Without
                            ' OnlyConfirmed, ParBlankRows takes the row outright; otherwise the
                            ' row is taken when any of its cells has one of six status colours.
                            If Not OnlyConfirmed Then
                                If ParBlankRows Then
                                    If Not (ArrayRowSelected.Contains(RigaGrid.Index)) Then
                                        ArrayRowSelected.Add(RigaGrid.Index)
                                    End If
                                Else
                                    If cella.Style.BackColor = Color.LightGreen Or cella.Style.BackColor = Color.Plum Or cella.Style.BackColor = Color.OrangeRed Or
                                cella.Style.BackColor = Color.Yellow Or cella.Style.BackColor = Color.Cyan Or cella.Style.BackColor = Color.LightGray Then
                                        If Not (ArrayRowSelected.Contains(RigaGrid.Index)) Then
                                            ArrayRowSelected.Add(RigaGrid.Index)
                                        End If
                                    End If
                                End If
                            Else
                                ' With OnlyConfirmed, the row needs a cell in one of the four
                                ' colours; the first such cell adds the row and stops the scan of
                                ' that row. For example, a row whose only coloured cell is
                                ' OrangeRed is left out here, but it is kept above when
                                ' OnlyConfirmed is False.
                                If cella.Style.BackColor = Color.LightGreen Or cella.Style.BackColor = Color.Plum Or cella.Style.BackColor = Color.Yellow Or cella.Style.BackColor = Color.Cyan Then
                                    If ArrayRowSelected.Contains(RigaGrid.Index) Then
                                        Exit For
                                    Else
                                        ArrayRowSelected.Add(RigaGrid.Index)
                                        Exit For
                                    End If
                                End If
                            End If
                    End Select
                Next
            Next
            ' CreateObject throws if no office suite has registered the ServiceManager, and the
            ' catch then ends the export and shows the error message.
            Dim sgl = CreateObject("com.sun.star.ServiceManager")
            ' The private:factory/scalc URL with target _blank opens a new, empty spreadsheet in
            ' its own frame, and the zero-length args array passes no load properties.
            Dim oDesk = sgl.createInstance("com.sun.star.frame.Desktop")
            Dim args(-1) As Object
            Dim oDoc = oDesk.loadComponentFromURL("private:factory/scalc", "_blank", 0, args)
            ' All output goes to the first sheet of the new document.
            Dim oSheet = oDoc.getSheets.getByIndex(0)
            Dim oDisp = sgl.CreateInstance("com.sun.star.frame.DispatchHelper")
            Dim osfr = oDoc.CurrentController.Frame
            Dim cargs(0) As Object
            cargs(0) = sgl.Bridge_GetStruct("com.sun.star.beans.PropertyValue")
            ' Rows 0 to 9 are left for the title and user block written at the end; the header row
            ' is 10 and data starts at 11. getCellByPosition takes the column first and then the
            ' row, both zero-based.
            Rowindex = 10
            cellindex = 0
            Select Case MyAward
                ' These types get a plain table with no sequence column and no ENTITY count.
                ' TRIPLE_PLAY_WAS was selected by colour above, but it is laid out here.
                Case ClassAward.tipoAward.DXCC_STATUS, ClassAward.tipoAward.TOP_MODE, ClassAward.tipoAward.STATISTICS_MODE, ClassAward.tipoAward.WAC,
                    ClassAward.tipoAward.WAZ, ClassAward.tipoAward.TOP_BAND, ClassAward.tipoAward.STATISTICS_BAND, ClassAward.tipoAward.STATISTICS_ZONE,
                    ClassAward.tipoAward.TOP_LIST, ClassAward.tipoAward.TOP_FIELDS_SQUARES, ClassAward.tipoAward.TRIPLE_PLAY_WAS
                    ' Only visible columns get a sheet column, so hidden grid columns leave no
                    ' gap, and sheet column numbers can differ from grid column numbers.
                    For ColIndx As Short = FirstColumnIndexForEntity To gAW.GridAward.Columns.Count - 1
                        If gAW.GridAward.Columns(ColIndx).Visible Then
                            oSheet.getCellByPosition(cellindex, Rowindex).SetString(gAW.GridAward.Columns(ColIndx).HeaderText)
                            ' ToArgb gives an ARGB integer; masking with &HFFFFFF drops the alpha
                            ' byte to leave the plain RGB value. For example, LightGray FFD3D3D3
                            ' becomes D3D3D3.
                            oSheet.getCellByPosition(cellindex, Rowindex).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                            cellindex += 1
                        End If
                    Next
                    cellindex = 0
                    Rowindex = 11
                    ' Each selected row fills one sheet row from row 11 on. With no selected rows,
                    ' only the header is written.
                    For Idx As Integer = 0 To ArrayRowSelected.Count - 1
                        Dim Riga As DataGridViewRow = gAW.GridAward.Rows(ArrayRowSelected.Item(Idx))
                        Application.DoEvents()
                        cellindex = 0
                        For Each cella As DataGridViewCell In Riga.Cells
                            ' Cells to the right of the start column go through the value and
                            ' colour checks. The start column itself is handled in the ElseIf
                            ' below and is written without a colour.
                            If cella.ColumnIndex > FirstColumnIndexForEntity AndAlso cella.Visible Then
                                If cella.Value IsNot Nothing Then
                                    ' Without OnlyConfirmed, the inner Select matches the same
                                    ' type list as the outer case, so values are written as text
                                    ' and the grid colour is not copied.
                                    If Not OnlyConfirmed Then
                                        Select Case MyAward
                                            Case ClassAward.tipoAward.DXCC_STATUS, ClassAward.tipoAward.TOP_MODE, ClassAward.tipoAward.STATISTICS_MODE, ClassAward.tipoAward.WAC,
                                                ClassAward.tipoAward.WAZ, ClassAward.tipoAward.TOP_BAND, ClassAward.tipoAward.STATISTICS_BAND, ClassAward.tipoAward.STATISTICS_ZONE,
                                                ClassAward.tipoAward.TOP_LIST, ClassAward.tipoAward.TOP_FIELDS_SQUARES, ClassAward.tipoAward.TRIPLE_PLAY_WAS
                                                oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)

                                            Case Else
                                                If cella.Style.BackColor = Color.LightGreen Or cella.Style.BackColor = Color.Plum Or cella.Style.BackColor = Color.OrangeRed Or
                                                   cella.Style.BackColor = Color.Yellow Or cella.Style.BackColor = Color.Cyan Or cella.Style.BackColor = Color.LightGray Then

                                                    oSheet.getCellByPosition(cellindex, Rowindex).cellbackcolor = ConverColorSCalcIndex(cella.Style.BackColor)
                                                    oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)
                                                End If
                                        End Select
                                    Else
                                        ' With OnlyConfirmed, only cells in the four confirmed
                                        ' colours are written, with their colour mapped through
                                        ' ConverColorSCalcIndex; other cells stay empty.
                                        If cella.Style.BackColor = Color.LightGreen Or cella.Style.BackColor = Color.Plum Or cella.Style.BackColor = Color.Yellow Or cella.Style.BackColor = Color.Cyan Then
                                            oSheet.getCellByPosition(cellindex, Rowindex).cellbackcolor = ConverColorSCalcIndex(cella.Style.BackColor)
                                            oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)
                                        End If
                                    End If
                                End If

                                ' The sheet column advances for every visible cell, whether or not
                                ' it was written, so values stay under their headers.
                                cellindex = cellindex + 1
                            ElseIf cella.ColumnIndex = FirstColumnIndexForEntity AndAlso cella.Visible Then

                                oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)
                                cellindex = cellindex + 1
                            End If
                        Next
                        Rowindex += 1
                    Next

                Case Else

                    ' Column 0 of the header is a sequence-number column, so every grid column
                    ' here lands one sheet column further right than in the branch above.
                    oSheet.getCellByPosition(cellindex, Rowindex).SetString("Qso n°")
                    oSheet.getCellByPosition(cellindex, Rowindex).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                    cellindex = cellindex + 1
                    For ColIndx As Short = FirstColumnIndexForEntity To gAW.GridAward.Columns.Count - 1

                        If gAW.GridAward.Columns(ColIndx).Visible Then
                            oSheet.getCellByPosition(cellindex, Rowindex).SetString(gAW.GridAward.Columns(ColIndx).HeaderText)
                            oSheet.getCellByPosition(cellindex, Rowindex).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                            cellindex = cellindex + 1
                        End If
                    Next
                    ' For the DXCC family and CQ_DX, the header at sheet column 1 (the start
                    ' column) is overwritten with the count of exported rows. For example, 120
                    ' selected rows give "ENTITY (120)".
                    If MyAward = ClassAward.tipoAward.DXCC_MIXED OrElse MyAward = ClassAward.tipoAward.CQ_DX OrElse
                        MyAward = ClassAward.tipoAward.DXCC_CW OrElse MyAward = ClassAward.tipoAward.DXCC_PHONE OrElse
                        MyAward = ClassAward.tipoAward.DXCC_RTTY OrElse MyAward = ClassAward.tipoAward.DXCC_SAT OrElse
                        MyAward = ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE Then
                        oSheet.getCellByPosition(1, Rowindex).SetString("ENTITY (" & ArrayRowSelected.Count & ")")
                    End If
                    cellindex = 0
                    Rowindex = 11
                    For Idx As Integer = 0 To ArrayRowSelected.Count - 1
                        Dim Riga As DataGridViewRow = gAW.GridAward.Rows(ArrayRowSelected.Item(Idx))
                        Application.DoEvents()
                        cellindex = 0
                        ' Column 0 gets the 1-based position in the selection, not the grid row
                        ' index.
                        oSheet.getCellByPosition(cellindex, Rowindex).SetString(Idx + 1)
                        cellindex = cellindex + 1
                        For Each cella As DataGridViewCell In Riga.Cells
                            ' Unlike the branch above, the start column passes the same test as
                            ' the other columns, so in the Case Else path it can receive a colour
                            ' too.
                            If cella.ColumnIndex >= FirstColumnIndexForEntity AndAlso cella.Visible Then
                                If cella.Value IsNot Nothing Then
                                    Select Case MyAward
                                        Case ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.CQ_DX
                                            ' For DXCC_MIXED and CQ_DX, the start column and the
                                            ' one after it are always written as plain text. Only
                                            ' later columns are filtered by colour: six colours
                                            ' without OnlyConfirmed and four with it.
                                            If cella.ColumnIndex > (FirstColumnIndexForEntity + 1) Then
                                                If Not OnlyConfirmed Then
                                                    If cella.Style.BackColor = Color.LightGreen Or cella.Style.BackColor = Color.Plum Or cella.Style.BackColor = Color.OrangeRed Or
                                                        cella.Style.BackColor = Color.Yellow Or cella.Style.BackColor = Color.Cyan Or cella.Style.BackColor = Color.LightGray Then

                                                        oSheet.getCellByPosition(cellindex, Rowindex).cellbackcolor = ConverColorSCalcIndex(cella.Style.BackColor)
                                                        oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)
                                                    End If
                                                Else
                                                    If cella.Style.BackColor = Color.LightGreen Or cella.Style.BackColor = Color.Plum Or cella.Style.BackColor = Color.Yellow Or cella.Style.BackColor = Color.Cyan Then
                                                        oSheet.getCellByPosition(cellindex, Rowindex).cellbackcolor = ConverColorSCalcIndex(cella.Style.BackColor)
                                                        oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)
                                                    End If
                                                End If
                                            Else
                                                oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)
                                            End If
                                        Case Else
                                            ' Other types write every non-empty value; the colour
                                            ' only decides whether the background is copied as
                                            ' well. So OnlyConfirmed here narrows which cells are
                                            ' coloured, not which cells are written.
                                            If Not OnlyConfirmed Then
                                                If cella.Style.BackColor = Color.LightGreen Or cella.Style.BackColor = Color.Plum Or cella.Style.BackColor = Color.OrangeRed Or
                                         cella.Style.BackColor = Color.Yellow Or cella.Style.BackColor = Color.Cyan Or cella.Style.BackColor = Color.LightGray Then

                                                    oSheet.getCellByPosition(cellindex, Rowindex).cellbackcolor = ConverColorSCalcIndex(cella.Style.BackColor)
                                                    oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)
                                                Else
                                                    oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)
                                                End If
                                            Else
                                                If cella.Style.BackColor = Color.LightGreen Or cella.Style.BackColor = Color.Plum Or cella.Style.BackColor = Color.Yellow Or cella.Style.BackColor = Color.Cyan Then
                                                    oSheet.getCellByPosition(cellindex, Rowindex).cellbackcolor = ConverColorSCalcIndex(cella.Style.BackColor)
                                                    oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)
                                                Else
                                                    oSheet.getCellByPosition(cellindex, Rowindex).SetString(cella.Value.ToString)
                                                End If
                                            End If
                                            ' For SOTA, the points of grid column 7 are summed
                                            ' from the cell Tag, not from its shown text, and only
                                            ' for cells whose Value is not Nothing. Val turns the
                                            ' Tag's text into a number before it is added to the
                                            ' Integer total.
                                            If MyAward = ClassAward.tipoAward.SOTA And cella.ColumnIndex = 7 Then  ' Collonna Punti Sota
                                                totalpoints += Val(cella.Tag)
                                            End If
                                    End Select
                                End If
                                cellindex = cellindex + 1
                            End If
                        Next
                        Rowindex = Rowindex + 1
                    Next
            End Select
            ' After the row loop, Rowindex points one row below the last data row (for example, 11
            ' + 25 = 36 for 25 rows), and cellindex is one past the last sheet column, so the
            ' total lands under that column.
            If MyAward = ClassAward.tipoAward.SOTA Then
                ' With no selected rows, cellindex is still 0 here, so the total goes in column 0.
                oSheet.getCellByPosition(Math.Max(cellindex - 1, 0), Rowindex).SetString("Total points : " & totalpoints)
            End If
            ' dimensione celle
            Dim oCol As Object = Nothing
            ' Sizes as many sheet columns as the grid has columns, counted from column 0.
            ' OptimalWidth fits each column to its content, and paraAdjust 0 sets left alignment.
            For ColIndx As Integer = 0 To gAW.GridAward.Columns.Count - 1
                oCol = oSheet.getColumns.getByIndex(ColIndx)
                oCol.paraAdjust = 0
                oCol.OptimalWidth = True
            Next
            ' A label that already contains "award", in any letter case, stays as it is; otherwise
            ' the suffix is added. For example, "DXCC Mixed" becomes "DXCC Mixed - Award
            ' Application".
            If Lblaward.Text.ToLower.Contains("award") Then
                oSheet.getCellByPosition(1, 1).SetString(Lblaward.Text)
            Else
                oSheet.getCellByPosition(1, 1).SetString(Lblaward.Text & " - Award Application")
            End If
            ' The applicant block fills rows 3 to 6 of column 0 from the user settings in
            ' VistaLogOM.VarUser. The city line joins CITY, MYZIP and STATE with " - ".
            oSheet.getCellByPosition(0, 3).SetString("Name : " & VistaLogOM.VarUser.MYNAME & " " & VistaLogOM.VarUser.MYSURNAME)
            oSheet.getCellByPosition(0, 4).SetString("Callsign : " & VistaLogOM.VarUser.MYCALL)
            oSheet.getCellByPosition(0, 5).SetString("Address : " & VistaLogOM.VarUser.ADDRESS)
            oSheet.getCellByPosition(0, 6).SetString("City/State/Zip/Country : " & VistaLogOM.VarUser.CITY & " - " & VistaLogOM.VarUser.MYZIP & " - " & VistaLogOM.VarUser.STATE)
        Catch ex As Exception
            ' Only the message is shown; no COM object is released or closed here.
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
