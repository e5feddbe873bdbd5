' Exports or prints the QSOs of one chosen log in five ways: an HTML table, a tab-separated text
' file, an Excel or OpenOffice Calc sheet driven by late-bound automation, a CSV file, and a paged
' printout laid out in the Dglog grid. Every export first builds a SQL string from the form's
' controls and passes it to BBL.GetDataTableFromLog, storing the result in the shared dt field.
' CreaPrintQuery uses the ticked log and award fields, while CreaPrintQueryLog uses a fixed column
' set. Each writer then walks dt row by row and splits DATAUTC into a date and a time. T-Off comes
' from DATAUTCOFF or, when that is missing or not queried, from T-On plus one minute, while a
' FormWaiting box shows progress. Choosing a log refreshes the date pickers of the optional date
' filter, and the CSV separator and decimal mark are read from and saved to the BBLogger ini file.
Imports System.Data
Imports System.Data.OleDb
Imports System.Text
Imports System.IO
Imports System.Globalization
Imports System.Drawing.Printing

Public Class FormPrinting
    ''' <summary>
    ''' Result of the latest query. Each export overwrites it, and the text, Excel, Calc and print
    ''' paths dispose it when they finish.
    ''' </summary>
    Dim dt As DataTable
    ''' <summary>
    ''' Created once in Load and reused by every printout, so the settings left by one ShowDialog
    ''' are offered again on the next print while the form stays open.
    ''' </summary>
    Private Pr As PrintDialog
    ''' <summary>
    ''' Running sum of the QRB column for the Excel and Calc exports. It is reset to 0 at the start
    ''' of each export and written as a "Tot" cell only when positive.
    ''' </summary>
    Dim totQrb As Integer
    ''' <summary>
    ''' Separator and decimal mark in force when the form loaded, taken from the ini file or the
    ''' language default. btnLogInCsv falls back to them when a box is blank or when both boxes hold
    ''' the same text.
    ''' </summary>
    Private CsvSeparatoreOriginale As String
    Private CsvDecimaleOriginale As String

    Private Sub FormPrinting_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LblMinDate.Text = BBL.GetResource("String165") & " >="
        LblMaxDate.Text = BBL.GetResource("String165") & " <="
        FiltroDate.Text = BBL.GetResource("String166")
        LblCampiLog.Text = BBL.GetResource("String167")
        LblCampiAw.Text = BBL.GetResource("String168")
        Me.Text = BBL.GetResource("String117")

        ' Each item text is pasted into the SELECT list by CreaPrintQuery, so it acts as a column
        ' name of mylog unless that method rewrites it, as it does for NAME and MANAGER. The text
        ' QRB is also matched by CheckQrb_CheckedChanged.
        CheckedLog.Items.Add("DXCC", False)
        CheckedLog.Items.Add("WAC", False)
        CheckedLog.Items.Add("WAZ", False)
        CheckedLog.Items.Add("ITU", False)
        CheckedLog.Items.Add("WPX", False)
        CheckedLog.Items.Add("NAME", False)
        CheckedLog.Items.Add("QTH", False)
        CheckedLog.Items.Add("QSLs", False)
        CheckedLog.Items.Add("QSLr", False)
        CheckedLog.Items.Add("COMMENT", False)
        CheckedLog.Items.Add("LOCATOR", False)
        CheckedLog.Items.Add("MANAGER", False)
        CheckedLog.Items.Add("PROP", False)
        CheckedLog.Items.Add("FREQ", False)
        CheckedLog.Items.Add("QRB", False)
        ' PWR is offered only for non-SWL logs, so the list holds 18 items for those logs and 17
        ' for SWL logs.
        If VistaLogOM.TIPOLOG <> ClassBBlogger.TipoLOG.SWL Then CheckedLog.Items.Add("PWR", False)
        CheckedLog.Items.Add("SATMODE", False)
        CheckedLog.Items.Add("SATNAME", False)

        LblLogNameImp.Text = BBL.GetResource("String101")

        ' Award names come straight from the CUSTOMERaward enum, and CreaPrintQuery selects each
        ' ticked name as a column.
        For Each MyElement As String In [Enum].GetNames(GetType(ClassAward.CUSTOMERaward))
            CheckedAward.Items.Add(MyElement, False)
        Next

        ' The button label here and the action chosen in BtnPrintToExcel_Click both follow
        ' OptDocuments. With NODOC the button is disabled and neither export can start.
        If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.NODOC Then
            BtnPrintToExcel.Enabled = False
            BtnPrintToExcel.Text = "?????"
        ElseIf BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then
            BtnPrintToExcel.Text = "Log in Excel"
        ElseIf BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP Then
            BtnPrintToExcel.Text = "Log in OpenOffice"
        End If

        Dim AllLogName As Hashtable = BBL.GetAllLogName
        ' With no logs there is nothing to export, so the form closes from inside Load and skips
        ' the rest of the setup.
        If AllLogName.Count = 0 Then
            Me.Close()
            Exit Sub
        End If
        For Each MyElement As DictionaryEntry In AllLogName
            CmbLogNameImp.Items.Add(MyElement.Value)
        Next
        ' The current log of VistaLogOM is preselected when there is one, otherwise the first
        ' name. Selecting an item runs CmbLogNameImp_SelectedIndexChanged, which loads that log's
        ' date range into the filter pickers.
        If VistaLogOM.LOGNAME IsNot Nothing Then
            CmbLogNameImp.Text = VistaLogOM.LOGNAME
        Else
            CmbLogNameImp.SelectedIndex = 0
        End If

        Pr = New PrintDialog

        ' A blank ini value falls back to a default that depends on language and document option.
        ' Italian with MS gives ";" here and "," as the decimal mark below, and any other
        ' combination gives "," and ".". The two defaults are picked together so they never match
        ' each other.
        Dim sepr As String = LeggeFileIniBBLogger("MainConfiguration", "CSVSeparator")
        If String.IsNullOrWhiteSpace(sepr) Then
            sepr = BBL.GetResource("Lingua")
            If sepr = "Italiano" And BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then
                sepr = ";"
            Else
                sepr = ","
            End If
        End If
        CsvSeparatoreOriginale = sepr
        Me.txtSeparatoreCsv.Text = sepr
        '
        Dim dec As String = LeggeFileIniBBLogger("MainConfiguration", "CSVDecimal")
        ' Same rule as the separator, and the result is kept in CsvDecimaleOriginale as the
        ' fallback for the CSV export.
        If String.IsNullOrWhiteSpace(dec) Then
            dec = BBL.GetResource("Lingua")
            If dec = "Italiano" And BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then
                dec = ","
            Else
                dec = "."
            End If
        End If
        Me.CsvDecimaleOriginale = dec
        Me.txtDecCSV.Text = dec

    End Sub

    Private Sub FormKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Asks for the target file first and runs the query only after OK, so cancelling does no
    ''' database work. No file is written when the query returns no rows. The finished page is
    ''' opened with the program associated with .html files.
    ''' </summary>
    Private Sub BtnPrintTohTML(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPrintHtml.Click

        Dim Wbox As New FormWaiting

        Try
            ' FilesLog beside the program is created on demand, so the dialog's InitialDirectory
            ' always exists.
            Dim StartPrintPath As String = System.Windows.Forms.Application.StartupPath & "\FilesLog\"
            If Not Directory.Exists(StartPrintPath) Then Directory.CreateDirectory(StartPrintPath)

            Dim SaveFileDialog1 As New SaveFileDialog()
            SaveFileDialog1.CreatePrompt = True
            SaveFileDialog1.OverwritePrompt = True
            SaveFileDialog1.FileName = CmbLogNameImp.Text
            SaveFileDialog1.DefaultExt = "html"
            SaveFileDialog1.Filter = "File Html (*.html)|*.html"
            SaveFileDialog1.InitialDirectory = StartPrintPath
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                ' CreaPrintQuery is used, so the page holds the ticked log and award fields, the
                ' date filter and the chosen sort order.
                dt = BBL.GetDataTableFromLog(CreaPrintQuery())
                Dim myString As New StringBuilder()
                Dim myItem As New StringBuilder()
                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        Dim i As Integer

                        Wbox.Show()
                        Wbox.PB1.Style = ProgressBarStyle.Blocks
                        ' The progress bar is sized to the row count and stepped once for each row
                        ' in the loop below.
                        Wbox.PB1.Maximum = dt.Rows.Count - 1


                        Dim sw2 As New StreamWriter(SaveFileDialog1.FileName)
                        sw2.WriteLine("<html>")
                        sw2.WriteLine("<head>")
                        sw2.WriteLine(" <title>Log : " & "" & CmbLogNameImp.Text & "" & "</title>")
                        sw2.WriteLine("</head>")
                        sw2.WriteLine("<body>")
                        sw2.WriteLine("<h1>Log : " & "" & CmbLogNameImp.Text & "" & Space(5) & Now & vbCrLf & "</h1>")
                        sw2.WriteLine("<table width=80% border=1>")

                        sw2.WriteLine("<tr>")
                        ' Header cells follow dt's column order. DATAUTC yields two cells, DATE
                        ' and T-On, so the header lines up with the two cells each row writes for
                        ' it. MODO and BANDA are shown as MODE and BAND.
                        For n = 0 To dt.Columns.Count - 1
                            Application.DoEvents()
                            Select Case dt.Columns(n).ColumnName
                                Case "DATAUTC"
                                    sw2.WriteLine("<td bgcolor=#7FFFD4>DATE</td>")
                                    sw2.WriteLine("<td bgcolor=#7FFFD4>T-On</td>")
                                Case "DATAUTCOFF"
                                    sw2.WriteLine("<td bgcolor=#7FFFD4>T-Off</td>")
                                Case "MODO"
                                    sw2.WriteLine("<td bgcolor=#7FFFD4>MODE</td>")
                                Case "BANDA"
                                    sw2.WriteLine("<td bgcolor=#7FFFD4>BAND</td>")
                                Case Else
                                    sw2.WriteLine("<td bgcolor=#7FFFD4>" & dt.Columns(n).ColumnName & "</td>")
                            End Select
                        Next
                        sw2.WriteLine("</tr>")
                        i = 0
                        For i = 0 To dt.Rows.Count - 1
                            Wbox.PB1.PerformStep()
                            Application.DoEvents()
                            sw2.WriteLine("<tr>")
                            For i1 As Int16 = 0 To dt.Columns.Count - 1
                                Select Case dt.Columns(i1).ColumnName

                                    Case "DATAUTC"
                                        ' Date is written as dd-MM-yyyy and time as 24-hour HH:mm,
                                        ' so a QSO at 2:05 PM shows T-On 14:05.
                                        sw2.WriteLine("<td>" & CType(dt.Rows(i)("DATAUTC"), Date).ToString("dd-MM-yyyy") & Space(5) & "</td>")
                                        sw2.WriteLine("<td>" & CType(dt.Rows(i)("DATAUTC"), Date).ToString("HH:mm") & Space(5) & "</td>")

                                    Case "DATAUTCOFF"
                                        ' Without an end time the T-Off cell shows T-On plus one
                                        ' minute. For example, 23:59 becomes 00:00, and no date
                                        ' change is shown.
                                        If Not IsDBNull(dt.Rows(i)("DATAUTCOFF")) Then
                                            sw2.WriteLine("<td>" & CType(dt.Rows(i)("DATAUTCOFF"), Date).ToString("HH:mm") & Space(5) & "</td>")
                                        Else
                                            sw2.WriteLine("<td>" & CType(dt.Rows(i)("DATAUTC"), Date).AddMinutes(1).ToString("HH:mm") & Space(5) & "</td>")
                                        End If

                                    Case Else
                                        ' A null value still writes an empty cell, so every row
                                        ' keeps the same number of cells as the header.
                                        If Not IsDBNull(dt.Rows(i)(i1)) Then
                                            sw2.WriteLine("<td>" & dt.Rows(i)(i1).ToString & "</td>")
                                        Else
                                            sw2.WriteLine("<td></td>")
                                        End If
                                End Select
                            Next
                            sw2.WriteLine("</tr>")
                        Next
                        sw2.WriteLine("</table>")
                        sw2.WriteLine("</body>")
                        sw2.WriteLine("</html>")
                        sw2.Flush()
                        sw2.Close()
                        Process.Start(SaveFileDialog1.FileName())

                    End If
                End If
            End If

        Catch ex As Exception
            ' Any failure, such as a file that cannot be written, is shown in a message box. The
            ' waiting box and cursor are reset after the Try in either case.
            MessageBox.Show(ex.Message, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

        Wbox.Close()
        Wbox.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the whole report in memory from the fixed columns of CreaPrintQueryLog and only then
    ''' asks where to save it, so cancelling the dialog discards the report. An exception ends the
    ''' method without a message, and the cursor is still reset.
    ''' </summary>
    Private Sub BtnPrintText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPrintText.Click
        Me.Cursor = Cursors.WaitCursor
        Dim Wbox As New FormWaiting

        Try
            dt = BBL.GetDataTableFromLog(CreaPrintQueryLog)
            Dim myString As New StringBuilder, myItem As New StringBuilder

            Dim freq As String = ""
            Dim band As String = ""
            Dim dotP As Int16 = 0
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    Wbox.Show()
                    Wbox.PB1.Style = ProgressBarStyle.Blocks
                    Wbox.PB1.Maximum = dt.Rows.Count - 1

                    ' The header order must match the Append calls for each row below, column for
                    ' column. SWL logs get two call columns instead of one.
                    myString.Append("Log : " & "" & CmbLogNameImp.Text & "" & vbTab & Now & vbCrLf)
                    myString.Append(vbCrLf)
                    myString.Append("Qso" & vbTab)
                    myString.Append(CheckStringLength("DATE", 15) & vbTab & "T-On" & vbTab & "T-Off" & vbTab)
                    If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                        myString.Append(CheckStringLength("CALL HRD", 15) & vbTab)
                        myString.Append(CheckStringLength("CALL InQSO", 15) & vbTab)
                    Else
                        myString.Append(CheckStringLength("CALLSIGN", 15) & vbTab)
                    End If
                    myString.Append("RSTs" & vbTab & "RSTr" & vbTab & "BAND" & vbTab)
                    myString.Append(CheckStringLength("FREQ.", 7) & vbTab)
                    myString.Append("PWR" & vbTab)
                    myString.Append(CheckStringLength("MODE", 7) & vbTab)
                    myString.Append("QSLs" & vbTab)
                    myString.Append("QSLr" & vbTab)
                    myString.Append("Remarks" & vbCrLf)

                    For i As Integer = 0 To dt.Rows.Count - 1
                        Wbox.PB1.PerformStep()
                        Application.DoEvents()

                        ' Rows are numbered from 1 in query order, which CreaPrintQueryLog fixes
                        ' as ascending DATAUTC.
                        myString.Append(i + 1 & vbTab)
                        myString.Append(CheckStringLength(CType(dt.Rows(i)("DATAUTC"), Date).ToString("dd-MM-yyyy"), 15) & vbTab)
                        myString.Append(CType(dt.Rows(i)("DATAUTC"), Date).ToString("HH:mm") & vbTab)
                        ' The query has no DATAUTCOFF column, so T-Off is always T-On plus one
                        ' minute here: 10:30 shows 10:31.
                        myString.Append(CType(dt.Rows(i)("DATAUTC"), Date).AddMinutes(1).ToString("HH:mm") & vbTab)
                        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                            myString.Append(CheckStringLength(dt.Rows(i)("CALL HRD").ToString, 15) & vbTab)
                            myString.Append(CheckStringLength(dt.Rows(i)("CALL InQSO").ToString, 15) & vbTab)
                        Else
                            myString.Append(CheckStringLength(dt.Rows(i)("callsign").ToString, 15) & vbTab)
                        End If
                        myString.Append(dt.Rows(i)("rsts") & "" & vbTab)
                        myString.Append(dt.Rows(i)("rstr") & "" & vbTab)
                        band = dt.Rows(i)("banda") & ""
                        myString.Append(band & vbTab)
                        freq = dt.Rows(i)("freq").ToString & ""
                        ' The three lowest bands replace the stored frequency with a fixed text.
                        ' Other bands keep one digit after the first dot by cutting, not rounding,
                        ' so 14.195 becomes 14.1 and 7.05 becomes 7.0. Values such as 14.2, 7 or
                        ' .5 stay unchanged, because the cut needs a dot after the first character
                        ' and more than one digit after it.
                        Select Case band
                            Case "2190m"
                                freq = "0.136"
                            Case "630m"
                                freq = "0.472"
                            Case "560m"
                                freq = "0.501"
                            Case Else
                                dotP = freq.IndexOf(".")
                                If dotP > 0 Then
                                    If freq.Substring(dotP + 1).Length > 1 Then freq = freq.Substring(0, dotP + 2)
                                End If
                        End Select

                        myString.Append(CheckStringLength(freq, 7) & vbTab)
                        myString.Append(dt.Rows(i)("pwr") & "" & vbTab)
                        myString.Append(CheckStringLength(dt.Rows(i)("modo") & "", 7) & vbTab)
                        myString.Append(dt.Rows(i)("qsls") & "" & vbTab)
                        myString.Append(dt.Rows(i)("qslr") & "" & vbTab)
                        ' Remarks are the last field of the row and pass through CheckStringLength
                        ' with width 35.
                        myString.Append(CheckStringLength(dt.Rows(i)("comment") & "", 35) & vbTab)
                        myString.Append(vbCrLf)
                    Next
                    Wbox.Close()

                    Dim StartPrintPath As String = System.Windows.Forms.Application.StartupPath & "\FilesLog\"
                    If Not Directory.Exists(StartPrintPath) Then Directory.CreateDirectory(StartPrintPath)

                    Dim SaveFileDialog1 As New SaveFileDialog()
                    SaveFileDialog1.CreatePrompt = True
                    SaveFileDialog1.OverwritePrompt = True
                    SaveFileDialog1.FileName = CorrectString(CmbLogNameImp.Text)
                    SaveFileDialog1.DefaultExt = "txt"
                    SaveFileDialog1.Filter = "File Txt (*.txt)|*.txt"
                    SaveFileDialog1.InitialDirectory = StartPrintPath
                    If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        File.WriteAllText(SaveFileDialog1.FileName, myString.ToString)
                        Process.Start(SaveFileDialog1.FileName())
                    End If
                    dt.Dispose()

                End If
            End If


        Catch ex As Exception
        End Try

        Wbox.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Counts the ticked award and log fields first and refuses more than 15. In that case it shows
    ''' a message and returns an empty string instead of SQL, leaving the outcome to
    ''' GetDataTableFromLog. The cap also bounds the sheet width used by the Excel and Calc exports.
    ''' </summary>
    Private Function CreaPrintQuery() As String
        Dim CampiScelti As Int32 = 0
        For i As Integer = 0 To CheckedAward.Items.Count - 1
            If CheckedAward.GetItemChecked(i) = True Then
                CampiScelti = CampiScelti + 1
            End If
        Next
        For i As Integer = 0 To CheckedLog.Items.Count - 1
            If CheckedLog.GetItemChecked(i) = True Then
                CampiScelti = CampiScelti + 1
            End If
        Next

        If CampiScelti > 15 Then
            MsgBox(BBL.GetResource("String18"), MsgBoxStyle.Exclamation)
            Return ""
        End If

        ' The SELECT list always starts with DATAUTC, DATAUTCOFF, the call column or columns,
        ' MODO, BANDA, RSTr and RSTs. The ticked log fields follow, then the ticked award fields,
        ' each in list order. With QTH and FREQ ticked on a non-SWL log, the list becomes
        ' DATAUTC,DATAUTCOFF,CALLSIGN,MODO,BANDA,RSTr,RSTs,QTH,FREQ.
        Dim strSQL1 As String = "SELECT "
        Dim StrSql5 As String = String.Empty
        Dim StrSql51 As String = String.Empty
        strSQL1 = strSQL1 & "DATAUTC,DATAUTCOFF,"
        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
            strSQL1 = strSQL1 & "CALLSIGN as [CALL HRD],"
            strSQL1 = strSQL1 & "CALLSIGN2 AS [CALL InQSO],"
        Else
            strSQL1 = strSQL1 & "CALLSIGN,"
        End If
        strSQL1 = strSQL1 & "MODO,"
        strSQL1 = strSQL1 & "BANDA,"
        strSQL1 = strSQL1 & "RSTr,"
        strSQL1 = strSQL1 & "RSTs"

        For i As Int16 = 0 To CheckedLog.Items.Count - 1
            ' Each ticked item adds its text plus a comma. The trailing comma is cut below before
            ' the block is joined with a leading comma.
            StrSql5 = StrSql5 & IIf(CheckedLog.GetItemChecked(i) = True, CheckedLog.Items(i) & ",", "")
        Next

        ' The empty check is needed because Substring(0, Length - 1) on an empty string would
        ' throw when nothing is ticked.
        If StrSql5 <> "" Then strSQL1 = strSQL1 & "," & StrSql5.Substring(0, StrSql5.Length - 1)

        StrSql5 = ""
        For i As Int16 = 0 To CheckedAward.Items.Count - 1
            StrSql5 = StrSql5 & IIf(CheckedAward.GetItemChecked(i) = True, CheckedAward.Items(i) & ",", "")

        Next
        If StrSql5 <> "" Then strSQL1 = strSQL1 & "," & StrSql5.Substring(0, StrSql5.Length - 1)
        Dim StrSqlData As String = ""
        If FiltroDate.Checked = True Then
            ' Date and time come from separate pickers and are merged here. The lower bound gets
            ' second 0 and the upper bound second 59, so the whole last minute is included:
            ' pickers at 08:00 and 20:15 select 08:00:00 through 20:15:59.
            Dim MinDataOra As DateTime = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, TimeMin.Value.Hour, TimeMin.Value.Minute, 0)
            Dim MaxDataOra As DateTime = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, TimeMax.Value.Hour, TimeMax.Value.Minute, 59)
            StrSqlData = " AND DATAUTC BETWEEN " & DTsql(MinDataOra) & " AND " & DTsql(MaxDataOra) & ""
        Else
            StrSqlData = ""
        End If

        ' These replacements run before the FROM and WHERE text is appended, so the log name in
        ' the WHERE clause is never rewritten. NAME and IOTA are matched with their leading comma,
        ' so SATNAME and GIOTA keep their own columns; any field containing MANAGER is rewritten.
        strSQL1 = strSQL1.Replace(",NAME", ",NAMEOM AS NAME")
        strSQL1 = strSQL1.Replace(",IOTA", ",IOTA_REF AS IOTA")
        strSQL1 = strSQL1.Replace("MANAGER", "QSL_MANAGER AS MANAGER")

        ' The log name passes through CTsql before it goes into the WHERE clause. The date filter,
        ' when present, follows as an extra AND condition.
        strSQL1 = strSQL1 & " FROM mylog WHERE logname=" & CTsql(CmbLogNameImp.Text)
        If StrSqlData <> "" Then strSQL1 = strSQL1 & StrSqlData

        If strSQL1 <> "" Then strSQL1 += StrSql51

        ' CheckDateasc picks ascending or descending time order. The text report and the printout
        ' use CreaPrintQueryLog instead, which is always ascending.
        strSQL1 = strSQL1 & " ORDER BY DATAUTC " & IIf(CheckDateasc.Checked = True, "ASC", "DESC")
        Return strSQL1
    End Function

    ''' <summary>
    ''' Routes to the Excel or OpenOffice export according to OptDocuments. With NODOC neither runs,
    ''' matching the disabled button.
    ''' </summary>
    Private Sub BtnPrintToExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPrintToExcel.Click
        If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then
            EsportInExcel()
        ElseIf BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP Then
            ExportInSCALC()
        End If
    End Sub

    ''' <summary>
    ''' Fills a new workbook cell by cell through late binding, and the query runs before the Try.
    ''' More than 20000 rows stop with a message before Excel is started. The thread culture is
    ''' switched to en-US for the automation and restored from BBL.MyCulture at the end, including
    ''' after a caught exception.
    ''' </summary>
    Private Sub EsportInExcel()
        Dim Wbox As New FormWaiting

        Me.Cursor = Cursors.WaitCursor
        dt = BBL.GetDataTableFromLog(CreaPrintQuery())
        Dim myString As New StringBuilder, myItem As New StringBuilder
        Try
            If dt.Rows.Count > 20000 Then
                Me.Cursor = Cursors.Default
                Wbox.Close()
                Wbox.Dispose()
                MessageBox.Show(BBL.GetResource("TroppiQSO"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    ' Despite the names, col holds the sheet row and riga the sheet column.
                    ' Headers go on row 4 starting at column 1, data starts on row 5, and the
                    ' title goes into A1 last.
                    Dim col As Short = 4 'riga 4
                    Dim riga As Short = 1 'colonna 1
                    Dim qrbCol As Short = 1
                    Dim modoRiga As String = ""
                    Dim bandaRiga As String = ""
                    totQrb = 0
                    Dim iColonnaMax As Short = dt.Columns.Count - 1
                    System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.CreateSpecificCulture("en-US")
                    ' Excel is created by its ProgID at run time, so the code needs no
                    ' compile-time reference, but Excel must be installed.
                    Dim xlApp As Object = CreateObject("Excel.Application")
                    xlApp.Workbooks.Add()
                    Wbox.Show()
                    Wbox.PB1.Style = ProgressBarStyle.Blocks
                    Wbox.PB1.Maximum = dt.Rows.Count - 1
                    Application.DoEvents()
                    ' DATAUTC advances riga one extra step so it fills two header columns, and the
                    ' shared increment at the end of the loop moves past both. FREQ and PWR record
                    ' their column letters through ConvertExcelColumn so those two columns can get
                    ' their own alignment after the data is written.
                    For j As Int16 = 0 To iColonnaMax
                        Application.DoEvents()
                        Select Case dt.Columns(j).ColumnName
                            Case "DATAUTC"
                                xlApp.Worksheets(1).cells(col, riga).Value = "DD-MM-YYYY"

                                riga = riga + 1
                                xlApp.Worksheets(1).cells(col, riga).Value = "TOn"

                            Case "DATAUTCOFF"
                                xlApp.Worksheets(1).cells(col, riga).Value = "TOff"
                            Case "CALLSIGN"
                                xlApp.Worksheets(1).cells(col, riga).Value = "CALLSIGN"
                            Case "MODO"
                                xlApp.Worksheets(1).cells(col, riga).Value = "MODE"
                            Case "BANDA"
                                xlApp.Worksheets(1).cells(col, riga).Value = "BAND"
                            Case "FREQ"
                                xlApp.Worksheets(1).cells(col, riga).Value = "FREQ (Mhz)"
                                modoRiga = ConvertExcelColumn((riga))
                            Case "PWR"
                                xlApp.Worksheets(1).cells(col, riga).Value = "PWR"
                                bandaRiga = ConvertExcelColumn((riga))
                            Case Else
                                xlApp.Worksheets(1).cells(col, riga).Value = dt.Columns(j).ColumnName.Replace(",", ".")

                        End Select
                        riga = riga + 1
                    Next

                    ' The 15-field cap keeps the sheet within A:Z. There are at most 9 fixed
                    ' columns (DATAUTC takes two and SWL adds a second call column), and 9 plus 15
                    ' chosen fields makes 24 columns.
                    xlApp.sheets(1).Range("A4:Z4").Font.Bold = True
                    col = col + 1

                    For i = 0 To dt.Rows.Count - 1
                        riga = 1
                        Wbox.PB1.PerformStep()
                        For i1 As Integer = 0 To iColonnaMax
                            Application.DoEvents()
                            Select Case dt.Columns(i1).ColumnName
                                Case "DATAUTC"
                                    Try
                                        ' Each cell write has its own Try, so a bad value leaves
                                        ' only that cell empty and the export goes on. Date and
                                        ' time are padded with spaces and written as text.
                                        xlApp.Worksheets(1).cells(col, riga).Value = " " & DirectCast(dt.Rows(i)("DATAUTC"), Date).ToString("dd-MM-yyyy") & " "
                                        riga = riga + 1
                                        xlApp.Worksheets(1).cells(col, riga).Value = " " & DirectCast(dt.Rows(i)("DATAUTC"), Date).ToString("HH:mm") & " "
                                    Catch ex As Exception
                                    End Try
                                Case "DATAUTCOFF"
                                    Try
                                        If Not IsDBNull(dt.Rows(i)("DATAUTCOFF")) Then
                                            xlApp.Worksheets(1).cells(col, riga).Value = " " & DirectCast(dt.Rows(i)("DATAUTCOFF"), Date).ToString("HH:mm") & " "
                                        Else
                                            xlApp.Worksheets(1).cells(col, riga).Value = " " & DirectCast(dt.Rows(i)("DATAUTC"), Date).AddMinutes(1).ToString("HH:mm") & " "
                                        End If
                                    Catch ex As Exception
                                    End Try

                                Case "FREQ"
                                    Try
                                        If Not IsDBNull(dt.Rows(i)("FREQ")) Then
                                            ' FREQ is written as its text and given the #.000
                                            ' number format, so a numeric value shows three
                                            ' decimals.
                                            xlApp.Worksheets(1).cells(col, riga).Value = dt.Rows(i)("FREQ").ToString
                                            xlApp.Worksheets(1).Cells(col, riga).NumberFormat = "#.000"
                                        End If
                                    Catch ex As Exception
                                    End Try
                                Case Else
                                    Try
                                        If Not IsDBNull(dt.Rows(i)(i1)) Then

                                            xlApp.Worksheets(1).cells(col, riga).Value = dt.Rows(i)(i1).ToString
                                            ' When CheckQrb is ticked, each QRB value is added
                                            ' with Val, which reads the leading number of the
                                            ' text. The Integer total is rounded after each
                                            ' addition, so 120.6 then 80.6 gives 121, then 202.
                                            ' qrbCol remembers the column for the total.
                                            If CheckQrb.Checked = True And dt.Columns(i1).ColumnName = "QRB" Then
                                                If Not IsDBNull(dt.Rows(i)("QRB")) Then totQrb += Val(dt.Rows(i)("QRB"))
                                                qrbCol = riga
                                            End If
                                        End If
                                    Catch ex As Exception

                                    End Try

                            End Select
                            riga = riga + 1
                        Next
                        col = col + 1
                    Next

                    ' col was advanced after the last row, so the total lands one row below the
                    ' last QSO, under the QRB column.
                    If CheckQrb.Checked = True And totQrb > 0 Then
                        xlApp.Worksheets(1).cells(col, qrbCol).Value = "Tot " & totQrb.ToString
                    End If

                    ' All of A:Z gets one horizontal alignment, then the FREQ and PWR columns get
                    ' another. Columns are autofitted and Excel is made visible only after every
                    ' cell is written.
                    xlApp.sheets(1).range("A:Z").HorizontalAlignment = -4131
                    If modoRiga <> "" Then xlApp.sheets(1).range(modoRiga & ":" & modoRiga).HorizontalAlignment = -4152
                    If bandaRiga <> "" Then xlApp.sheets(1).range(bandaRiga & ":" & bandaRiga).HorizontalAlignment = -4152
                    xlApp.Columns("A:Z").EntireColumn.AutoFit()
                    xlApp.Worksheets(1).cells(1, 1).Value = "Log : " & "" & CmbLogNameImp.Text & "" & "        " & Now
                    xlApp.Visible = True
                    releaseObject(xlApp)
                    dt.Dispose()

                End If
            End If

        Catch ex As Exception

        End Try
        System.Threading.Thread.CurrentThread.CurrentCulture = BBL.MyCulture
        Me.Cursor = Cursors.Default
        Wbox.Close()
        Wbox.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the same layout as EsportInExcel through the UNO automation bridge. The query runs
    ''' before the Try, and the same 20000-row cap applies. The thread culture is not switched in
    ''' this path.
    ''' </summary>
    Private Sub ExportInSCALC()
        Dim Wbox As New FormWaiting
        Me.Cursor = Cursors.WaitCursor
        dt = BBL.GetDataTableFromLog(CreaPrintQuery())

        Dim myString As New StringBuilder, myItem As New StringBuilder
        Try
            If dt.Rows.Count > 20000 Then
                Me.Cursor = Cursors.Default
                Wbox.Close()
                Wbox.Dispose()
                MessageBox.Show(BBL.GetResource("TroppiQSO"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    ' col is the row index and riga the column index, both zero-based for
                    ' getCellByPosition. That is why they start at 3 and 0 where the Excel path
                    ' uses 4 and 1, and both paths put the header on the fourth sheet row.
                    Dim col As Short = 3 'riga 4
                    Dim riga As Short = 0 'colonna 1
                    Dim iColonnaMax As Short = dt.Columns.Count - 1
                    Dim qrbCol As Short = 1
                    totQrb = 0

                    ' The service manager is created by its ProgID at run time, and a new blank
                    ' Calc document is opened from the private:factory/scalc URL. Its first sheet
                    ' receives every cell.
                    Dim xServiceManager As Object = CreateObject("com.sun.star.ServiceManager")
                    Dim xDesktop As Object = xServiceManager.createInstance("com.sun.star.frame.Desktop")
                    Dim document As Object = xDesktop.loadComponentFromURL("private:factory/scalc", "_blank", 0, New Object() {})
                    Dim document1 As Object = document
                    Dim document2 As Object = document1.getSheets().getByIndex(0)

                    Dim Dispatcher As Object                                                ' dispatcher service
                    Dispatcher = xServiceManager.CreateInstance("com.sun.star.frame.DispatchHelper")
                    Dim xFrame As Object
                    xFrame = document1.CurrentController.Frame

                    Dim args(0) As Object
                    args(0) = xServiceManager.Bridge_GetStruct("com.sun.star.beans.PropertyValue")


                    Wbox.Show()
                    Wbox.PB1.Style = ProgressBarStyle.Blocks
                    Wbox.PB1.Maximum = dt.Rows.Count - 1
                    Application.DoEvents()
                    Dim oCell As Object
                    For j As Int16 = 0 To iColonnaMax
                        Application.DoEvents()
                        Select Case dt.Columns(j).ColumnName
                            Case "DATAUTC"
                                oCell = document2.getCellByPosition(riga, col)
                                oCell.SetString("DD-MM-YYYY")
                                ' ToArgb includes the alpha byte, and masking with &HFFFFFF keeps
                                ' only the red, green and blue bytes, leaving a plain RGB integer
                                ' for the background.
                                oCell.cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF

                                riga = riga + 1
                                oCell = document2.getCellByPosition(riga, col)
                                oCell.SetString("T-On")
                                oCell.cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                            Case "DATAUTCOFF"
                                oCell = document2.getCellByPosition(riga, col)
                                oCell.SetString("T-Off")
                                oCell.cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF

                            Case "CALLSIGN"
                                oCell = document2.getCellByPosition(riga, col)
                                oCell.SetString("CALLSIGN")
                                oCell.cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                            Case "MODO"
                                oCell = document2.getCellByPosition(riga, col)
                                oCell.SetString("MODE")
                                oCell.cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                            Case "BANDA"
                                oCell = document2.getCellByPosition(riga, col)
                                oCell.SetString("BAND")
                                oCell.cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                            Case Else
                                oCell = document2.getCellByPosition(riga, col)
                                oCell.SetString(dt.Columns(j).ColumnName.Replace(",", "."))
                                oCell.cellbackcolor = Color.LightGray.ToArgb() And &HFFFFFF
                        End Select
                        riga = riga + 1
                    Next

                    col = col + 1

                    ' i is Int16, and the 20000-row cap above keeps it within range.
                    For i As Int16 = 0 To dt.Rows.Count - 1
                        riga = 0
                        Wbox.PB1.PerformStep()
                        For i1 As Integer = 0 To iColonnaMax
                            Application.DoEvents()
                            Select Case dt.Columns(i1).ColumnName
                                Case "DATAUTC"
                                    Try
                                        oCell = document2.getCellByPosition(riga, col)
                                        oCell.Setstring(DirectCast(dt.Rows(i)("DATAUTC"), Date).ToString("dd-MM-yyyy"))
                                        riga = riga + 1
                                        oCell = document2.getCellByPosition(riga, col)
                                        oCell.SetString(DirectCast(dt.Rows(i)("DATAUTC"), Date).ToString("HH:mm"))
                                    Catch ex As Exception
                                    End Try


                                Case "DATAUTCOFF"
                                    Try
                                        If Not IsDBNull(dt.Rows(i)("DATAUTCOFF")) Then
                                            oCell = document2.getCellByPosition(riga, col)
                                            oCell.Setstring(DirectCast(dt.Rows(i)("DATAUTCOFF"), Date).ToString("HH:mm"))
                                        Else
                                            oCell = document2.getCellByPosition(riga, col)
                                            oCell.Setstring(DirectCast(dt.Rows(i)("DATAUTC"), Date).AddMinutes(1).ToString("HH:mm"))
                                        End If
                                    Catch ex As Exception
                                    End Try
                                Case Else
                                    Try
                                        If Not IsDBNull(dt.Rows(i)(i1)) Then
                                            oCell = document2.getCellByPosition(riga, col)
                                            oCell.SetString(dt.Rows(i)(i1).ToString)
                                        End If
                                        ' Unlike the Excel path, the QRB test here runs even for a
                                        ' null cell, so qrbCol is still set. A null value adds
                                        ' nothing to the total.
                                        If CheckQrb.Checked = True And dt.Columns(i1).ColumnName = "QRB" Then
                                            If Not IsDBNull(dt.Rows(i)("QRB")) Then totQrb += Val(dt.Rows(i)("QRB"))
                                            qrbCol = riga
                                        End If
                                    Catch ex As Exception

                                    End Try

                            End Select
                            riga = riga + 1
                        Next
                        col = col + 1
                    Next

                    If CheckQrb.Checked = True And totQrb > 0 Then
                        ' getCellByPosition takes the column first, so the total lands under the
                        ' QRB column, one row below the data.
                        oCell = document2.getCellByPosition(qrbCol, col)
                        oCell.SetString("Tot " & totQrb.ToString)
                    End If
                    Dim oColumn As Object = Nothing
                    ' Only the columns of dt are adjusted, and each one gets optimal width.
                    For i1 As Int16 = 0 To dt.Columns.Count - 1
                        oColumn = document2.getColumns().getByIndex(i1)
                        oColumn.paraAdjust = 0
                        oColumn.OptimalWidth = True
                    Next
                    dt.Dispose()
                    document2.getCellByPosition(0, 0).SetString("Log : " & "" & CmbLogNameImp.Text & "" & "         " & Now)
                End If
            End If

        Catch ex As Exception
        End Try

        Me.Cursor = Cursors.Default
        Wbox.Close()
        Wbox.Dispose()
    End Sub

    ''' <summary>
    ''' Fills the Dglog grid from CreaPrintQueryLog, then asks for a printer. It sets a custom paper
    ''' size from SheetWidth and SheetHeight and passes grid, document, start page and own call to
    ''' ClassPrint.Print_DataTableLog. The print dialog appears only after the grid is filled, so
    ''' cancelling leaves the grid filled but prints nothing.
    ''' </summary>
    Private Sub BtnBookStation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnBookStation.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim freq As String = ""
            Dim band As String = ""
            Dim dotP As Int16 = 0
            Dim hnome As String = ""

            dt = BBL.GetDataTableFromLog(CreaPrintQueryLog)
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    With Dglog
                        .Columns.Clear()
                        .Rows.Clear()
                        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                        .RowCount = dt.Rows.Count
                        ' The own call for the printout is taken only from the first row's mycall.
                        hnome = dt.Rows(0).Item("mycall").ToString
                        With .Columns
                            .Add("coldate", "Date")
                            .Add("coltimeon", "T-On")
                            .Add("coltimeoff", "T-Off")
                            If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                                .Add("colst", "CALL HRD")
                                .Add("colst2", "CALL InQSO")
                            Else
                                .Add("colst", "Station")
                            End If
                            .Add("colrsts", "RSTs")
                            .Add("colrstr", "RSTr")
                            .Add("colband", "Band")
                            .Add("colfreq", "Freq.(Mhz)")
                            If VistaLogOM.TIPOLOG <> ClassBBlogger.TipoLOG.SWL Then .Add("colpwr", "Pwr")
                            .Add("colmode", "Mode")
                            .Add("colqsls", "QSLs")
                            .Add("colqslr", "QSLr")
                            .Add("colnote", "Remarks")
                        End With
                        With Dglog
                            .Columns(0).Width = 50
                            .Columns("coldate").Width = 80
                            .Columns("coltimeon").Width = 40
                            .Columns("coltimeoff").Width = 40
                            If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                                .Columns("colst").Width = 80
                                .Columns("colst2").Width = 80
                            Else
                                .Columns("colst").Width = 80
                            End If
                            .Columns("colrsts").Width = 40
                            .Columns("colrstr").Width = 40
                            .Columns("colband").Width = 40
                            .Columns("colfreq").Width = 60
                            If VistaLogOM.TIPOLOG <> ClassBBlogger.TipoLOG.SWL Then .Columns("colpwr").Width = 40
                            .Columns("colmode").Width = 50
                            .Columns("colqsls").Width = 40
                            .Columns("colqslr").Width = 40
                            .Columns("colnote").Width = 400
                        End With

                        Dglog.Columns(0).HeaderText = "Nr" & ChrW(176)
                        ' Numbering continues from NumQso: NumQso 101 numbers the rows 101, 102
                        ' and so on. Values of 0 or less are clamped, so numbering then starts at
                        ' 1.
                        Dim NumQsoPage As Int32 = CInt(NumQso.Value - 1)
                        If NumQsoPage < 0 Then NumQsoPage = 0
                        For i As Integer = 0 To dt.Rows.Count - 1
                            Application.DoEvents()
                            NumQsoPage += 1
                            Dglog.Rows(i).Cells(0).Value = NumQsoPage
                            band = dt.Rows(i)("banda") & ""
                            freq = dt.Rows(i)("freq").ToString & ""
                            ' Same frequency trimming as the text report: fixed texts for the
                            ' three lowest bands, otherwise one decimal kept by cutting.
                            Select Case band
                                Case "2190m"
                                    freq = "0.136"
                                Case "630m"
                                    freq = "0.472"
                                Case "560m"
                                    freq = "0.501"
                                Case Else
                                    dotP = freq.IndexOf(".")
                                    If dotP > 0 Then
                                        If freq.Substring(dotP + 1).Length > 1 Then freq = freq.Substring(0, dotP + 2)
                                    End If
                            End Select
                            Dglog.Rows(i).Cells(1).Value = DirectCast(dt.Rows(i)("DATAUTC"), Date).ToString("dd-MM-yyyy")
                            Dglog.Rows(i).Cells(2).Value = DirectCast(dt.Rows(i)("DATAUTC"), Date).ToString("HH:mm")
                            Dglog.Rows(i).Cells(3).Value = DirectCast(dt.Rows(i)("DATAUTC"), Date).AddMinutes(1).ToString("HH:mm")
                            If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                                Dglog.Rows(i).Cells(4).Value = dt.Rows(i)("CALL HRD") & ""
                                Dglog.Rows(i).Cells(5).Value = dt.Rows(i)("CALL InQSO") & ""
                                Dglog.Rows(i).Cells(6).Value = dt.Rows(i)("rsts") & ""
                                Dglog.Rows(i).Cells(7).Value = dt.Rows(i)("rstr") & ""
                                Dglog.Rows(i).Cells(8).Value = band
                                Dglog.Rows(i).Cells(9).Value = freq
                                Dglog.Rows(i).Cells(10).Value = dt.Rows(i)("modo") & ""
                                Dglog.Rows(i).Cells(11).Value = dt.Rows(i)("qsls") & ""
                                ' CheckQslrBlank prints an empty QSLr cell whatever the log holds.
                                ' Remarks are cut to their first 35 characters.
                                If CheckQslrBlank.Checked = True Then
                                    Dglog.Rows(i).Cells(12).Value = ""
                                Else
                                    Dglog.Rows(i).Cells(12).Value = dt.Rows(i)("qslr") & ""
                                End If
                                If dt.Rows(i)("comment").ToString.Length > 35 Then
                                    Dglog.Rows(i).Cells(13).Value = dt.Rows(i)("comment").ToString.Substring(0, 35)
                                Else
                                    Dglog.Rows(i).Cells(13).Value = dt.Rows(i)("comment") & ""
                                End If
                            Else
                                Dglog.Rows(i).Cells(4).Value = dt.Rows(i)("callsign") & ""
                                Dglog.Rows(i).Cells(5).Value = dt.Rows(i)("rsts") & ""
                                Dglog.Rows(i).Cells(6).Value = dt.Rows(i)("rstr") & ""
                                Dglog.Rows(i).Cells(7).Value = band
                                Dglog.Rows(i).Cells(8).Value = freq
                                Dglog.Rows(i).Cells(9).Value = dt.Rows(i)("pwr") & ""
                                Dglog.Rows(i).Cells(10).Value = dt.Rows(i)("modo") & ""
                                Dglog.Rows(i).Cells(11).Value = dt.Rows(i)("qsls") & ""
                                If CheckQslrBlank.Checked = True Then
                                    Dglog.Rows(i).Cells(12).Value = ""
                                Else
                                    Dglog.Rows(i).Cells(12).Value = dt.Rows(i)("qslr") & ""
                                End If
                                If dt.Rows(i)("comment").ToString.Length > 35 Then
                                    Dglog.Rows(i).Cells(13).Value = dt.Rows(i)("comment").ToString.Substring(0, 35)
                                Else
                                    Dglog.Rows(i).Cells(13).Value = dt.Rows(i)("comment") & ""
                                End If
                            End If
                        Next

                        Try
                            Dim PrintDocument1 As PrintDocument = New PrintDocument
                            If Pr.ShowDialog() = Windows.Forms.DialogResult.OK Then

                                PrintDocument1.PrinterSettings = Pr.PrinterSettings
                                ' PaperSize takes hundredths of an inch, so millimetres divided by
                                ' 0.254 convert: a width of 210 gives about 827.
                                PrintDocument1.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("Custom", Convert.ToDouble(SheetWidth.Value) / 0.254, Convert.ToDouble(SheetHeight.Value) / 0.254)
                                Dim fprint As Double = 7
                                ' A sheet at least as large as 210 x 297 mm in both directions
                                ' prints at 8.25 points. Any other sheet prints at 7 points.
                                If 297 - SheetHeight.Value <= 0 And 210 - SheetWidth.Value <= 0 Then
                                    fprint = 8.25
                                ElseIf 297 - SheetHeight.Value > 0 And 210 - SheetWidth.Value > 0 Then
                                    fprint = 7
                                End If
                                Dglog.Font = New Font("Tahoma", fprint, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                                ' NumPage minus one and the own call read from the first row go to
                                ' ClassPrint together with the filled grid.
                                ClassPrint.Print_DataTableLog(Dglog, PrintDocument1, CShort(NumPage.Value - 1), hnome)


                            End If

                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        End Try


                    End With
                    dt.Dispose()
                End If
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fixed column set for the text report and the printout. It ignores the ticked fields but
    ''' keeps the same date filter, and the order is always ascending. It selects no DATAUTCOFF,
    ''' which is why those outputs derive T-Off from T-On.
    ''' </summary>
    Private Function CreaPrintQueryLog() As String
        Dim strSQL1 As String = "SELECT "

        strSQL1 = strSQL1 & "DATAUTC,"
        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
            strSQL1 = strSQL1 & "CALLSIGN as [CALL HRD],"
            strSQL1 = strSQL1 & "CALLSIGN2 AS [CALL InQSO],"
        Else
            strSQL1 = strSQL1 & "CALLSIGN,"
        End If
        strSQL1 = strSQL1 & "MODO,"
        strSQL1 = strSQL1 & "FREQ,"
        strSQL1 = strSQL1 & "RSTr,"
        strSQL1 = strSQL1 & "RSTs,"
        strSQL1 = strSQL1 & "pwr,"
        strSQL1 = strSQL1 & "qsls,"
        strSQL1 = strSQL1 & "qslr,"
        strSQL1 = strSQL1 & "banda,"
        strSQL1 = strSQL1 & "comment,"
        strSQL1 = strSQL1 & "mycall"
        Dim StrSqlData As String = ""
        If FiltroDate.Checked = True Then
            Dim MinDataOra As DateTime = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, TimeMin.Value.Hour, TimeMin.Value.Minute, 0)
            Dim MaxDataOra As DateTime = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, TimeMax.Value.Hour, TimeMax.Value.Minute, 59)
            StrSqlData = " AND DATAUTC BETWEEN " & DTsql(MinDataOra) & " AND " & DTsql(MaxDataOra) & ""
        Else
            StrSqlData = ""
        End If

        strSQL1 = strSQL1 & " FROM mylog WHERE logname=" & CTsql(CmbLogNameImp.Text)
        If StrSqlData <> "" Then strSQL1 = strSQL1 & StrSqlData

        strSQL1 = strSQL1 & " ORDER BY DATAUTC ASC"
        Return strSQL1
    End Function


    ''' <summary>
    ''' Ticking CheckQrb also ticks the QRB field, so the Excel and Calc totals have a column to
    ''' sum. Unticking leaves that field as it is, and the loop stops at the first QRB item.
    ''' </summary>
    Private Sub CheckQrb_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckQrb.CheckedChanged
        For i As Int16 = 0 To CheckedLog.Items.Count - 1
            Select Case CheckedLog.Items(i).ToString
                Case "QRB"
                    If CheckQrb.Checked = True Then CheckedLog.SetItemChecked(i, True)
                    Exit For
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Reads the first and last QSO dates of the chosen log and sets TimeMin to 00:00:01 and
    ''' TimeMax to 23:59:59 on those days. The query builders use only hours and minutes, so the
    ''' filter then spans 00:00:00 to 23:59:59. A non-date value leaves that picker unchanged, and
    ''' any error is ignored.
    ''' </summary>
    Private Sub CmbLogNameImp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbLogNameImp.SelectedIndexChanged
        Try
            Dim DtImp As DataTable = BBL.GetMinMaxDateFromLog(CmbLogNameImp.Text)

            If IsDate(DtImp.Rows(0).Item(0)) = True Then
                MinDate.Value = CType(DtImp.Rows(0).Item(0), Date)
                TimeMin.Value = New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, 0, 0, 1)
            End If

            If IsDate(DtImp.Rows(0).Item(1)) = True Then
                MaxDate.Value = CType(DtImp.Rows(0).Item(1), Date)
                TimeMax.Value = New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, 23, 59, 59)
            End If
            DtImp.Dispose()
        Catch ex As Exception

        End Try
    End Sub


    Private Sub FiltroDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FiltroDate.CheckedChanged
        OpzioniCalendari()
    End Sub

    ''' <summary>
    ''' Only toggles visibility. The query builders read FiltroDate.Checked themselves, and hidden
    ''' pickers keep their values.
    ''' </summary>
    Private Sub OpzioniCalendari()

        If FiltroDate.Checked = True Then
            LblMaxDate.Visible = True
            LblMinDate.Visible = True
            MaxDate.Visible = True
            MinDate.Visible = True
            TimeMax.Visible = True
            TimeMin.Visible = True
        Else
            LblMaxDate.Visible = False
            LblMinDate.Visible = False
            MaxDate.Visible = False
            MinDate.Visible = False
            TimeMax.Visible = False
            TimeMin.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Settles the separator and decimal mark before asking for a file, then exports the ticked
    ''' fields through CreaPrintQuery. After writing, it opens the folder that holds the file.
    ''' </summary>
    Private Sub btnLogInCsv_Click(sender As Object, e As EventArgs) Handles btnLogInCsv.Click

        Dim Wbox As New FormWaiting
        Try
            ' A blank box falls back to the value from load, and a changed value is saved to the
            ' ini file.
            Dim sep As String = Me.txtSeparatoreCsv.Text
            If String.IsNullOrWhiteSpace(sep) Then
                sep = Me.CsvSeparatoreOriginale
                Me.txtSeparatoreCsv.Text = sep
            End If

            If sep <> Me.CsvSeparatoreOriginale Then
                ScriviFileIniBBlogger("MainConfiguration", "CSVSeparator", sep)
            End If
            '
            Dim dec As String = Me.txtDecCSV.Text
            If String.IsNullOrWhiteSpace(dec) Then
                dec = Me.CsvDecimaleOriginale
                Me.txtDecCSV.Text = dec
            End If
            If dec <> Me.CsvDecimaleOriginale Then
                ScriviFileIniBBlogger("MainConfiguration", "CSVDecimal", dec)
            End If
            '
            If sep = dec Then
                ' Equal separator and decimal mark would make numbers unreadable, so both revert
                ' to the load values and are written back. For example, "," in both boxes restores
                ' the defaults.
                sep = Me.CsvSeparatoreOriginale
                dec = Me.CsvDecimaleOriginale
                ScriviFileIniBBlogger("MainConfiguration", "CSVSeparator", sep)
                ScriviFileIniBBlogger("MainConfiguration", "CSVDecimal", dec)
                txtDecCSV.Text = dec
                txtSeparatoreCsv.Text = sep
            End If

            Dim StartPrintPath As String = System.Windows.Forms.Application.StartupPath & "\FilesLog\"
            If Not Directory.Exists(StartPrintPath) Then Directory.CreateDirectory(StartPrintPath)

            Dim SaveFileDialog1 As New SaveFileDialog()
            SaveFileDialog1.CreatePrompt = True
            SaveFileDialog1.OverwritePrompt = True
            SaveFileDialog1.FileName = CmbLogNameImp.Text
            SaveFileDialog1.DefaultExt = "csv"
            SaveFileDialog1.Filter = "File CSV (*.csv)|*.csv"
            SaveFileDialog1.InitialDirectory = StartPrintPath
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Me.Cursor = Cursors.WaitCursor
                dt = BBL.GetDataTableFromLog(CreaPrintQuery())
                Wbox.Show()
                Wbox.PB1.Style = ProgressBarStyle.Blocks
                ' Math.Max keeps the maximum at 0 when the result has no rows.
                Wbox.PB1.Maximum = Math.Max(0, dt.Rows.Count - 1)

                ' Every field, the last one included, is followed by the separator, so each line
                ' ends with one. DATAUTC and DATAUTCOFF each yield a date column and a time
                ' column, and the header writes two names for each so the counts match.
                Using writer As StreamWriter = New StreamWriter(SaveFileDialog1.FileName)

                    ' Make header row.
                    For Each column As DataColumn In dt.Columns
                        Application.DoEvents()
                        Select Case column.ColumnName
                            Case "DATAUTC"
                                writer.Write("DATE-On")
                                writer.Write(sep)
                                writer.Write("Time-On")
                                writer.Write(sep)
                            Case "DATAUTCOFF"
                                writer.Write("DATE-Off")
                                writer.Write(sep)
                                writer.Write("Time-Off")
                                writer.Write(sep)
                            Case "MODO"
                                writer.Write("MODE")
                                writer.Write(sep)
                            Case "BANDA"
                                writer.Write("BAND")
                                writer.Write(sep)
                            Case Else
                                writer.Write(column.ColumnName)
                                writer.Write(sep)
                        End Select
                    Next
                    writer.WriteLine()

                    ' Make every other row.
                    For Each row As DataRow In dt.Rows
                        Wbox.PB1.PerformStep()
                        Application.DoEvents()
                        For i = 0 To dt.Columns.Count - 1
                            Dim campoValore As String = ""
                            Select Case dt.Columns(i).ColumnName

                                ' Dates in the CSV use yyyy-MM-dd, unlike the dd-MM-yyyy of the
                                ' other exports.
                                Case "DATAUTC"
                                    campoValore = DirectCast(row(i), Date).ToString("yyyy-MM-dd")
                                    writer.Write(campoValore)
                                    writer.Write(sep)
                                    campoValore = DirectCast(row(i), Date).ToString("HH:mm")
                                    writer.Write(campoValore)
                                    writer.Write(sep)
                                Case "DATAUTCOFF"
                                    If Not IsDBNull(row("DATAUTCOFF")) Then
                                        campoValore = DirectCast(row(i), Date).ToString("yyyy-MM-dd")
                                        writer.Write(campoValore)
                                        writer.Write(sep)
                                        campoValore = DirectCast(row(i), Date).ToString("HH:mm")
                                        writer.Write(campoValore)
                                        writer.Write(sep)
                                    Else
                                        ' A missing end time is T-On plus one minute, and the date
                                        ' moves with it, so 23:59 on one day gives 00:00 on the
                                        ' next.
                                        Dim P As Date = CType(row("DATAUTC"), Date).AddMinutes(1)
                                        campoValore = P.ToString("yyyy-MM-dd")
                                        writer.Write(campoValore)
                                        writer.Write(sep)
                                        campoValore = P.ToString("HH:mm")
                                        writer.Write(campoValore)
                                        writer.Write(sep)

                                    End If

                                Case "FREQ"
                                    If Not row.IsNull(i) Then
                                        Dim valore As Decimal = Nothing
                                        Decimal.TryParse(row(i).ToString, NumberStyles.Number, CultureInfo.InvariantCulture, valore)
                                        ' The stored FREQ is text in MHz with a "." decimal point,
                                        ' written with four decimals, so 14.2 becomes 14.2000. A
                                        ' value that TryParse rejects leaves valore at 0, and the
                                        ' field prints as 0.0000.
                                        Dim cultureUSA As CultureInfo = CultureInfo.InvariantCulture
                                        campoValore = valore.ToString("0.0000", cultureUSA).Replace(".", dec)
                                        writer.Write(campoValore)
                                        writer.Write(sep)
                                    Else
                                        writer.Write(sep)
                                    End If
                                Case Else
                                    If Not row.IsNull(i) Then
                                        ' Other date columns are written as yyyy-MM-dd HH:mm:ss.
                                        ' Double, Decimal and Integer columns are rounded to whole
                                        ' numbers, so 12.6 is written as 13. Other types, such as
                                        ' Int16 or Long, use ToString.
                                        If dt.Columns(i).DataType Is GetType(Date) Then
                                            campoValore = DirectCast(row(i), Date).ToString("yyyy-MM-dd HH:mm:ss")
                                        ElseIf dt.Columns(i).DataType Is GetType(Double) OrElse dt.Columns(i).DataType Is GetType(Decimal) OrElse dt.Columns(i).DataType Is GetType(Integer) Then
                                            campoValore = [String].Format("{0:0}", Convert.ToDouble(row(i)))
                                        Else
                                            campoValore = row(i).ToString()
                                        End If
                                    End If
                                    ' String columns are always quoted, so a null string comes out
                                    ' as two quote marks. Other types are written unquoted, and a
                                    ' null gives an empty field.
                                    If dt.Columns(i).DataType Is GetType(String) Then
                                        campoValore = QuoteValue(campoValore, sep)
                                    End If
                                    writer.Write(campoValore)
                                    writer.Write(sep)
                            End Select

                        Next
                        writer.WriteLine()

                    Next

                    writer.Close()

                End Using
                ' Opens the folder that holds the file rather than the file itself.
                System.Diagnostics.Process.Start(Path.GetDirectoryName(SaveFileDialog1.FileName))

            End If
            Wbox.Close()
            Wbox.Dispose()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ' The normal reset above is skipped on failure, so the waiting box and cursor are
            ' reset here before the message.
            Wbox.Close()
            Wbox.Dispose()
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

    End Sub

    ''' <summary>
    ''' Doubles each quote inside the value and wraps the result in quotes, so a"b becomes "a""b".
    ''' Every value is wrapped, whether or not it contains the separator.
    ''' </summary>
    Function QuoteValue(ByVal value As String, ByVal separator As String) As String
        If value.Contains(Chr(34)) Then
            value = value.Replace(Chr(34), (Chr(34) & Chr(34)))

        End If
        Return String.Concat(Chr(34), value, Chr(34))

    End Function
End Class
