' Builds an Excel record sheet for the award shown in the form's grid. Each grid row that yields a
' positive id from GetIdDxcc is paired with a QSO fetched through BBL.GetDataQSo and collected in
' a DataTable. The rows are then written from sheet row 11 down, grouped by GetDefFilter and
' sorted by prefix. Title and operator details fill the top rows before Excel is made visible. The
' thread culture is switched to en-US for the whole export and set back to BBL.MyCulture at the
' end.
Imports execute = BBlogger.ModuleGlobal
Imports ICSharpCode.SharpZipLib.Zip
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    Private Sub StampaExcelDxcc()
        Try
            Dim r As Integer = 0
            Dim ComboDxcc As Integer = 0
            Dim riga_start As Integer = 0
            Dim myhit As New ClassBBlogger.QSOLOG
            ' The culture is restored after the Try block, so it is reset whether the export
            ' finishes or fails.
            Threading.Thread.CurrentThread.CurrentCulture =
                       Globalization.CultureInfo.CreateSpecificCulture("en-US")
            ' Excel is driven late-bound through COM. If it cannot be created, the Catch reports
            ' the error and nothing is written.
            Dim MyXL As Object = CreateObject("Excel.Application")
            MyXL.Workbooks.Add()
            Dim tablex As New DataTable
            Dim defFilter As String = ""
            Dim r1 As Integer = 0
            tablex.Columns.Add("PFX", GetType(String))
            tablex.Columns.Add("CALLS", GetType(String))
            tablex.Columns.Add("QSODATE", GetType(Date))
            tablex.Columns.Add("BAND", GetType(String))
            tablex.Columns.Add("MODE", GetType(String))
            tablex.Columns.Add("ENTITY", GetType(String))


            For Each riga As DataGridViewRow In gAW.GridAward.Rows
                ' Lets the form keep processing messages while a long grid is read.
                Application.DoEvents()
                ComboDxcc = GetIdDxcc(riga)
                ' Rows whose id is zero or negative are skipped and never reach the sheet.
                If ComboDxcc > 0 Then
                    myhit = New ClassBBlogger.QSOLOG
                    myhit = BBL.GetDataQSo(ComboDxcc, 0)
                    Dim nR As DataRow = tablex.NewRow
                    nR.Item("PFX") = riga.Cells("pfx").Value
                    nR.Item("CALLS") = myhit.CALLSIGN
                    nR.Item("QSODATE") = myhit.DATAUTC_ON
                    nR.Item("BAND") = myhit.BANDA
                    ' For the satellite award the mode combines three fields. For example, values
                    ' "SAT", "U/V" and "FM" give "SAT U/V - FM".
                    If MyAward = ClassAward.tipoAward.DXCC_SAT Then
                        nR.Item("MODE") = myhit.PROPAGAZIONE & " " & myhit.SATMODE & " - " & myhit.MODO
                    Else
                        nR.Item("MODE") = myhit.MODO
                    End If

                    nR.Item("ENTITY") = riga.Cells("entity").Value
                    tablex.Rows.Add(nR)
                    myhit = Nothing
                End If
            Next

            ' The header goes on row 10, which leaves rows 1 to 7 free for the title and operator
            ' details written later.
            r = 10

            MyXL.Worksheets(1).cells(r, 1).value = ""
            MyXL.Worksheets(1).cells(r, 2).value = "CALLSIGN"
            MyXL.Worksheets(1).cells(r, 3).value = "QSO DATE (DD| MM |YY)"
            MyXL.Worksheets(1).cells(r, 4).value = "BAND"
            MyXL.Worksheets(1).cells(r, 5).value = "MODE"
            MyXL.Worksheets(1).cells(r, 6).value = "ENTITY"
            MyXL.sheets(1).Range("A" & r & ":F" & r).Font.Bold = True
            riga_start = r
            r = r + 1

            Dim TabDView As New DataView(tablex)
            ' Rows are written in 29 filter groups from GetDefFilter, each sorted by prefix. A row
            ' matching no filter is never written, and one matching two is written twice.
            For q As Short = 1 To 29
                ' The previous group's filter is cleared before the next one is applied.
                TabDView.RowFilter = Nothing
                defFilter = GetDefFilter((q))
                TabDView.RowFilter = defFilter

                If TabDView.Count > 0 Then
                    TabDView.Sort = "pfx asc"

                    For Each rigav As DataRowView In TabDView
                        ' r1 is the running number in column A and continues across groups, while
                        ' r is the sheet row. The first data row is r = 11 with r1 = 1.
                        r1 = r1 + 1
                        MyXL.Worksheets(1).cells(r, 1).value = r1
                        MyXL.Worksheets(1).cells(r, 2).value = rigav.Item("CALLS")
                        ' The date goes in as space-padded text, e.g. " 05-03-21 ". A null date
                        ' fails the cast and the Catch ends the export with an error message.
                        MyXL.Worksheets(1).cells(r, 3).value = " " & DirectCast(rigav.Item("QSODATE"), Date).ToString("dd-MM-yy") & " "
                        MyXL.Worksheets(1).cells(r, 4).value = rigav.Item("BAND")
                        MyXL.Worksheets(1).cells(r, 5).value = rigav.Item("MODE")
                        MyXL.Worksheets(1).cells(r, 6).value = rigav.Item("ENTITY")
                        r = r + 1
                    Next
                End If
            Next
            TabDView.Dispose()
            tablex.Dispose()
            ' After the loop r is one past the last data row, so the fitted range ends on a blank
            ' row.
            MyXL.sheets(1).Range("A" & riga_start & ":F" & r).EntireColumn.AutoFit()
            ' The title is written after AutoFit, so its length does not widen column C.
            MyXL.Worksheets(1).cells(1, 3).value = Me.Lblaward.Text & " - Record Sheet"


            MyXL.sheets(1).Range("A1:F1").Font.Bold = True

            ' The operator details also come after AutoFit, so these long texts leave column A's
            ' width unchanged.
            MyXL.Worksheets(1).cells(3, 1).value = "Name : " & VistaLogOM.VarUser.MYNAME & " " & VistaLogOM.VarUser.MYSURNAME
            MyXL.Worksheets(1).cells(4, 1).value = "Callsign : " & VistaLogOM.VarUser.MYCALL
            MyXL.Worksheets(1).cells(5, 1).value = "Address : " & VistaLogOM.VarUser.ADDRESS
            MyXL.Worksheets(1).cells(6, 1).value = "City/State/Zip/Country : " & VistaLogOM.VarUser.CITY & " - " &
                VistaLogOM.VarUser.MYZIP & " - " & VistaLogOM.VarUser.STATE
            MyXL.Worksheets(1).cells(7, 1).value = "Mailing Address : " & VistaLogOM.VarUser.EMAIL

            ' The workbook is shown to the user unsaved, and the reference is then passed to
            ' releaseObject.
            MyXL.Visible = True
            releaseObject(MyXL)


        Catch ex As Exception
            ' Any failure ends the export at that point and shows its message with the form's
            ' caption.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Threading.Thread.CurrentThread.CurrentCulture = BBL.MyCulture

    End Sub
End Class
