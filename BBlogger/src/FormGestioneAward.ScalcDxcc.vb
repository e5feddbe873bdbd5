' Exports the award grid to a new spreadsheet through the UNO automation API as a record sheet.
' Each grid row with a positive id is resolved to its QSO through BBL.GetDataQSo and staged in an
' in-memory DataTable. A blank spreadsheet is then opened and a header row is written.
' GetDefFilter supplies one band filter at a time for 29 passes, and each pass writes its rows.
' Operator details are written at the top last, and any exception aborts the export with a message
' box.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "Stampa su calc"
    Private Sub StampaSCalcDxcc()
        Try
            Dim nrCol As Integer = 0
            Dim nrRow As Integer = 0
            Dim DOXX As New ClassBBlogger.QSOLOG
            Dim dt As New DataTable
            Dim filttmp As String = ""
            Dim nConf As Integer = 0

            dt.Columns.Add("PFX", GetType(String))
            dt.Columns.Add("CALLS", GetType(String))
            dt.Columns.Add("QSODATE", GetType(Date))
            dt.Columns.Add("BAND", GetType(String))
            dt.Columns.Add("MODE", GetType(String))
            dt.Columns.Add("ENTITY", GetType(String))

            For Each row As DataGridViewRow In gAW.GridAward.Rows
                Application.DoEvents()

                ' Only rows for which GetIdDxcc returns a positive id are exported, and that id is
                ' the record key passed to GetDataQSo.
                nrRow = GetIdDxcc(row)
                If nrRow > 0 Then

                    DOXX = Nothing

                    DOXX = BBL.GetDataQSo(nrRow, 0) 'logro tut qso

                    Dim NRI As DataRow = dt.NewRow

                    NRI("PFX") = row.Cells("pfx").Value
                    NRI("CALLS") = DOXX.CALLSIGN
                    NRI("QSODATE") = DOXX.DATAUTC_ON
                    NRI("BAND") = DOXX.BANDA
                    ' For the satellite award the MODE column joins three fields; with
                    ' PROPAGAZIONE "A", SATMODE "B" and MODO "C" it becomes "A B - C".
                    If MyAward = ClassAward.tipoAward.DXCC_SAT Then
                        NRI("MODE") = DOXX.PROPAGAZIONE & " " & DOXX.SATMODE & " - " & DOXX.MODO
                    Else
                        NRI("MODE") = DOXX.MODO
                    End If
                    NRI("ENTITY") = row.Cells("entity").Value
                    dt.Rows.Add(NRI)

                    DOXX = Nothing
                End If
            Next

            Dim oServiceManager As Object, oDispatcher As Object
            Dim GLOBAL_SERVICE_MANAGER As String = "com.sun.star.ServiceManager"
            Dim SERVICE_DISPATCHER As String = "com.sun.star.frame.DispatchHelper"
            Dim oDesktop As Object
            Dim GLOBAL_DESKTOP As String = "com.sun.star.frame.Desktop"
            Dim oDocument As Object

            oServiceManager = CreateObject(GLOBAL_SERVICE_MANAGER)
            oDesktop = oServiceManager.createInstance(GLOBAL_DESKTOP)
            Dim args() As Object
            ' ReDim to -1 yields an empty array, so the document is loaded with no extra property
            ' values.
            ReDim args(-1)
            oDocument = oDesktop.loadComponentFromURL("private:factory/scalc", "_blank", 0, args)

            Dim oSheet As Object = oDocument.getSheets().getByIndex(0)

            oDispatcher = oServiceManager.CreateInstance(SERVICE_DISPATCHER)

            Dim oFrame As Object = oDocument.CurrentController.Frame

            Dim TEMP(0) As Object

            TEMP(0) = oServiceManager.Bridge_GetStruct("com.sun.star.beans.PropertyValue")

            ' Despite its name, nrCol is the row index, because the second argument of
            ' getCellByPosition is the row. The header goes in the tenth row, leaving the rows
            ' above for the title and operator details written at the end.
            nrCol = 9

            oSheet.getCellByPosition(0, nrCol).SetString("")
            ' Masking with &HFFFFFF drops the alpha byte of the ARGB value and leaves the plain
            ' RGB integer used for the cell background.
            oSheet.getCellByPosition(0, nrCol).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF

            oSheet.getCellByPosition(1, nrCol).SetString("CALLSIGN")
            oSheet.getCellByPosition(1, nrCol).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF

            oSheet.getCellByPosition(2, nrCol).SetString("QSO DATE (DD| MM |YY)")
            oSheet.getCellByPosition(2, nrCol).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF

            oSheet.getCellByPosition(3, nrCol).SetString("BAND")
            oSheet.getCellByPosition(3, nrCol).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF

            oSheet.getCellByPosition(4, nrCol).SetString("MODE")
            oSheet.getCellByPosition(4, nrCol).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF

            oSheet.getCellByPosition(5, nrCol).SetString("ENTITY")
            oSheet.getCellByPosition(5, nrCol).cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF

            nrCol += 1


            'conf totali
            Dim DVTOT As DataView
            DVTOT = New DataView(dt)

            ' The passes follow GetDefFilter's order, so the output is grouped by band from 2190m
            ' down to 1mm. A staged row whose BAND matches none of the 29 strings is never
            ' written.
            For iii As Short = 1 To 29

                ' The filter is cleared before the next band's expression is applied, so each pass
                ' sees only that band's rows.
                DVTOT.RowFilter = Nothing : filttmp = GetDefFilter(iii) : DVTOT.RowFilter = filttmp

                If DVTOT.Count > 0 Then

                    ' Within a band, rows are listed in prefix order.
                    DVTOT.Sort = "pfx asc" 'ordina per

                    For Each BRIGA As DataRowView In DVTOT

                        ' nConf is never reset between bands, so the first column is a running
                        ' count over the whole sheet.
                        nConf += 1
                        oSheet.getCellByPosition(0, nrCol).SetString(nConf)
                        oSheet.getCellByPosition(1, nrCol).SetString(BRIGA("CALLS"))
                        ' The date is written as text in day-month-two-digit-year form, with a
                        ' space on each side.
                        oSheet.getCellByPosition(2, nrCol).SetString(" " & CDate(BRIGA("QSODATE")).ToString("dd-MM-yy") & " ")
                        oSheet.getCellByPosition(3, nrCol).SetString(BRIGA("BAND"))
                        oSheet.getCellByPosition(4, nrCol).SetString(BRIGA("MODE"))
                        oSheet.getCellByPosition(5, nrCol).SetString(BRIGA("ENTITY"))

                        nrCol += 1
                    Next

                End If
            Next


            DVTOT.Dispose() : dt.Dispose()

            Dim mycol As Object = Nothing
            ' The loop runs over the six staged columns, so only spreadsheet columns A to F are
            ' aligned left and auto-sized.
            For x As Integer = 0 To DVTOT.Table.Columns.Count - 1
                mycol = oSheet.getColumns.getByIndex(x)
                mycol.paraAdjust = 0   ' LEFT
                mycol.OptimalWidth = True
            Next

            ' The title goes in column B of the second row, and the name, callsign, address and
            ' city lines fill rows four to seven of column A, above the header.
            oSheet.getCellByPosition(1, 1).SetString(Me.Lblaward.Text & " - Record Sheet")
            oSheet.getCellByPosition(0, 3).SetString("Name : " & VistaLogOM.VarUser.MYNAME & " " & VistaLogOM.VarUser.MYSURNAME)
            oSheet.getCellByPosition(0, 4).SetString("Callsign : " & VistaLogOM.VarUser.MYCALL)
            oSheet.getCellByPosition(0, 5).SetString("Address : " & VistaLogOM.VarUser.ADDRESS)
            oSheet.getCellByPosition(0, 6).SetString("City/State/Zip/Country : " & VistaLogOM.VarUser.CITY & " - " & VistaLogOM.VarUser.MYZIP & " - " & VistaLogOM.VarUser.STATE)

        Catch ex As Exception
            ' Rows already written stay in the open document when a later step fails.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Maps pass numbers 1 to 29 to a RowFilter expression on BAND. Any other value returns an
    ''' empty string, which as a RowFilter removes filtering.
    ''' </summary>
    Private Function GetDefFilter(ByVal arg As Short) As String

        Dim tmpCQ As String = ""
        Select Case arg
            Case 1 : tmpCQ = "BAND='2190m'"
            Case 2 : tmpCQ = "BAND='560m'"
            Case 3 : tmpCQ = "BAND='160m'"
            Case 4 : tmpCQ = "BAND='80m'"
            Case 5 : tmpCQ = "BAND='60m'"
            Case 6 : tmpCQ = "BAND='40m'"
            Case 7 : tmpCQ = "BAND='30m'"
            Case 8 : tmpCQ = "BAND='20m'"
            Case 9 : tmpCQ = "BAND='17m'"
            Case 10 : tmpCQ = "BAND='15m'"
            Case 11 : tmpCQ = "BAND='12m'"
            Case 12 : tmpCQ = "BAND='10m'"
            Case 13 : tmpCQ = "BAND='8m'"
            Case 14 : tmpCQ = "BAND='6m'"
            Case 15 : tmpCQ = "BAND='4m'"
            Case 16 : tmpCQ = "BAND='2m'"
            Case 17 : tmpCQ = "BAND='125cm'"
            Case 18 : tmpCQ = "BAND='70cm'"
            Case 19 : tmpCQ = "BAND='33cm'"
            Case 20 : tmpCQ = "BAND='23cm'"
            Case 21 : tmpCQ = "BAND='13cm'"
            Case 22 : tmpCQ = "BAND='9cm'"
            Case 23 : tmpCQ = "BAND='6cm'"
            Case 24 : tmpCQ = "BAND='3cm'"
            Case 25 : tmpCQ = "BAND='12mm'"
            Case 26 : tmpCQ = "BAND='6mm'"
            Case 27 : tmpCQ = "BAND='4mm'"
            Case 28 : tmpCQ = "BAND='2mm'"
            Case 29 : tmpCQ = "BAND='1mm'"
        End Select

        Return tmpCQ
    End Function
#End Region

End Class
