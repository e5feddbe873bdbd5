' Turns stored QSOs into ADIF text. ExportLogAdifClubLog reads one log's QSOs through a joined
' query, writes one record per row to a file, and then inserts or updates that QSO's eqsl row with
' its clublog flag. ExportAwardLogAdif loads each QSO by ID and returns the ADIF text as a string
' instead of writing a file. ExportLogAdifErrori appends chosen tag fields of one record to a file
' in the Adif_Errors folder. Both exporters start with HeaderAdif, map mode and band through
' TraslateModeEsport and TraslateBandEsport, and step a FormWaiting progress bar once per QSO.
Imports System.IO
Imports System.Text

Partial Public Class ClassBBlogger
    ''' <summary>
    ''' ParDate is appended to the WHERE clause as it stands, so it must be empty or start with a
    ''' connector such as " AND ...". MultiSelect, when given, limits the export to those mylog IDs,
    ''' and CLUBLOG_NOT_SEND leaves out QSOs already flagged 'Y'.
    ''' </summary>
    Public Sub ExportLogAdifClubLog(ParDate As String, ParLog As VISTALOG, FilePath As String, ParOptionEsport As EsportAdif, MultiSelect As ArrayList)
        Dim StringaAppoggio As New StringBuilder
        Dim WFORM As New FormWaiting
        Dim ContatoreAppoggio As Integer = 0
        Dim CONTATORELOG As Integer = 0
        Dim strIN As String = ""
        Try
            Dim m_SQL As String = ""
            Dim PartitaItis As Boolean = False
            Dim mode As String = ""
            Dim submode As String = ""
            Dim eQslClubLog As String = ""
            Dim banda As String = ""
            ' Both joins are LEFT joins, so QSOs with no eqsl or AWDTABLE row are still returned
            ' and carry DBNull in those columns. The eid column later decides between INSERT and
            ' UPDATE.
            m_SQL = "SELECT mylog.ID,mylog.CODEDXCC,mylog.DATAUTC,mylog.DATAUTCOFF,"
            m_SQL &= "mylog.CALLSIGN,mylog.CALLSIGN2,mylog.MODO,mylog.BANDA,mylog.FREQ,"
            m_SQL &= "mylog.QSLs,mylog.QSLr,mylog.RSTr,mylog.RSTs,mylog.LOCATOR,mylog.PROP,"
            m_SQL &= "eqsl.clublog,eqsl.eid,eqsl.lotwQSLr,awdtable.aDXCC,mylog.SATNAME,mylog.SATMODE,mylog.OPERATOR"
            m_SQL &= " FROM (mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id) "
            m_SQL &= " LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=mylog.ID"
            m_SQL &= " WHERE mycall=" & CTsql(ParLog.MYCALL) & " AND"
            m_SQL &= " logname=" & CTsql(ParLog.LOGNAME)
            m_SQL &= ParDate
            If ParOptionEsport = EsportAdif.CLUBLOG_NOT_SEND Then
                m_SQL &= " AND (eqsl.clublog is null or eqsl.clublog<>'Y')"
            End If
            If Not MultiSelect Is Nothing Then
                m_SQL &= " AND mylog.id IN ("
                ' The IDs are joined with commas and the trailing comma is cut, so items 5, 9 and
                ' 12 give "IN (5,9,12)".
                For i As Int16 = 0 To MultiSelect.Count - 1
                    strIN &= MultiSelect.Item(i) & ","
                Next i
                If strIN.EndsWith(",") Then strIN = strIN.Substring(0, strIN.Length - 1)
                m_SQL &= strIN & ")"
            End If
            m_SQL &= " ORDER BY DATAUTC asc"
            Cursor.Current = Cursors.WaitCursor
            Dim LogTable As DataTable = GetDataTableFromLog(m_SQL)
            Cursor.Current = Cursors.Default
            Dim msg2 As String = GetResource("String172").Replace("XXX", "ClubLog")
            Dim QslR As String = ""
            Dim QslS As String = ""
            Dim aDXCC As String = ""
            If LogTable.Rows.Count > 0 Then
                ' A Yes answer makes every exported QSO get clublog 'Y' further down. A No answer
                ' keeps the stored flag, or 'N' when it is empty.
                If MsgBox(msg2, vbYesNo) = vbYes Then PartitaItis = True
                ' The file is deleted and recreated so the export always starts from an empty
                ' file.
                If File.Exists(FilePath) Then File.Delete(FilePath)
                File.Create(FilePath).Close()
                Using sw As New StreamWriter(FilePath)
                    ContatoreAppoggio = LogTable.Rows.Count
                    ' The header goes into the same buffer as the first record and is written
                    ' together with it at the first WriteLine.
                    StringaAppoggio.AppendLine(HeaderAdif())
                    WFORM.Show()
                    WFORM.PB1.Style = ProgressBarStyle.Blocks
                    WFORM.PB1.Maximum = ContatoreAppoggio
                    For Each rowTABLE As DataRow In LogTable.Rows
                        WFORM.PB1.PerformStep()
                        Application.DoEvents()
                        submode = ""
                        mode = ""
                        ' When TraslateModeEsport returns a value, that value becomes the ADIF
                        ' MODE and the stored MODO becomes SUBMODE. When it returns "", MODO is
                        ' used as MODE and SUBMODE stays empty.
                        mode = TraslateModeEsport(rowTABLE("MODO") & "")
                        If mode <> "" Then
                            submode = rowTABLE("MODO") & ""
                        Else
                            mode = rowTABLE("MODO") & ""
                        End If
                        ' DV is always exported as DIGITALVOICE with no submode, whatever the
                        ' mapping returned.
                        If mode = "DV" Then
                            mode = "DIGITALVOICE"
                            submode = ""
                        End If
                        banda = TraslateBandEsport(rowTABLE("BANDA").ToString)
                        ' Each ADIF length is the character count of the value, so a
                        ' five-character callsign is written as <CALL:5> followed by the callsign.
                        StringaAppoggio.AppendLine("<CALL:" & rowTABLE("CALLSIGN").ToString.Length & ">" & rowTABLE("CALLSIGN"))
                        If rowTABLE("CALLSIGN2") & "" <> "" Then
                            StringaAppoggio.AppendLine("<WKD:" & rowTABLE("CALLSIGN2").ToString.Trim.Length & ">" & rowTABLE("CALLSIGN2").ToString.Trim)
                        End If
                        ' QSO_DATE and TIME_ON both come from DATAUTC. The fixed lengths 8 and 6
                        ' match the yyyyMMdd and HHmmss formats.
                        StringaAppoggio.AppendLine("<QSO_DATE:8>" & CDate(rowTABLE("DATAUTC")).ToString("yyyyMMdd"))
                        StringaAppoggio.AppendLine("<TIME_ON:6>" & CDate(rowTABLE("DATAUTC")).ToString("HHmmss"))
                        StringaAppoggio.AppendLine("<BAND:" & banda.Length & ">" & banda)
                        StringaAppoggio.AppendLine("<MODE:" & mode.Length & ">" & mode)
                        ' SUBMODE is written even when empty, which gives <SUBMODE:0>.
                        StringaAppoggio.AppendLine("<SUBMODE:" & submode.Length & ">" & submode)
                        StringaAppoggio.AppendLine("<DXCC:" & rowTABLE("CODEDXCC").ToString.Length & ">" & rowTABLE("CODEDXCC"))
                        StringaAppoggio.AppendLine("<GRIDSQUARE:" & rowTABLE("LOCATOR").ToString.Length & ">" & rowTABLE("LOCATOR"))
                        StringaAppoggio.AppendLine("<LOTW_QSL_RCVD:" & rowTABLE("lotwQSLr").ToString.Length & ">" & rowTABLE("lotwQSLr"))

                        aDXCC = ""
                        ' If reading adxcc throws, aDXCC stays "" and the QSO is treated as not
                        ' award-confirmed.
                        Try
                            aDXCC = rowTABLE("adxcc") & ""
                        Catch ex As Exception
                        End Try
                        QslR = rowTABLE("QSLr") & ""
                        QslS = rowTABLE("QSLs") & ""

                        ' An award value of "A" always exports QSL_RCVD as V. Otherwise both Y and
                        ' D in QSLr count as received.
                        If aDXCC <> "A" Then
                            If QslR = "Y" Or QslR = "D" Then
                                StringaAppoggio.AppendLine("<QSL_RCVD:1>Y")
                            Else
                                StringaAppoggio.AppendLine("<QSL_RCVD:1>N")
                            End If
                        Else
                            StringaAppoggio.AppendLine("<QSL_RCVD:1>V")
                        End If
                        If QslS = "Y" Or QslS = "D" Then
                            StringaAppoggio.AppendLine("<QSL_SENT:1>Y")
                        Else
                            StringaAppoggio.AppendLine("<QSL_SENT:1>N")
                        End If
                        ' The optional fields below are written only when NTV gives a non-empty
                        ' value.
                        If NTV(rowTABLE("SATNAME"), "") <> "" Then StringaAppoggio.AppendLine("<SAT_NAME:" & rowTABLE("SATNAME").Length & ">" & rowTABLE("SATNAME"))
                        If NTV(rowTABLE("SATMODE"), "") <> "" Then StringaAppoggio.AppendLine("<SAT_MODE:" & rowTABLE("SATMODE").Length & ">" & rowTABLE("SATMODE"))
                        If NTV(rowTABLE("PROP") & "", "") <> "" Then StringaAppoggio.AppendLine("<PROP_MODE:" & rowTABLE("PROP").ToString.Length & ">" & rowTABLE("PROP"))
                        If NTV(rowTABLE("FREQ"), "") <> "" Then StringaAppoggio.AppendLine("<FREQ:" & rowTABLE("FREQ").ToString.Length & ">" & rowTABLE("FREQ"))
                        ' A blank or whitespace-only OPERATOR falls back to the log's own MYCALL.
                        If String.IsNullOrWhiteSpace(rowTABLE("OPERATOR") & "") Then

                            StringaAppoggio.AppendLine("<OPERATOR:" & ParLog.MYCALL.ToString.Length & ">" & ParLog.MYCALL)
                        Else
                            StringaAppoggio.AppendLine("<OPERATOR:" & rowTABLE("OPERATOR").Length & ">" & rowTABLE("OPERATOR"))
                        End If

                        StringaAppoggio.AppendLine("<EOR>")
                        CONTATORELOG += 1
                        ' Each record is written as soon as it is complete and the buffer is
                        ' cleared, so only one record is held in memory at a time.
                        sw.WriteLine(StringaAppoggio.ToString)
                        StringaAppoggio.Clear()
                        ' The flag is the stored value, or "N" when it is empty, and the Yes
                        ' answer above overrides it to "Y".
                        eQslClubLog = rowTABLE("clublog") & ""
                        If eQslClubLog = "" Then
                            eQslClubLog = "N"
                        End If
                        If PartitaItis Then eQslClubLog = "Y"
                        ' A DBNull eid means the LEFT JOIN found no eqsl row, so one is inserted
                        ' with eid set to the QSO ID. Otherwise the existing row is updated. One
                        ' statement runs per exported QSO.
                        If IsDBNull(rowTABLE("eid")) Then
                            m_SQL = "INSERT INTO eqsl ("
                            m_SQL &= "eid,"
                            m_SQL &= "clublog"
                            m_SQL &= ") values ("
                            m_SQL &= "" & rowTABLE("id") & ","
                            m_SQL &= CTsql(eQslClubLog) & ")"
                        Else
                            m_SQL = "UPDATE eqsl SET clublog=" & CTsql(eQslClubLog) & " where eid=" & rowTABLE("id")
                        End If
                        ExecSqlOnDBLog(m_SQL)
                    Next
                End Using
                If Not WFORM Is Nothing Then WFORM.Dispose()
                ' This runs only after all eqsl rows have been written.
                AggiornaEqslTable()
                MsgBox(CONTATORELOG & " Qso " & GetResource("MsgExportSuccess") & vbCrLf & FilePath, vbInformation)
            Else
                MsgBox(GetResource("String182"), vbCritical)
            End If
            ' LogTable is disposed only on the normal path. If an exception occurs, the Catch
            ' skips this line.
            LogTable.Dispose()
        Catch ex As Exception
            ' Rows already written to the file and eqsl changes already made are kept when a later
            ' row fails.
            If Not WFORM Is Nothing Then WFORM.Dispose()
            MessageBox.Show(ex.Message, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Each ParQso item is one tag piece without its leading "&lt;", which is added back here. Tags
    ''' are picked by substring, so one piece can match more than one test and be appended more than
    ''' once.
    ''' </summary>
    Private Sub ExportLogAdifErrori(ParFileName As String, ParQso() As String)
        Try
            Dim AppoggioStringa As String = ""
            ' The folder sits under the program's startup path and is created on first use.
            Dim ParPath As String = Application.StartupPath & "\FilesAdif\Adif_Errors\"
            If Not Directory.Exists(ParPath) Then Directory.CreateDirectory(ParPath)
            Dim FilePath As String = ParPath & ParFileName
            ' The header text is written only when the file does not exist yet, so later calls for
            ' the same file name add records under a single header.
            If Not File.Exists(FilePath) Then
                File.Create(FilePath).Close()
                WriteErrorLogImported("BBLogger Error ADIF exporting file" & vbCrLf & "File format <adif_ver:4>1.00 <EOH>" & vbCrLf, ParFileName)
            End If

            AppoggioStringa = ""
            For ind As Integer = 0 To ParQso.Length - 1
                If ParQso(ind).Contains("CALL:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("QSO_DATE:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("TIME_ON:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("TIME_OFF:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                ' PROP_MODE: also contains MODE: and has its own line below, so it is left to
                ' that line. Other tags that contain a listed name, e.g. SUBMODE: or SAT_NAME:,
                ' are carried once, for the import to read them again.
                If ParQso(ind).Contains("MODE:") And Not ParQso(ind).Trim.StartsWith("PROP_MODE:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("BAND:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("FREQ:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("COMMENT:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("QSL_SENT:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("QSL_RCVD:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("QTH:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("NAME:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("IOTA:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("QSL_VIA:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("MIA:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("IOCA:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("DAI:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("DCI:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("GRIDSQUARE:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
                If ParQso(ind).Contains("PROP_MODE:") Then AppoggioStringa &= "<" & ParQso(ind).Trim
            Next
            ' A record is written only if at least one tag matched. Each record ends with <EOR>
            ' and a line break.
            If AppoggioStringa.Length > 0 Then
                AppoggioStringa &= "<EOR>" & vbCrLf
                WriteErrorLogImported(AppoggioStringa, ParFileName)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the whole ADIF text, header included, for the given QSO IDs. When MultiAdif is False
    ''' the comment is built by GetTextForAdifCommentAward from ParAward and MyRef. When it is True,
    ''' the QSO's own COMMENT is used.
    ''' </summary>
    Public Function ExportAwardLogAdif(ParArrayId As ArrayList, ParAward As ClassAward.tipoAward, MultiAdif As Boolean, MyRef As String) As String
        Dim StringaAppoggio As New StringBuilder
        Dim WFORM As New FormWaiting
        Try
            Dim strLine As String = ""
            Dim Banda As String = ""

            Dim GiudaLog As ClassBBlogger.QSOLOG
            GiudaLog = New ClassBBlogger.QSOLOG

            StringaAppoggio.AppendLine(HeaderAdif())
            WFORM.Show()
            WFORM.PB1.Style = ProgressBarStyle.Blocks
            WFORM.PB1.Maximum = ParArrayId.Count
            Dim mode2 As String = ""
            Dim submode As String = ""
            For i As Integer = 0 To ParArrayId.Count - 1
                ' The record is cleared and then replaced by the QSO loaded for the current ID.
                ClearQSO(GiudaLog, VistaLogOM)
                GiudaLog = GetDataQSo(CInt(ParArrayId(i)), 0)
                WFORM.PB1.PerformStep()
                Application.DoEvents()
                submode = ""
                mode2 = ""
                ' The mode mapping is the same as in the ClubLog export, but there is no DV
                ' override here.
                mode2 = TraslateModeEsport(GiudaLog.MODO)
                If mode2 <> "" Then
                    submode = GiudaLog.MODO
                Else
                    mode2 = GiudaLog.MODO
                End If

                Banda = TraslateBandEsport(GiudaLog.BANDA)

                StringaAppoggio.AppendLine("<CALL:" & GiudaLog.CALLSIGN.Length & ">" & GiudaLog.CALLSIGN)
                If GiudaLog.CALLSIGN2 <> "" Then
                    StringaAppoggio.AppendLine("<WKD:" & GiudaLog.CALLSIGN2.ToString.Trim.Length & ">" & GiudaLog.CALLSIGN2.ToString.Trim)

                End If
                StringaAppoggio.AppendLine("<QSO_DATE:8>" & GiudaLog.DATAUTC_ON.ToString("yyyyMMdd"))
                StringaAppoggio.AppendLine("<TIME_ON:6>" & GiudaLog.DATAUTC_ON.ToString("HHmmss"))
                ' Only the start time carries a date. TIME_OFF takes just the time part of
                ' DATAUTC_OFF.
                StringaAppoggio.AppendLine("<TIME_OFF:6>" & GiudaLog.DATAUTC_OFF.ToString("HHmmss"))
                StringaAppoggio.AppendLine("<MODE:" & mode2.Length & ">" & mode2)
                StringaAppoggio.AppendLine("<SUBMODE:" & submode.Length & ">" & submode)
                StringaAppoggio.AppendLine("<BAND:" & Banda.Length & ">" & Banda)

                If GiudaLog.IOTA_REF <> "" Then
                    StringaAppoggio.AppendLine("<IOTA:" & GiudaLog.IOTA_REF.Length & ">" & GiudaLog.IOTA_REF)
                End If


                ' A failure in the county or state handling skips the rest of this block, but the
                ' record is still completed.
                Try
                    If GiudaLog.REF_AWD.COUNTY <> "" Then
                        ' The length is taken before "-" is replaced by ",". A one-for-one
                        ' character swap keeps the length the same, so "A-B" becomes "A,B" and
                        ' both have length 3.
                        StringaAppoggio.AppendLine("<CNTY:" & GiudaLog.REF_AWD.COUNTY.Length & ">" & GiudaLog.REF_AWD.COUNTY.ToString.Replace("-", ","))
                    End If

                    If GiudaLog.REF_AWD.WAS.Contains("[") Then
                        ' This expects the value to start with "[". For "[NY] New York",
                        ' IndexOf("]") is 3 and Substring(1, 2) gives "NY".
                        strLine = GiudaLog.REF_AWD.WAS.Substring(1, GiudaLog.REF_AWD.WAS.IndexOf("]") - 1)
                        StringaAppoggio.AppendLine("<STATE:" & strLine.Length & ">" & strLine)
                    End If
                Catch ex As Exception
                End Try
                If MultiAdif = False Then
                    strLine = GetTextForAdifCommentAward(ParAward, GiudaLog, MyRef)
                    If strLine <> String.Empty Then StringaAppoggio.AppendLine(strLine)
                Else
                    StringaAppoggio.AppendLine("<COMMENT:" & GiudaLog.COMMENT.Length & ">" & GiudaLog.COMMENT)
                End If

                If GiudaLog.QSL_MANAGER <> "" Then
                    StringaAppoggio.AppendLine("<QSL_VIA:" & GiudaLog.QSL_MANAGER.Length & ">" & GiudaLog.QSL_MANAGER)
                End If
                ' Val reads the leading number, so "100W" gives 100 and is written, while "" or
                ' "0" gives 0 and is skipped.
                If Val(GiudaLog.PWR) > 0 Then StringaAppoggio.AppendLine("<TX_PWR:" & GiudaLog.PWR.Length & ">" & GiudaLog.PWR)
                StringaAppoggio.AppendLine("<NAME:" & GiudaLog.NAMEOM.Length & ">" & GiudaLog.NAMEOM)
                StringaAppoggio.AppendLine("<QTH:" & GiudaLog.QTH.Length & ">" & GiudaLog.QTH)
                StringaAppoggio.AppendLine("<DXCC:" & GiudaLog.CODEDXCC.ToString.Length & ">" & GiudaLog.CODEDXCC)
                StringaAppoggio.AppendLine("<WPX:" & GiudaLog.WPX.Length & ">" & GiudaLog.WPX)
                StringaAppoggio.AppendLine("<ID_PFX:" & GiudaLog.ID_PFX.Length & ">" & GiudaLog.ID_PFX)

                StringaAppoggio.AppendLine("<RST_SENT:" & GiudaLog.RSTs.Length & ">" & GiudaLog.RSTs)
                StringaAppoggio.AppendLine("<RST_RCVD:" & GiudaLog.RSTr.Length & ">" & GiudaLog.RSTr)

                StringaAppoggio.AppendLine("<QSL_SENT:" & GiudaLog.QSLs.Length & ">" & GiudaLog.QSLs)
                StringaAppoggio.AppendLine("<QSL_RCVD:" & GiudaLog.QSLr.Length & ">" & GiudaLog.QSLr)


                If GiudaLog.FREQ <> "" Then
                    StringaAppoggio.AppendLine("<FREQ:" & GiudaLog.FREQ.Length & ">" & GiudaLog.FREQ)
                End If

                StringaAppoggio.AppendLine("<GRIDSQUARE:" & GiudaLog.LOCATOR.Length & ">" & GiudaLog.LOCATOR)

                If GiudaLog.SATNAME <> "" Then
                    StringaAppoggio.AppendLine("<SAT_NAME:" & GiudaLog.SATNAME.Length & ">" & GiudaLog.SATNAME)
                End If

                If GiudaLog.SATMODE <> "" Then
                    StringaAppoggio.AppendLine("<SAT_MODE:" & GiudaLog.SATMODE.Length & ">" & GiudaLog.SATMODE)
                End If


                If GiudaLog.PROPAGAZIONE <> "" Then
                    StringaAppoggio.AppendLine("<PROP_MODE:" & GiudaLog.PROPAGAZIONE.Length & ">" & GiudaLog.PROPAGAZIONE)
                End If

                ' OPERATOR always comes from VistaLogOM.MYCALL here, unlike the ClubLog export,
                ' which prefers the QSO's stored operator.
                StringaAppoggio.AppendLine("<OPERATOR:" & VistaLogOM.MYCALL.ToString.Length & ">" & VistaLogOM.MYCALL)
                StringaAppoggio.AppendLine("<EOR>")
                ' A blank line separates each record from the next.
                StringaAppoggio.AppendLine("")
            Next

        Catch ex As Exception
            ' After an error, the text built so far is still returned, because the Return follows
            ' the Try block.
            MsgBox(ex.Message, vbCritical)
        End Try
        ' The progress form is disposed on both the normal and the error path.
        WFORM.Dispose()
        Return StringaAppoggio.ToString
    End Function

End Class
