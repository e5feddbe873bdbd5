' Exports QSOs from one log to an ADIF file for upload to eQSL.Net, and stores each exported QSO's
' eQSL sent/received flags in the eqsl table. ExportLogAdifEQSL queries mylog left-joined to eqsl.
' It writes the HeaderAdif text once, then one ADIF record per row, and inserts or updates the
' matching eqsl row right after each record. The user is asked once, before any record is written,
' whether the QSOs should be marked as sent, and that answer applies to every row.
' AggiornaEqslTable runs only after the whole loop has finished.
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb
Imports System.Environment
Imports System.IO
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
Imports BBlogger.dxc.nl
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Net.Mail
Imports System.Text.Encoding
Imports MimeKit
Imports System.Web

Partial Public Class ClassBBlogger


#Region "EXPORT und IMPORT QSO als ADIF"


    ''' <summary>
    ''' ParDate is concatenated directly after the logname condition, so it must be empty or a SQL
    ''' fragment that starts with a connective such as AND. If MultiSelect is Nothing, no ID filter
    ''' is added.
    ''' </summary>
    Public Sub ExportLogAdifEQSL(ByVal ParDate As String, ByVal ParComment As String,
                                    ByVal ParLog As ClassBBlogger.VISTALOG,
                                    ByVal FilePath As String,
                                    ByVal ParOptionEsport As ClassBBlogger.EsportAdif, ByVal MultiSelect As ArrayList)

        Dim MyStringBuilder As New StringBuilder
        Dim f1 As FormWaiting = New FormWaiting
        Dim TotaleRighe As Integer = 0
        Dim TotRigheExp As Integer = 0
        Try
            Dim i As Short
            Dim sSQL As String = ""
            Dim sFileName As String
            Dim WriteEQSLnet As Boolean = False
            Dim WhereExtend As String = ""

            sSQL = "SELECT mylog.ID,mylog.CODEDXCC,mylog.DATAUTC,mylog.DATAUTCOFF,"
            sSQL &= "mylog.CALLSIGN,mylog.CALLSIGN2,mylog.MODO,mylog.BANDA,mylog.FREQ,"
            sSQL &= "mylog.QSLs,mylog.QSLr,mylog.RSTr,mylog.RSTs,"
            sSQL &= "mylog.LOCATOR,mylog.PROP,"
            sSQL &= "mylog.SATNAME,mylog.SATMODE,mylog.OPERATOR,"
            sSQL &= "eqsl.eQSLs,eqsl.eQSLr,eqsl.eid"
            ' The LEFT JOIN keeps QSOs that have no eqsl row yet. For those rows eid comes back
            ' null, and that later selects INSERT instead of UPDATE.
            sSQL &= " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id"
            sSQL &= " WHERE mycall=" & CTsql(ParLog.MYCALL) & " AND"
            sSQL &= " logname=" & CTsql(ParLog.LOGNAME) & " "
            sSQL &= ParDate

            ' "Not sent" covers both QSOs with no eqsl row at all (null) and QSOs whose eqsls
            ' holds anything other than 'Y'.
            If ParOptionEsport = ClassBBlogger.EsportAdif.EQSL_NOT_SENT Then
                sSQL &= " AND (eqsl.eqsls is null or eqsl.eqsls<>'Y')"
            End If

            ' controlliamo se arriva da awards e se ci sono multiselect
            If MultiSelect IsNot Nothing Then
                ' The items are concatenated unchanged into the IN list. For example, items 12 and
                ' 15 give " AND mylog.id IN (12,15)" once the trailing comma is removed below.
                sSQL &= " AND mylog.id IN ("
                For i = 0 To MultiSelect.Count - 1
                    WhereExtend &= MultiSelect.Item(i) & ","
                Next

                If WhereExtend.EndsWith(",") Then WhereExtend = WhereExtend.Substring(0, WhereExtend.Length - 1)

                sSQL &= WhereExtend & ")"
            End If


            ' Records are written oldest first, and the progress bar follows the same order.
            sSQL &= " ORDER BY DATAUTC asc"

            Cursor.Current = Cursors.WaitCursor

            Dim dtEsportazioneAdif As DataTable = GetDataTableFromLog(sSQL)

            Dim ur As String = GetResource("String172").Replace("XXX", "eQSL.Net")

            Cursor.Current = Cursors.Default

            ' If nothing matches, only the String182 message is shown, and no file is created or
            ' replaced.
            If dtEsportazioneAdif.Rows.Count > 0 Then

                ' The answer decides whether every exported QSO gets eqsls='Y'. The question is
                ' asked only once, before the loop.
                If MsgBox(ur, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    WriteEQSLnet = True
                End If

                Dim Modo As String = ""
                Dim SubModo As String = ""
                Dim QSLr As String = ""
                Dim QSLs As String = ""
                Dim BandaEQSL As String = ""


                ' Any existing file at FilePath is replaced, not appended to.
                If IO.File.Exists(FilePath) Then IO.File.Delete(FilePath)
                IO.File.Create(FilePath).Close()

                Using MyStreamWriter As New StreamWriter(FilePath)

                    TotaleRighe = dtEsportazioneAdif.Rows.Count

                    ' The header sits in the builder and is therefore written together with the
                    ' first record. The builder is cleared after each record, so the header is
                    ' never repeated.
                    MyStringBuilder.AppendLine(HeaderAdif)

                    f1.Show()

                    f1.PB1.Style = ProgressBarStyle.Blocks
                    f1.PB1.Maximum = TotaleRighe

                    For Each row As DataRow In dtEsportazioneAdif.Rows

                        f1.PB1.PerformStep()
                        ' DoEvents lets the waiting form repaint its progress bar during a long
                        ' export.
                        Application.DoEvents()

                        QSLr = NTV(row("eqslr"), "")
                        QSLs = NTV(row("eqsls"), "")
                        ' A missing eqsl row or an empty flag is stored back as "N" rather than
                        ' null.
                        If QSLr = "" Then QSLr = "N"
                        If QSLs = "" Then QSLs = "N"

                        sFileName = ""

                        SubModo = String.Empty
                        MODO = String.Empty

                        ' If the translation returns a value, that value becomes MODE and the
                        ' logged mode becomes SUBMODE. Otherwise the logged mode is used as MODE
                        ' and SUBMODE stays empty.
                        MODO = TraslateModeEsport(row("MODO") & "")

                        If MODO <> "" Then
                            SubModo = row("MODO") & ""
                        Else
                            MODO = row("MODO") & ""
                        End If

                        ' DV is always written as DIGITALVOICE with no submode, whichever branch
                        ' was taken above.
                        If MODO = "DV" Then
                            MODO = "DIGITALVOICE"
                            SubModo = ""
                        End If

                        BandaEQSL = TraslateBandEsport(row("BANDA").ToString)

                        ' Each ADIF field is written as <NAME:length>value, where length is the
                        ' character count of the value. For example, "AB1CD" gives <CALL:5>AB1CD.
                        MyStringBuilder.AppendLine("<CALL:" & row("CALLSIGN").ToString.Length & ">" & row("CALLSIGN"))

                        If row("CALLSIGN2") & "" <> "" Then
                            MyStringBuilder.AppendLine("<WKD:" & row("CALLSIGN2").ToString.Trim.Length & ">" & row("CALLSIGN2").ToString.Trim)
                        End If

                        MyStringBuilder.AppendLine("<QSO_DATE:8>" & CDate(row("DATAUTC")).ToString("yyyyMMdd"))
                        MyStringBuilder.AppendLine("<TIME_ON:6>" & CDate(row("DATAUTC")).ToString("HHmmss"))

                        If IsDate(row("DATAUTCOFF")) Then
                            MyStringBuilder.AppendLine("<TIME_OFF:6>" & CDate(row("DATAUTCOFF")).ToString("HHmmss"))
                        Else
                            ' Without an end time, TIME_OFF is the start time plus one minute. For
                            ' example, a start of 23:59:30 gives 000030, while QSO_DATE keeps the
                            ' start date.
                            MyStringBuilder.AppendLine("<TIME_OFF:6>" & CDate(row("DATAUTC")).AddMinutes(1).ToString("HHmmss"))
                        End If

                        MyStringBuilder.AppendLine("<BAND:" & BandaEQSL.Length & ">" & BandaEQSL)

                        MyStringBuilder.AppendLine("<MODE:" & MODO.Length & ">" & MODO)
                        ' SUBMODE is always written, even when empty, as <SUBMODE:0>.
                        MyStringBuilder.AppendLine("<SUBMODE:" & SubModo.Length & ">" & SubModo)

                        MyStringBuilder.AppendLine("<RST_SENT:" & row("RSTs").ToString.Length & ">" & row("RSTs"))
                        MyStringBuilder.AppendLine("<RST_RCVD:" & row("RSTr").ToString.Length & ">" & row("RSTr"))

                        ' In SWL logs the QSL message names the second station heard, and
                        ' ParComment is ignored.
                        If ParLog.TIPOLOG = TipoLOG.SWL Then
                            sFileName = "In QSO with : " & row("callsign2") & ""
                            MyStringBuilder.AppendLine("<QSLMSG:" & sFileName.Length & ">" & sFileName)
                        Else
                            MyStringBuilder.AppendLine("<QSLMSG:" & ParComment.Length & ">" & ParComment)
                        End If

                        If NTV(row("SATNAME"), "") <> "" Then
                            MyStringBuilder.AppendLine("<SAT_NAME:" & row("SATNAME").Length & ">" & row("SATNAME"))
                        End If

                        If NTV(row("SATMODE"), "") <> "" Then
                            MyStringBuilder.AppendLine("<SAT_MODE:" & row("SATMODE").Length & ">" & row("SATMODE"))
                        End If

                        If NTV(row("PROP") & "", "") <> "" Then
                            MyStringBuilder.AppendLine("<PROP_MODE:" & row("PROP").ToString.Length & ">" & row("PROP"))
                        End If

                        If NTV(row("FREQ"), "") <> "" Then
                            MyStringBuilder.AppendLine("<FREQ:" & row("FREQ").ToString.Length & ">" & row("FREQ"))
                        End If

                        ' If the row has no operator, the log's own call is used.
                        If String.IsNullOrWhiteSpace(row("OPERATOR").ToString) Then
                            MyStringBuilder.AppendLine("<OPERATOR:" & ParLog.MYCALL.ToString.Length & ">" & ParLog.MYCALL)
                        Else
                            MyStringBuilder.AppendLine("<OPERATOR:" & row("OPERATOR").Length & ">" & row("OPERATOR"))
                        End If
                        MyStringBuilder.AppendLine("<EOR>")
                        TotRigheExp += 1

                        ' Each record is written to the file as soon as it is built.
                        MyStreamWriter.WriteLine(MyStringBuilder.ToString)

                        MyStringBuilder.Clear()

                        ' QSLs changes to "Y" only if the user agreed. Otherwise the stored value,
                        ' or "N", is written back unchanged. QSLr is always preserved.
                        If WriteEQSLnet Then
                            QSLs = "Y"
                        End If

                        ' A null eid means this QSO has no eqsl row, so one is inserted, keyed by
                        ' the mylog id. Otherwise the existing row is updated.
                        If IsDBNull(row("eid")) Then
                            sSQL = "INSERT INTO eqsl ("
                            sSQL &= "eid,"
                            sSQL &= "eqsls,"
                            sSQL &= "eqslr"
                            sSQL &= ") values ("
                            sSQL &= "" & row("id") & ","
                            sSQL &= CTsql(QSLs) & ","
                            sSQL &= CTsql(QSLr) & ")"
                        Else
                            sSQL = "UPDATE eqsl SET eqsls=" & CTsql(QSLs) & ","
                            sSQL &= "eqslr=" & CTsql(QSLr) & " where eid=" & row("id")
                        End If

                        ' The database is updated row by row inside the loop. If an exception
                        ' stops the loop, rows already processed keep their new flags and the file
                        ' holds only the records written so far.
                        ExecSqlOnDBLog(sSQL)

                    Next

                End Using

                If Not f1 Is Nothing Then f1.Dispose()
                ' The eqsl table is refreshed after all rows are written. TotRigheExp counts only
                ' the records that were actually written.
                AggiornaEqslTable()
                MsgBox(TotRigheExp & " Qso " & GetResource("MsgExportSuccess") & vbCrLf & FilePath, MsgBoxStyle.Information)

            Else
                MsgBox(GetResource("String182"), MsgBoxStyle.Critical)
            End If

            dtEsportazioneAdif.Dispose()


        Catch ex As Exception
            ' Errors are shown to the user and not rethrown. The waiting form is disposed here
            ' because the normal disposal above is skipped.
            If Not f1 Is Nothing Then f1.Dispose()
            MessageBox.Show(ex.Message, "ERROR")
        End Try

    End Sub

    ''' <summary>
    ''' Text before &lt;EOH&gt; is free header text. PROGRAMID's length 8 matches "BBLOGGER", and
    ''' PROGRAMVERSION's length is computed from the version string. The blank line at the end
    ''' separates the header from the first record.
    ''' </summary>
    Private Function HeaderAdif() As String
        Dim sCmd As String
        sCmd = "ADIF Export from BBLogger Ver [" & My.Application.Info.Version.ToString & "]" & vbCrLf
        sCmd &= "Log generated on " & Now.ToShortDateString & " by " & VistaLogOM.MYCALL & vbCrLf
        sCmd &= "<PROGRAMID:8>BBLOGGER" & vbCrLf
        sCmd &= "<PROGRAMVERSION:" & My.Application.Info.Version.ToString.Length & ">" & My.Application.Info.Version.ToString & vbCrLf
        sCmd &= "<EOH>" & vbCrLf
        sCmd &= vbCrLf
        Return sCmd
    End Function

#End Region


End Class
