' Exports the award grid's highlighted contacts to a new spreadsheet through the office suite's
' COM automation API. Rows are picked by scanning every cell for a cyan background, then written
' in grid order under a header row, with a running contact number in the first column. For the
' IDCA and DDI award types, marker rows are inserted after fixed contact counts to show the level
' reached. Last, the sheet gets optimal column widths, an award title and the operator's details
' from the global user record. Any exception ends the export with a message box.
Imports BBlogger
Imports MimeKit
Imports MimeKit.Text
Imports MailKit
Imports MailKit.Net.Smtp

Namespace Global.BBlogger
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sheet cells are addressed as (column x, row y), both zero-based. Rows 0 to 6 hold the title
    ''' block and row 9 the header, so data begins at row 10.
    ''' </summary>
    Private Sub StampaScalcIDCA_DDI(ByVal OnlyConfirmed As Boolean, ParBlankRows As Boolean)
        Dim y As Integer
        Dim x As Integer
        Dim indStartZero As Integer
        Try
            y = 0
            x = 0
            ' Index of the "data1" column; the export starts from this column.
            indStartZero = gAW.GridAward.Columns("data1").Index

            ' Holds grid row indexes, each at most once, in the order the rows appear in the grid.
            ' A row qualifies if any one of its cells is cyan.
            Dim ListRowColored As New System.Collections.ArrayList() ' al posto di dictionary

            For Each row As DataGridViewRow In gAW.GridAward.Rows
                ' Keeps the form responsive while the scan walks every cell of every row.
                System.Windows.Forms.Application.DoEvents()
                For Each cell As DataGridViewCell In row.Cells
                    If cell.Style.BackColor = Color.Cyan Then
                        ' The Contains check stops a row with several cyan cells from being
                        ' exported more than once.
                        If ListRowColored.Contains(row.Index) Then
                        Else
                            ListRowColored.Add(row.Index)

                        End If
                    End If
                Next
            Next

            Dim oServiceManager As Object
            Dim oDesktop As Object
            Dim oDispatcher As Object
            Dim args1() As Object
            Dim LoadComponent As Object
            Dim oFrame As Object
            Dim oSheet As Object
            Dim nCol As Integer
            ' Starts the office service manager through late-bound COM; if the suite is not
            ' installed this call throws and the Catch shows the message.
            oServiceManager = CreateObject("com.sun.star.ServiceManager")
            oDesktop = oServiceManager.createInstance("com.sun.star.frame.Desktop")
            args1 = New Object() {}
            ' The private factory URL with the _blank target opens a new empty Calc document
            ' instead of loading a file.
            LoadComponent = oDesktop.loadComponentFromURL("private:factory/scalc", "_blank", 0, args1)
            oFrame = LoadComponent

            oSheet = oFrame.getSheets.getByIndex(0)
            oDispatcher = oServiceManager.CreateInstance("com.sun.star.frame.DispatchHelper")
            Dim controller As Object
            controller = oFrame.CurrentController.Frame
            Dim args2(0) As Object
            args2(0) = oServiceManager.Bridge_GetStruct("com.sun.star.beans.PropertyValue")
            y = 9
            x = 0
            oSheet.getCellByPosition(x, y).SetString("Qso n°")
            ' ToArgb puts the alpha byte in the top eight bits; masking with &HFFFFFF keeps only
            ' the RGB part, so an opaque &HFFD3D3D3 becomes &HD3D3D3.
            oSheet.getCellByPosition(x, y).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
            x = x + 1

            ' Only visible columns from data1 onward get a header, so x counts sheet columns, not
            ' grid columns.
            For i = indStartZero To gAW.GridAward.Columns.Count - 1
                If gAW.GridAward.Columns(i).Visible Then
                    oSheet.getCellByPosition(x, y).SetString(gAW.GridAward.Columns(i).HeaderText)
                    oSheet.getCellByPosition(x, y).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                    x = x + 1
                End If
            Next

            y = 10
            Dim rows As DataGridViewRow

            ' ll is the zero-based position in the export list, so ll + 1 is the contact number
            ' written in column 0.
            For ll As Integer = 0 To ListRowColored.Count - 1
                rows = gAW.GridAward.Rows(CInt(ListRowColored(ll)))

                System.Windows.Forms.Application.DoEvents()

                x = 0
                oSheet.getCellByPosition(x, y).SetString(ll + 1)
                x = x + 1
                For Each cell As DataGridViewCell In rows.Cells
                    If cell.ColumnIndex >= indStartZero Then
                        If cell.Visible Then
                            ' An empty cell writes nothing, but x still advances below, keeping
                            ' later values under their headers.
                            If cell.Value Is Nothing Then
                            Else
                                oSheet.getCellByPosition(x, y).SetString(cell.Value.ToString)
                                If cell.Style.BackColor = Color.Cyan Then
                                    oSheet.getCellByPosition(x, y).cellbackcolor = ModuleGlobal.ConverColorSCalcIndex(cell.Style.BackColor)
                                End If
                            End If
                            x = x + 1
                        End If
                    End If
                Next
                ' Each Case fires after contact number ll + 1, so ll 24 is the 25th contact. IDCA
                ' marks every 25 contacts up to 225, then Honor Roll at 230. Each marker takes its
                ' own row: y += 1 moves onto it before the text goes into column 0.
                If MyAward = ClassAward.tipoAward.IDCA Then

                    Select Case ll
                        Case 24
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Basic level reached")
                        Case 49
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Wood level reached")
                        Case 74
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Bronze level reached")
                        Case 99
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Silver level reached")
                        Case 124
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Gold level reached")
                        Case 149
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Platinum level reached")
                        Case 174
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Sapphire level reached")
                        Case 199
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Emerald level reached")
                        Case 224
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Diamond level reached")
                        Case 229
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Honor Roll reached")
                    End Select

                ElseIf MyAward = ClassAward.tipoAward.DDI Then
                    ' DDI marks every 25 contacts up to 250 for Level X, then adds an Honor Roll
                    ' marker.
                    Select Case ll
                        Case 24
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Level I")
                        Case 49
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Level II")
                        Case 74
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Level III")
                        Case 99
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Level IV")
                        Case 124
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Level V")
                        Case 149
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Level VI")
                        Case 174
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Level VII")
                        Case 199
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Level VIII")
                        Case 224
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Level IX")
                        Case 249
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Level X")
                        ' The Honor Roll marker comes after the 264th contact.
                        Case 263
                            y += 1
                            oSheet.getCellByPosition(0, y).SetString("Honor Roll reached")
                    End Select
                End If

                ' Moves to the next sheet row. After a marker this is the second step, so the
                ' marker row sits between two data rows.
                y = y + 1
            Next
            Dim column As Object = Nothing
            ' The loop bound comes from the grid's full column count, and sheet column 0, the
            ' contact number, is left out. OptimalWidth sizes each column to its content.
            For nCol = 1 To gAW.GridAward.Columns.Count - 1
                column = oSheet.getColumns.getByIndex(nCol)
                column.paraAdjust = 0
                column.OptimalWidth = True
            Next nCol

            ' The title and operator block are written last but land in rows 0 to 6, above the
            ' header in row 9.
            If MyAward = ClassAward.tipoAward.IDCA Then
                oSheet.getCellByPosition(1, 0).SetString("Italians Districts by Castles Award")
            ElseIf MyAward = ClassAward.tipoAward.DDI Then
                oSheet.getCellByPosition(1, 0).SetString("Diploma Diocesi Italiane")
            End If
            oSheet.getCellByPosition(0, 2).SetString("Name : " & ModuleGlobal.VistaLogOM.VarUser.MYNAME & " " & ModuleGlobal.VistaLogOM.VarUser.MYSURNAME)
            oSheet.getCellByPosition(0, 3).SetString("Callsign : " & ModuleGlobal.VistaLogOM.VarUser.MYCALL)
            oSheet.getCellByPosition(0, 4).SetString("Address : " & ModuleGlobal.VistaLogOM.VarUser.ADDRESS)
            oSheet.getCellByPosition(0, 5).SetString("City/State/Zip/Country : " & ModuleGlobal.VistaLogOM.VarUser.CITY & " - " & ModuleGlobal.VistaLogOM.VarUser.MYZIP & " - " & ModuleGlobal.VistaLogOM.VarUser.STATE)
            oSheet.getCellByPosition(0, 6).SetString("To Manager XX0XYZ : manager@award.example")


        Catch ex As Exception
            ' A failure in the grid or the COM calls stops the export at that point, and any
            ' document already opened stays open with what was written so far.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
End Namespace
