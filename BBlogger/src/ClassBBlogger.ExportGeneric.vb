' Exports QSO records from a log database to an ADIF text file. A SELECT over mylog LEFT JOINed to
' eqsl is built from the log's call and name, a date clause from the caller, an optional
' QSL-not-sent filter and an optional ID list, then read into a DataTable. Each row becomes ADIF
' tagged fields of the form <TAG:length>value in a StringBuilder, which is written to the file and
' cleared after each record. A waiting form shows progress, and a message box reports the exported
' count or the error text.
Imports System.Data.OleDb
Imports System.IO
Imports BBlogger.ClassBBlogger
Imports BBlogger.ModuleGlobal
Imports System.Text
Partial Public Class ClassBBlogger

    ''' <summary>
    ''' ParDate is appended raw right after the logname condition, so it must be empty or begin with
    ''' " AND". ParAwardField must be a mylog column name, because it is both selected and read back
    ''' by name for COMMENT.
    ''' </summary>
    Public Sub ExportLogAdifGeneric(ParDate As String, ParAwardField As String, ParLog As VISTALOG, FilePath As String, ParOptionEsport As EsportAdif, MultiSelect As ArrayList)
        Dim sb = New System.Text.StringBuilder()
        Dim NQso As Integer = 0
        Dim NTotQso As Integer = 0

        Dim FW As FormWaiting = New FormWaiting
        Dim Award As String = ""
        Dim multiSelectTarget = ""

        Try
            Dim SQLSEL As String = ""

            SQLSEL = ""
            SQLSEL = "SELECT mylog.ID,mylog.MODO,mylog.CALLSIGN,mylog.CALLSIGN2,mylog.DATAUTC,"
            SQLSEL &= "mylog.modo,mylog.BANDA,mylog.COMMENT,mylog.NAMEOM,mylog.DATAUTCOFF,"
            SQLSEL &= "mylog.QTH,mylog.IOTA_REF,mylog.MIA,mylog.IOCA,mylog.DAI,mylog.DCI,mylog.COUNTY,"
            SQLSEL &= "mylog.WAS,mylog.CODEDXCC,mylog.WAC,mylog.WAZ,mylog.ITU,mylog.WPX,mylog.RSTs,"
            SQLSEL &= "mylog.RSTr,mylog.QSLr,mylog.QSLs,mylog.LOCATOR,mylog.QSL_MANAGER,mylog.SATNAME,"
            SQLSEL &= "mylog.SATMODE,mylog.PROP,mylog.QRB,mylog.FREQ,mylog.PWR,mylog.iota_isl,mylog.MyLocator,mylog.OPERATOR,"
            ' The eqsl columns come through a LEFT JOIN, so they are DBNull for QSOs with no eqsl
            ' row; the `& ""` tests below turn those nulls into empty strings before comparing.
            SQLSEL &= "eqsl.eQSLs,eqsl.eQSLr,eqsl.eid,eqsl.dateqslr,eqsl.dateqsls,eqsl.lotwQSLs,eqsl.lotwQSLr"

            'Add Specific Award Field
            If ParAwardField <> "" Then
                SQLSEL &= "," & "mylog." & ParAwardField
            End If
            SQLSEL &= " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id"

            SQLSEL &= " WHERE mylog.mycall=" & CTsql(ParLog.MYCALL) & " AND"
            SQLSEL &= " mylog.logname=" & CTsql(ParLog.LOGNAME)
            SQLSEL &= ParDate
            If ParOptionEsport = EsportAdif.QSL_NOT_SENT Then
                SQLSEL &= " AND mylog.qsls='N'"
            End If

            ' reassignment of the logs we selectd by the user
            If MultiSelect IsNot Nothing Then
                ' Builds the ID list by joining the items with commas and trimming the trailing
                ' one; for example, items 12, 15, 40 give " AND mylog.id IN (12,15,40)".
                SQLSEL &= " AND mylog.id IN ("
                For indexselected As Int16 = 0 To MultiSelect.Count - 1
                    multiSelectTarget &= MultiSelect.Item(indexselected) & ","
                Next

                If multiSelectTarget.EndsWith(",") Then
                    multiSelectTarget = multiSelectTarget.Substring(0, multiSelectTarget.Length - 1)
                End If
                SQLSEL &= multiSelectTarget & ")"
            End If


            SQLSEL &= " ORDER BY DATAUTC asc"
            '****************ESPORTO I DATI SUL DRIVE INDICATO DALL'UTENTE********'
            FW.Show()
            ' DoEvents lets the waiting form paint before the query runs.
            Application.DoEvents()

            Dim DATA As DataTable = GetDataTableFromLog(SQLSEL)

            ' With no matching rows, the target file is neither deleted nor created and no success
            ' message appears; only the waiting form is disposed further down.
            If DATA.Rows.Count > 0 Then
                NTotQso = DATA.Rows.Count
                Dim Mode As String = ""
                Dim SubMode As String = ""
                Dim band As String = ""
                If File.Exists(FilePath) Then
                    File.Delete(FilePath)
                End If
                ' Any previous export is deleted, then an empty file is created and closed, so the
                ' StreamWriter below writes it from the start.
                File.Create(FilePath).Close() 'Close needded to write on file and not overwrite

                Using file As System.IO.StreamWriter = New StreamWriter(FilePath)

                    ' The header goes into the builder before the loop, so it is written to the
                    ' file together with the first record.
                    sb.AppendLine(HeaderAdif())

                    FW.PB1.Style = ProgressBarStyle.Blocks
                    FW.PB1.Maximum = NTotQso ' setting the number of repetitions
                    For Each dr As DataRow In DATA.Rows
                        FW.PB1.PerformStep()
                        Application.DoEvents()

                        Award = String.Empty
                        SubMode = String.Empty
                        Mode = String.Empty
                        ' When TraslateModeEsport returns a value, that value becomes MODE and the
                        ' stored MODO becomes SUBMODE. When it returns an empty string, the stored
                        ' MODO is used as MODE and SUBMODE stays empty.
                        Mode = TraslateModeEsport(CType(dr("MODO") & "", String))
                        If Mode <> "" Then
                            SubMode = CType(dr("MODO") & "", String)
                        Else
                            Mode = CType(dr("MODO") & "", String)
                        End If

                        ' DV overrides both fields, giving MODE DIGITALVOICE with an empty
                        ' SUBMODE.
                        If Mode = "DV" Then
                            Mode = "DIGITALVOICE"
                            SubMode = ""
                        End If

                        band = TraslateBandEsport(dr("BANDA").ToString)
                        ' The length counts the trimmed text so it matches the value written; for
                        ' example, "IK0ABC " gives <CALL:6>IK0ABC.
                        sb.AppendLine("<CALL:" & dr("CALLSIGN").ToString.Trim.Length & ">" & dr("CALLSIGN").ToString.Trim)
                        If dr("CALLSIGN2") & "" <> "" Then
                            sb.AppendLine("<WKD:" & dr("CALLSIGN2").ToString.Trim.Length & ">" & dr("CALLSIGN2").ToString.Trim)
                        End If
                        sb.AppendLine("<QSO_DATE:8>" & CDate(dr("DATAUTC")).ToString("yyyyMMdd"))
                        sb.AppendLine("<TIME_ON:6>" & CDate(dr("DATAUTC")).ToString("HHmmss"))

                        If IsDate(dr("DATAUTCOFF")) Then
                            sb.AppendLine("<TIME_OFF:6>" & CDate(dr("DATAUTCOFF")).ToString("HHmmss"))
                        Else
                            ' Without a valid off time, TIME_OFF is one minute after TIME_ON. Only
                            ' the time is kept, so a start at 23:59:30 yields 000030 while
                            ' QSO_DATE stays on the start date.
                            sb.AppendLine("<TIME_OFF:6>" & CDate(dr("DATAUTC")).AddMinutes(1).ToString("HHmmss"))
                        End If


                        sb.AppendLine("<MODE:" & Mode.Length & ">" & Mode)
                        ' SUBMODE is written even when empty, as <SUBMODE:0>.
                        sb.AppendLine("<SUBMODE:" & SubMode.Length & ">" & SubMode)
                        sb.AppendLine("<BAND:" & band.Length & ">" & band)
                        ' When an award field is chosen, COMMENT carries the award value instead
                        ' of the log comment, and rows with an empty award value get no COMMENT at
                        ' all. DCI, EURA, DAI, WFF and IFFA are written bare; any other field is
                        ' prefixed, so field "WAB" with value "SU12" gives "WAB-SU12".
                        If ParAwardField <> "" Then
                            If NTV(dr(ParAwardField), "") <> "" Then
                                Select Case ParAwardField
                                    Case "DCI", "EURA", "DAI", "WFF", "IFFA"
                                        Award = dr(ParAwardField)
                                    Case Else
                                        Award = ParAwardField & "-" & dr(ParAwardField)


                                End Select

                                sb.AppendLine("<COMMENT:" & Award.Length & ">" & Award)
                            End If
                        Else
                            sb.AppendLine("<COMMENT:" & dr("COMMENT").ToString.Length & ">" & dr("COMMENT"))
                        End If

                        sb.AppendLine("<NAME:" & dr("NAMEOM").ToString.Length & ">" & dr("NAMEOM"))
                        sb.AppendLine("<QTH:" & dr("QTH").ToString.Trim.Length & ">" & dr("QTH").ToString.Trim)

                        ' Expeditioner logs skip IOTA, CNTY and STATE.
                        If ParLog.TIPOLOG <> TipoLOG.EXPEDITIONER Then

                            If dr("IOTA_REF") & "" <> "" Then
                                sb.AppendLine("<IOTA:" & dr("IOTA_REF").ToString.Length & ">" & dr("IOTA_REF"))
                            End If


                            If dr("COUNTY") & "" <> "" Then
                                ' Each "-" is replaced by "," one for one, so the length taken
                                ' from the original string still matches.
                                sb.AppendLine("<CNTY:" & dr("COUNTY").ToString.Length & ">" & dr("COUNTY").ToString.Replace("-", ","))
                            End If


                            If ((dr("WAS") & "").ToString.Contains("[")) Then
                                ' Takes the text between the leading character and the first "]";
                                ' for example, "[NY] New York" has "]" at index 3, so Substring(1,
                                ' 2) gives "NY".
                                Award = dr("WAS").ToString.Substring(1, dr("WAS").ToString.IndexOf("]") - 1)
                                sb.AppendLine("<STATE:" & Award.Length & ">" & Award)
                            End If


                        End If

                        ' These fields are always written, so an empty column gives a zero-length
                        ' tag.
                        sb.AppendLine("<DXCC:" & dr("CODEDXCC").ToString.Length & ">" & dr("CODEDXCC"))
                        sb.AppendLine("<CONT:" & dr("WAC").ToString.Length & ">" & dr("WAC"))
                        sb.AppendLine("<CQZ:" & dr("WAZ").ToString.Length & ">" & dr("WAZ"))
                        sb.AppendLine("<ITUZ:" & dr("ITU").ToString.Length & ">" & dr("ITU"))
                        sb.AppendLine("<PFX:" & dr("WPX").ToString.Length & ">" & dr("WPX"))
                        sb.AppendLine("<RST_SENT:" & dr("RSTs").ToString.Length & ">" & dr("RSTs"))
                        sb.AppendLine("<RST_RCVD:" & dr("RSTr").ToString.Length & ">" & dr("RSTr"))

                        ' TraslateModeQsl gets the row and the same builder, so anything it
                        ' appends lands inside this record.
                        TraslateModeQsl(dr, sb)

                        ' The lower-case names here still find the eQSLr/eQSLs/lotwQSLr/lotwQSLs
                        ' columns, because DataRow lookup by name ignores case.
                        If dr("eqslr") & "" <> "" Then
                            sb.AppendLine("<EQSL_QSL_RCVD:" & dr("eqslr").ToString.Length & ">" & dr("eqslr"))
                        End If
                        If dr("eqsls") & "" <> "" Then
                            sb.AppendLine("<EQSL_QSL_SENT:" & dr("eqsls").ToString.Length & ">" & dr("eqsls"))
                        End If
                        If dr("lotwqslr") & "" <> "" Then
                            sb.AppendLine("<LOTW_QSL_RCVD:" & dr("lotwqslr").ToString.Length & ">" & dr("lotwqslr"))
                        End If
                        If dr("lotwqsls") & "" <> "" Then
                            sb.AppendLine("<LOTW_QSL_SENT:" & dr("lotwqsls").ToString.Length & ">" & dr("lotwqsls"))
                        End If
                        Try
                            ' NTV turns a null into 1/1/1900, which the > 1948 test rejects. If
                            ' CDate throws, the empty Catch drops both QSL dates but keeps the
                            ' record. A failure on dateqslr also skips dateqsls.
                            If CDate(NTV(dr("dateqslr"), #1/1/1900#)).Year > 1948 Then

                                sb.AppendLine("<QSLRDATE:8>" & CDate(dr("dateqslr")).ToString("yyyyMMdd"))
                            End If

                            If CDate(NTV(dr("dateqsls"), #1/1/1900#)).Year > 1948 Then

                                sb.AppendLine("<QSLSDATE:8>" & CDate(dr("dateqsls")).ToString("yyyyMMdd"))
                            End If

                        Catch ex As Exception
                        End Try

                        ' GRIDSQUARE is always written, even as <GRIDSQUARE:0>.
                        sb.AppendLine("<GRIDSQUARE:" & dr("LOCATOR").ToString.Length & ">" & dr("LOCATOR"))

                        If dr("QSL_MANAGER") & "" <> "" Then
                            sb.AppendLine("<QSL_VIA:" & dr("QSL_MANAGER").ToString.Length & ">" & dr("QSL_MANAGER"))
                        End If

                        If NTV(dr("SATNAME"), "") <> "" Then
                            sb.AppendLine("<SAT_NAME:" & dr("SATNAME").Length & ">" & dr("SATNAME"))
                        End If
                        If NTV(dr("SATMODE"), "") <> "" Then
                            sb.AppendLine("<SAT_MODE:" & dr("SATMODE").Length & ">" & dr("SATMODE"))
                        End If


                        If NTV(dr("PROP") & "", "") <> "" Then
                            sb.AppendLine("<PROP_MODE:" & dr("PROP").ToString.Length & ">" & dr("PROP"))
                        End If
                        If NTV(dr("FREQ"), "") <> "" Then
                            sb.AppendLine("<FREQ:" & dr("FREQ").ToString.Length & ">" & dr("FREQ"))
                        End If
                        ' Val of an empty or non-numeric string is 0, so QRB is written only for a
                        ' positive number.
                        If Val(dr("QRB") & "") > 0 Then
                            sb.AppendLine("<QRB:" & dr("QRB").ToString.Length & ">" & dr("QRB"))
                        End If


                        If dr("PWR") & "" <> "" Then
                            sb.AppendLine("<TX_PWR:" & dr("PWR").ToString.Length & ">" & dr("PWR"))
                        End If

                        ' An empty or blank OPERATOR falls back to the log's own call.
                        If String.IsNullOrWhiteSpace(dr("OPERATOR")) Then
                            sb.AppendLine("<OPERATOR:" & ParLog.MYCALL.ToString.Length & ">" & ParLog.MYCALL)
                        Else
                            sb.AppendLine("<OPERATOR:" & dr("OPERATOR").Length & ">" & dr("OPERATOR"))
                        End If

                        ' STATION_CALLSIGN always comes from the log, whatever the row's operator
                        ' is.
                        sb.AppendLine("<STATION_CALLSIGN:" & ParLog.MYCALL.ToString.Length & ">" & ParLog.MYCALL) ' Not mycall of operator!
                        ' A row without its own locator gets the log's locator.
                        If dr("MyLocator") & "" <> "" Then
                            sb.AppendLine("<MY_GRIDSQUARE:" & dr("MyLocator").Length & ">" & dr("MyLocator"))
                        Else
                            sb.AppendLine("<MY_GRIDSQUARE:" & ParLog.LOCATOR.ToString.Length & ">" & ParLog.LOCATOR)
                        End If

                        sb.AppendLine("<EOR>")

                        NQso += 1

                        ' WriteLine adds a newline after the record's last AppendLine, so records
                        ' are separated by a blank line. Clear resets the builder for the next
                        ' row.
                        file.WriteLine(sb.ToString)

                        sb.Clear()
                    Next
                End Using
                ' FW is set to Nothing here, so the check after End If does not dispose it a
                ' second time on the success path.
                If FW IsNot Nothing Then
                    FW.Dispose()
                    FW = Nothing
                End If

                MsgBox(NQso & " Qso " & GetResource("MsgExportSuccess") & vbCrLf & FilePath, vbInformation)
            End If
            If FW IsNot Nothing Then
                FW.Dispose()
            End If
            ' The DataTable is disposed only when no exception occurred.
            DATA.Dispose()

        Catch ex As Exception
            ' On any exception, the Using block has already closed the writer. The progress form
            ' is disposed and the message is shown, so a file may be left partly written.
            If FW IsNot Nothing Then
                FW.Dispose()
            End If

            MessageBox.Show(ex.Message, "ERROR")
        End Try
    End Sub


End Class
