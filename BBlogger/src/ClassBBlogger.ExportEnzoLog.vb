' Writes chosen QSOs from one log to an ADIF file and saves, for each QSO written, an "enzolog"
' sent flag in the eqsl table. A query joins mylog to eqsl and filters by the log's call and name,
' a date clause supplied by the caller, and optionally the unsent state and a list of ids. The
' user is asked once whether to mark the export as sent. Each row is then turned into ADIF fields,
' written to the file, and followed by an INSERT or UPDATE of its eqsl row. After the loop the
' eqsl data is refreshed and the number of QSOs written is reported.
Imports System.IO
Imports System.Data
Imports System.Text
Imports System.Net.Mail
Imports MimeKit
Imports MailKit
Imports MailKit.Security
Imports MailKit.Net.Imap
Imports MailKit.Net.Smtp
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Math

' CORE CLASS

Partial Public Class ClassBBlogger
    ''' <summary>
    ''' MultiSelect may be Nothing to export every matching QSO. Otherwise it holds the mylog ids to
    ''' keep.
    ''' </summary>
    Public Sub ExportLogAdifEnzoLog(ParDate As String, ParLog As VISTALOG, FilePath As String,
                                     ParOptionEsport As EsportAdif, MultiSelect As ArrayList)
        Dim SbAdif As New StringBuilder
        Dim FormWaiting As New FormWaiting
        Dim Conta As Integer = 0
        Dim Riusciti As Integer = 0
        Dim SelectStr As String = ""
        Try
            Dim SqlQuery As String = ""
            Dim EnzoLog As Boolean = False
            Dim tmpModo As String = ""
            Dim Qsls As String = ""
            Dim EnzoLogState As String = ""
            Dim tmpBand As String = ""
            SqlQuery = "SELECT mylog.ID,mylog.CODEDXCC,mylog.DATAUTC,mylog.DATAUTCOFF,"
            SqlQuery = SqlQuery + "mylog.CALLSIGN,mylog.CALLSIGN2,mylog.MODO,mylog.BANDA,mylog.FREQ,"
            SqlQuery = SqlQuery + "mylog.QSLs,mylog.QSLr,mylog.RSTr,mylog.RSTs,mylog.LOCATOR,mylog.PROP,"
            SqlQuery = SqlQuery + "eqsl.enzolog,eqsl.eid,mylog.SATNAME,mylog.SATMODE,mylog.COMMENT,mylog.OPERATOR"
            SqlQuery = SqlQuery + " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id"
            SqlQuery = SqlQuery + " WHERE mycall=" + CTsql(ParLog.MYCALL) + " AND"
            SqlQuery = SqlQuery + " logname=" + CTsql(ParLog.LOGNAME)
            ' ParDate is appended verbatim after the logname test. It must be empty or begin with
            ' its own " AND".
            SqlQuery = SqlQuery + ParDate
            ' The null test keeps QSOs that have no eqsl row at all, since the LEFT JOIN leaves
            ' enzolog null for them.
            If ParOptionEsport = EsportAdif.QRZLOG_NOT_SEND Then SqlQuery = SqlQuery + " AND (eqsl.enzolog is null or eqsl.enzolog<>'Y')"
            If MultiSelect IsNot Nothing Then
                SqlQuery = SqlQuery + " AND mylog.id IN ("
                ' The ids are joined with commas and the trailing one is removed. For example, ids
                ' 3, 7 and 9 give "3,7,9," and then "3,7,9".
                For i As Int16 = 0 To MultiSelect.Count - 1 Step 1
                    SelectStr &= MultiSelect.Item(i) & ","
                Next
                If SelectStr.EndsWith(",") Then
                    SelectStr = SelectStr.Substring(0, SelectStr.Length - 1)
                End If
                SqlQuery = SqlQuery + SelectStr + ")"
            End If
            ' Ordering by DATAUTC makes the records appear in the file in chronological order.
            SqlQuery = SqlQuery + " ORDER BY DATAUTC asc"
            Cursor.Current = Cursors.WaitCursor
            Dim DTadif As DataTable = GetDataTableFromLog(SqlQuery)
            Cursor.Current = Cursors.Default
            Dim Message As String = GetResource("String172")
            Message = Message.Replace("XXX", "QRZLog")
            If DTadif.Rows.Count > 0 Then
                ' Answering Yes forces every exported QSO to "Y". Answering No keeps each row's
                ' stored state, or "N" if it has none.
                If MsgBox(Message, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then EnzoLog = True
                Conta = DTadif.Rows.Count
                ' The header enters the shared buffer only once, so it is written together with
                ' the first record.
                SbAdif.AppendLine(HeaderAdif)
                FormWaiting.Show()
                FormWaiting.PB1.Style = ProgressBarStyle.Blocks
                FormWaiting.PB1.Maximum = Conta
                ' Any existing file at FilePath is deleted and recreated empty before writing
                ' begins.
                If File.Exists(FilePath) Then File.Delete(FilePath)
                File.Create(FilePath).Close()
                Using writer As StreamWriter = New StreamWriter(FilePath)
                    For Each r As DataRow In DTadif.Rows
                        FormWaiting.PB1.PerformStep()
                        Application.DoEvents()
                        Qsls = String.Empty
                        tmpModo = String.Empty
                        ' If TraslateModeEsport returns a value, that value becomes MODE and the
                        ' stored mode moves to SUBMODE. Otherwise the stored mode is used as MODE
                        ' and SUBMODE stays empty.
                        tmpModo = TraslateModeEsport(r.Item("MODO") & "")
                        If tmpModo <> "" Then
                            Qsls = r.Item("MODO") & ""
                        Else
                            tmpModo = r.Item("MODO") & ""
                        End If
                        ' DV is sent as DIGITALVOICE, and its SUBMODE is cleared.
                        If tmpModo = "DV" Then
                            tmpModo = "DIGITALVOICE"
                            Qsls = ""
                        End If
                        tmpBand = TraslateBandEsport(r.Item("BANDA").ToString)
                        'case ADIF
                        SbAdif.AppendLine("<CALL:" & r.Item("CALLSIGN").ToString.Length & ">" & r.Item("CALLSIGN"))
                        If r.Item("CALLSIGN2") & "" <> "" Then
                            SbAdif.AppendLine("<WKD:" & r.Item("CALLSIGN2").ToString.Trim.Length & ">" & r.Item("CALLSIGN2").ToString.Trim)
                        End If
                        ' Each field is written as <NAME:length>value. The length is the value's
                        ' character count, so a three-character band gives <BAND:3>.
                        SbAdif.AppendLine("<QSO_DATE:8>" & CDate(r.Item("DATAUTC")).ToString("yyyyMMdd"))
                        SbAdif.AppendLine("<TIME_ON:4>" & CDate(r.Item("DATAUTC")).ToString("HHmm"))
                        ' Without a valid end time, TIME_OFF is the start plus one minute. Only
                        ' HHmm is written, so a start of 2359 gives 0000 with the same QSO_DATE.
                        If IsDate(r.Item("DATAUTCOFF")) Then
                            SbAdif.AppendLine("<TIME_OFF:4>" & CDate(r.Item("DATAUTCOFF")).ToString("HHmm"))
                        Else
                            SbAdif.AppendLine("<TIME_OFF:4>" & CDate(r.Item("DATAUTC")).AddMinutes(1).ToString("HHmm"))
                        End If
                        SbAdif.AppendLine("<BAND:" & tmpBand.Length & ">" & tmpBand)
                        SbAdif.AppendLine("<MODE:" & tmpModo.Length & ">" & tmpModo)
                        ' SUBMODE is written on every record, even with length 0.
                        SbAdif.AppendLine("<SUBMODE:" & Qsls.Length & ">" & Qsls)
                        SbAdif.AppendLine("<RST_SENT:" & r.Item("RSTs").ToString.Length & ">" & r.Item("RSTs"))
                        SbAdif.AppendLine("<RST_RCVD:" & r.Item("RSTr").ToString.Length & ">" & r.Item("RSTr"))
                        SbAdif.AppendLine("<DXCC:" & r.Item("CODEDXCC").ToString.Length & ">" & r.Item("CODEDXCC"))
                        SbAdif.AppendLine("<GRIDSQUARE:" & r.Item("LOCATOR").ToString.Length & ">" & r.Item("LOCATOR"))
                        ' TraslateModeQsl appends its fields for this row to the same buffer,
                        ' between GRIDSQUARE and OPERATOR.
                        TraslateModeQsl(r, SbAdif)
                        ' With no operator stored, the log's own call is written instead.
                        If String.IsNullOrWhiteSpace(r.Item("OPERATOR") & "") Then
                            SbAdif.AppendLine("<OPERATOR:" & ParLog.MYCALL.ToString.Length & ">" & ParLog.MYCALL)
                        Else
                            SbAdif.AppendLine("<OPERATOR:" & r.Item("OPERATOR").Length & ">" & r.Item("OPERATOR"))
                        End If

                        If NTV(r.Item("SATNAME"), "") <> "" Then SbAdif.AppendLine("<SAT_NAME:" & r.Item("SATNAME").Length & ">" & r.Item("SATNAME"))
                        If NTV(r.Item("SATMODE"), "") <> "" Then SbAdif.AppendLine("<SAT_MODE:" & r.Item("SATMODE").Length & ">" & r.Item("SATMODE"))
                        If NTV(r.Item("PROP") & "", "") <> "" Then SbAdif.AppendLine("<PROP_MODE:" & r.Item("PROP").ToString.Length & ">" & r.Item("PROP"))
                        If NTV(r.Item("FREQ"), "") <> "" Then SbAdif.AppendLine("<FREQ:" & r.Item("FREQ").ToString.Length & ">" & r.Item("FREQ"))
                        ' For SWL logs, QSLMSG names the station heard in QSO. COMMENT repeats
                        ' that text, and any stored comment is added after " - ".
                        If ParLog.TIPOLOG = TipoLOG.SWL Then
                            Dim tmpstr As String = ""
                            ' SelectStr is reused here as scratch text, because the query that
                            ' needed it has already been built.
                            SelectStr = "In QSO with : " & r.Item("callsign2") & ""
                            SbAdif.AppendLine("<QSLMSG:" & SelectStr.Length & ">" & SelectStr)
                            tmpstr = SelectStr
                            If NTV(r.Item("COMMENT"), "") <> "" Then tmpstr = SelectStr & " - " & r.Item("COMMENT")
                            SbAdif.AppendLine("<COMMENT:" & tmpstr.Length & ">" & tmpstr)
                        Else
                            If NTV(r.Item("COMMENT"), "") <> "" Then SbAdif.AppendLine("<COMMENT:" & r.Item("COMMENT").ToString.Length & ">" & r.Item("COMMENT"))
                        End If
                        ' EOR closes the record. The buffer is written and cleared on every row,
                        ' so it never holds more than one record.
                        SbAdif.AppendLine("<EOR>")
                        Riusciti = Riusciti + 1
                        writer.WriteLine(SbAdif.ToString)
                        SbAdif.Clear()
                        ' The state saved is the stored value, or "N" when empty, replaced by "Y"
                        ' when the user chose to mark the export as sent.
                        EnzoLogState = r.Item("enzolog") & ""
                        If EnzoLogState = "" Then EnzoLogState = "N"
                        If EnzoLog Then EnzoLogState = "Y"
                        ' A null eid means the LEFT JOIN found no eqsl row for this QSO, so one is
                        ' inserted. Otherwise the existing row is updated.
                        If IsDBNull(r.Item("eid")) Then
                            SqlQuery = "INSERT INTO eqsl ("
                            SqlQuery = SqlQuery + "eid,"
                            SqlQuery = SqlQuery + "enzolog"
                            SqlQuery = SqlQuery + ") values ("
                            SqlQuery = SqlQuery + "" & r.Item("id") & ","
                            SqlQuery = SqlQuery + CTsql(EnzoLogState) + ")"
                        Else
                            SqlQuery = "UPDATE eqsl SET enzolog=" + CTsql(EnzoLogState) + " where eid=" & r.Item("id")
                        End If
                        ' The sent state is saved after each record is written. Any exception ends
                        ' the export with the wait form closed and the error shown.
                        ExecSqlOnDBLog(SqlQuery)
                    Next
                End Using
                ' The wait form is closed only after the writer has flushed and closed the file.
                If FormWaiting IsNot Nothing Then FormWaiting.Dispose()
                ' The eqsl data is refreshed once, after all per-row saves.
                AggiornaEqslTable()
                MsgBox(Riusciti & " Qso " & GetResource("MsgExportSuccess") & vbCrLf & FilePath, MsgBoxStyle.Information)
            Else
                ' When nothing matches, no file is created or changed.
                MsgBox(GetResource("String182"), MsgBoxStyle.Critical)
            End If
            DTadif.Dispose()
        Catch ex As Exception
            ' After an error, records already written stay in the file, and their sent states stay
            ' saved in eqsl.
            If FormWaiting IsNot Nothing Then FormWaiting.Dispose()
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
