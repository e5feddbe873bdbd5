' Copies the QSO rows picked by a caller-supplied query into a newly registered log.
' CreaLogFiltrato fills a DataSet from ObjConDBLog with that query and reads the source log's
' settings through GetMyVistaData. It then inserts a row for the destination log into viste, maps
' each selected row onto a QSOLOG record and passes it to WriteNewQso. A FormWaiting progress bar
' steps once per row while the copy runs. Every outcome is returned as a SqlState value, and no
' exception leaves the method.
Imports System.Data.OleDb
Imports ADODB
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.GZip
Imports System.Data.SqlClient
Imports PrjHamlibDLL
Imports CompLib.TxtFileUtf8

Partial Public Class ClassBBlogger
    ''' <summary>
    ''' Trasferisce QSO dalla chiave log verso la chiave dest log con query di Filter
    ''' </summary>
    ''' <param name="nLogSource">Call a cui appartiene il log Source</param>
    ''' <param name="nLogDest">Call a cui appartiene il log Destinazione</param>
    ''' <param name="queryFilter">query with join Select on mylog where ........</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreaLogFiltrato(nLogSource As String, nLogDest As String, queryFilter As String) As SqlState
        ' stato starts as ExecSqlOK and is overwritten only by the failure branches below.
        Dim stato As SqlState = SqlState.ExecSqlOK

        Dim ds As New DataSet
        ' The waiting form is created outside the Try so the Close and Dispose at the end run on
        ' every path, although it is shown only when rows are actually copied.
        Dim frm As New FormWaiting
        Try
            Dim query As String = ""

            ' LOAD QSO from mylog 
            Using cmd As New OleDbCommand(queryFilter, ObjConDBLog)
                Dim OleAdapter As New OleDbDataAdapter(cmd)
                OleAdapter.Fill(ds, "mylog")
                OleAdapter.Dispose()
            End Using

            ' Tables(0) is the "mylog" table filled above. When the query matches nothing, no
            ' destination log is created and ExecSqlUnknow is returned.
            If ds.Tables(0).Rows.Count > 0 Then
                ' The new log takes its callsign, log type, award reference and portable flag from
                ' the source log, and only the log name comes from nLogDest.
                Dim VLOG As VISTALOG = GetMyVistaData(nLogSource)

                ' CREATE LOG in viste
                query = "INSERT INTO viste ("
                query += "mycall,"
                query += "logname,"
                query += "tipolog,"
                query += "awd_ref,"
                query += "awd_enum"
                query += ") VALUES ("

                ' Text values are passed through CTsql, while TIPOLOG is concatenated directly
                ' into the VALUES list.
                query += CTsql(VLOG.MYCALL) & ","
                query += CTsql(nLogDest) & ","
                query += VLOG.TIPOLOG & ","
                query += CTsql(VLOG.AWD_REF) & ","
                ' The Portable boolean is stored in the awd_enum column as "1" or "0".
                query += CTsql(IIf(VLOG.Portable, "1", "0")) & ")"

                ' Every non-OK result of the insert is reported as ExecSqlDuplicate, and in that
                ' case no QSO is copied.
                If ExecSqlOnDBLog(query) = SqlState.ExecSqlOK Then
                    ' POST INTO MYLOG
                    Dim rec As QSOLOG = Nothing
                    frm.Show()
                    frm.PB1.Style = ProgressBarStyle.Blocks
                    ' Maximum is set to the number of selected rows, and PerformStep is called
                    ' once per row.
                    frm.PB1.Maximum = ds.Tables(0).Rows.Count
                    For Each row As DataRow In ds.Tables(0).Rows
                        frm.PB1.PerformStep()
                        ' DoEvents lets the waiting form repaint inside this long loop, and it
                        ' also lets other queued UI events run partway through the copy.
                        Application.DoEvents()

                        ' The same rec variable is reused for every row, so ClearQSO is called
                        ' with it and VLOG before each row's fields are assigned.
                        ClearQSO(rec, VLOG)
                        rec.MYCALL = VLOG.MYCALL
                        ' LOGNAME is the destination name, so each copied QSO is attached to the
                        ' new log rather than the source one.
                        rec.LOGNAME = nLogDest

                        rec.TIPO_LOG = CType(row.Item("tipo_log"), TipoLOG)
                        ' Appending "" turns a DBNull column into an empty string. The same
                        ' pattern is used for all the plain text columns below.
                        rec.CALLSIGN = row.Item("CALLSIGN") & ""
                        rec.CALLSIGN2 = row.Item("CALLSIGN2") & ""
                        ' DATAUTC has no null handling, so a row without a start time makes CDate
                        ' throw and the whole call returns ExecSqlError.
                        rec.DATAUTC_ON = CDate(row("DATAUTC"))
                        If Not IsDBNull(row("DATAUTCOFF")) Then
                            rec.DATAUTC_OFF = CDate(row("DATAUTCOFF"))
                        Else
                            ' A missing end time is derived from the start: a QSO starting at
                            ' 14:30 gets 14:31 as DATAUTC_OFF.
                            rec.DATAUTC_OFF = rec.DATAUTC_ON.AddMinutes(1)
                        End If
                        rec.MODO = row.Item("MODO") & ""
                        rec.BANDA = row.Item("BANDA") & ""
                        rec.QTH = row.Item("QTH") & ""
                        rec.DXCC = row.Item("DXCC") & ""
                        rec.WAC = row.Item("WAC") & ""
                        rec.WAZ = row.Item("WAZ") & ""
                        rec.ITU = row.Item("ITU") & ""
                        rec.NAMEOM = row.Item("NAMEOM") & ""
                        rec.WPX = row.Item("WPX") & ""
                        ' Val takes the leading numeric part of the value, so "291" gives 291.
                        rec.CODEDXCC = Val(row.Item("CODEDXCC"))
                        rec.ID_PFX = row.Item("ID_PFX") & ""
                        rec.QSLs = row.Item("QSLs") & ""
                        rec.QSLr = row.Item("QSLr") & ""
                        rec.RSTs = row.Item("RSTs") & ""
                        rec.RSTr = row.Item("RSTr") & ""
                        ' The top-level EURA is always blanked, while the EURA award reference is
                        ' still copied into REF_AWD further down.
                        rec.EURA = ""
                        ' Null eQSL and LoTW flags default to "N" through NTV. For the sent eQSL
                        ' flag, the next line also turns an empty string into "N".
                        rec.eQslr = NTV(row.Item("Eqslr"), "N")
                        rec.eQsls = NTV(row.Item("Eqsls"), "N")
                        If rec.eQsls = "" Then rec.eQsls = "N"
                        rec.LotwQslr = NTV(row.Item("lotwqslr"), "N")
                        rec.LotwQsls = NTV(row.Item("lotwqsls"), "N")
                        ' The two QSL dates are converted in their own Try. If either conversion
                        ' fails, both fields are set to 1900-01-01, even when one of them was
                        ' valid.
                        Try
                            rec.DateQSLs = NTV(row.Item("dateqsls"), #1900-01-01#)
                            rec.DateQSLr = NTV(row.Item("dateqslr"), #1900-01-01#)
                        Catch ex As Exception
                            rec.DateQSLs = #1900-01-01#
                            rec.DateQSLr = #1900-01-01#
                        End Try
                        rec.COMMENT = row.Item("COMMENT") & ""
                        rec.LOCATOR = row.Item("LOCATOR") & ""
                        rec.QSL_MANAGER = row.Item("QSL_MANAGER") & ""
                        ' The column names differ from the field names here: prop fills
                        ' PROPAGAZIONE, and further down IOTA_ISL fills IOTA_GROUP.
                        rec.PROPAGAZIONE = row.Item("prop") & ""
                        rec.PWR = row.Item("PWR") & ""
                        ' A null QRB becomes 0 before Val converts it.
                        rec.QRB = Val(NTV(row.Item("QRB"), 0))
                        rec.FREQ = row.Item("FREQ") & ""
                        rec.SATNAME = row.Item("SATNAME") & ""
                        rec.SATMODE = row.Item("SATMODE") & ""
                        rec.IOTA_REF = row.Item("IOTA_REF") & ""
                        rec.IOTA_GROUP = row.Item("IOTA_ISL") & ""
                        rec.ISLAND_ID = row.Item("ISLAND_ID") & ""


                        ' Each award reference column is copied into the REF_AWD field of the same
                        ' name, so the filter query must select all of these columns.
                        rec.REF_AWD.DAI = row.Item("DAI") & ""
                        rec.REF_AWD.DCI = row.Item("DCI") & ""
                        rec.REF_AWD.MIA = row.Item("MIA") & ""
                        rec.REF_AWD.IOCA = row.Item("IOCA") & ""
                        rec.REF_AWD.OBLAST = row.Item("OBLAST") & ""
                        rec.REF_AWD.DOK = row.Item("DOK") & ""
                        rec.REF_AWD.COUNTY = row.Item("COUNTY") & ""
                        rec.REF_AWD.CORA = row.Item("CORA") & ""
                        rec.REF_AWD.H26 = row.Item("H26") & ""
                        rec.REF_AWD.WAIP = row.Item("WAIP") & ""
                        rec.REF_AWD.DDFM = row.Item("DDFM") & ""
                        rec.REF_AWD.DPF = row.Item("DPF") & ""
                        rec.REF_AWD.IIA = row.Item("IIA") & ""
                        rec.REF_AWD.RDA = row.Item("RDA") & ""
                        rec.REF_AWD.WAJA = row.Item("WAJA") & ""
                        rec.REF_AWD.JCC = row.Item("JCC") & ""
                        rec.REF_AWD.JCG = row.Item("JCG") & ""
                        rec.REF_AWD.WAS = row.Item("WAS") & ""
                        rec.REF_AWD.POLSKA = row.Item("POLSKA") & ""
                        rec.REF_AWD.SP_POWIAT = row.Item("SP_POWIAT") & ""
                        rec.REF_AWD.C19D = row.Item("C19D") & ""
                        rec.REF_AWD.TRA = row.Item("TRA") & ""
                        rec.REF_AWD.WACE = row.Item("WACE") & ""
                        rec.REF_AWD.WABRA = row.Item("WABRA") & ""
                        rec.REF_AWD.CCC = row.Item("CCC") & ""
                        rec.REF_AWD.WAU = row.Item("WAU") & ""
                        rec.REF_AWD.URDA = row.Item("URDA") & ""
                        rec.REF_AWD.CDM = row.Item("CDM") & ""
                        rec.REF_AWD.IOSA = row.Item("IOSA") & ""
                        rec.REF_AWD.LIGHTHOUSES = row.Item("LIGHTHOUSES") & ""
                        rec.REF_AWD.DLI = row.Item("DLI") & ""
                        rec.REF_AWD.DCIN = row.Item("DCIN") & ""
                        rec.REF_AWD.DCS = row.Item("DCS") & ""
                        rec.REF_AWD.TPEA = row.Item("TPEA") & ""
                        rec.REF_AWD.WASL = row.Item("WASL") & ""
                        rec.REF_AWD.BCA = row.Item("BCA") & ""
                        rec.REF_AWD.DCE = row.Item("DCE") & ""
                        rec.REF_AWD.DIE = row.Item("DIE") & ""
                        rec.REF_AWD.DME = row.Item("DME") & ""
                        rec.REF_AWD.DFCF = row.Item("DFCF") & ""
                        rec.REF_AWD.DIEI = row.Item("DIEI") & ""
                        rec.REF_AWD.DIA = row.Item("DIA") & ""
                        rec.REF_AWD.GIA = row.Item("GIA") & ""
                        rec.REF_AWD.DIFM = row.Item("DIFM") & ""
                        rec.REF_AWD.CANADAWARD = row.Item("CANADAWARD") & ""
                        rec.REF_AWD.CISA = row.Item("CISA") & ""
                        rec.REF_AWD.USISL = row.Item("USISL") & ""

                        rec.REF_AWD.COTA_RUSSIA = row.Item("COTA_RUSSIA") & ""
                        rec.REF_AWD.GCOTA = row.Item("GCOTA") & ""
                        rec.REF_AWD.CASHOTA = row.Item("CASHOTA") & ""
                        rec.REF_AWD.WFF = row.Item("WFF") & ""
                        rec.REF_AWD.WALA = row.Item("WALA") & ""
                        rec.REF_AWD.WANCA = row.Item("WANCA") & ""
                        rec.REF_AWD.HOLYLAND = row.Item("HOLYLAND") & ""

                        rec.REF_AWD.WASA = row.Item("WASA") & ""
                        rec.REF_AWD.SCA = row.Item("SCA") & ""
                        rec.REF_AWD.IFFA = row.Item("IFFA") & ""
                        rec.REF_AWD.DMI = row.Item("DMI") & ""
                        rec.REF_AWD.EURA = row.Item("EURA") & ""
                        rec.REF_AWD.WAB_SQ = row.Item("WAB_SQ") & ""
                        rec.REF_AWD.WABP = row.Item("WABP") & ""

                        rec.REF_AWD.RAAG = row.Item("RAAG") & ""
                        rec.REF_AWD.CCA = row.Item("CCA") & ""
                        rec.REF_AWD.WAHUC = row.Item("WAHUC") & ""
                        rec.REF_AWD.WLOTA = row.Item("WLOTA") & ""
                        rec.REF_AWD.SCOTIA = row.Item("SCOTIA") & ""
                        rec.REF_AWD.SOTA = row.Item("SOTA") & ""
                        rec.REF_AWD.JIA = row.Item("JIA") & ""
                        rec.REF_AWD.RRA = row.Item("RRA") & ""

                        rec.REF_AWD.PIP_PORTUGAL = row.Item("PIP_PORTUGAL") & ""
                        rec.REF_AWD.DIP = row.Item("DIP") & ""
                        rec.REF_AWD.DIFO = row.Item("DIFO") & ""
                        rec.REF_AWD.SPIA = row.Item("SPIA") & ""
                        rec.REF_AWD.ATDA = row.Item("ATDA") & ""
                        rec.REF_AWD.ROMANIA = row.Item("ROMANIA") & ""
                        rec.REF_AWD.DAV = row.Item("DAV") & ""

                        rec.REF_AWD.WVA = row.Item("WVA") & ""
                        rec.REF_AWD.DAS = row.Item("DAS") & ""
                        rec.REF_AWD.DAIN = row.Item("DAIN") & ""
                        rec.REF_AWD.PGA = row.Item("PGA") & ""
                        rec.REF_AWD.GIOTA = row.Item("GIOTA") & ""
                        rec.REF_AWD.DVGE = row.Item("DVGE") & ""
                        rec.REF_AWD.WCA = row.Item("WCA") & ""
                        rec.REF_AWD.OK_COUNTIES_AWARD = row.Item("OK_COUNTIES_AWARD") & ""

                        rec.REF_AWD.SLOVENSKO = row.Item("SLOVENSKO") & ""
                        rec.REF_AWD.COTA_9A = row.Item("COTA_9A") & ""
                        rec.REF_AWD.CCA_OK = row.Item("CCA_OK") & ""
                        rec.REF_AWD.SCA_OM = row.Item("SCA_OM") & ""
                        rec.REF_AWD.S5_WCA = row.Item("S5_WCA") & ""
                        rec.REF_AWD.ZWP = row.Item("ZWP") & ""
                        rec.REF_AWD.RHO = row.Item("RHO") & ""
                        rec.REF_AWD.COTA_YL = row.Item("COTA_YL") & ""

                        rec.REF_AWD.DCFP = row.Item("DCFP") & ""
                        rec.REF_AWD.DMHP = row.Item("DMHP") & ""
                        rec.REF_AWD.IDES = row.Item("IDES") & ""
                        rec.REF_AWD.ASC_AWARD = row.Item("ASC_AWARD") & ""
                        rec.REF_AWD.IIA_NEW = row.Item("IIA_NEW") & ""
                        rec.REF_AWD.LDK = row.Item("LDK") & ""
                        rec.REF_AWD.DMF = row.Item("DMF") & ""
                        rec.REF_AWD.DPI = row.Item("DPI") & ""

                        rec.REF_AWD.WHSA = row.Item("WHSA") & ""
                        rec.REF_AWD.WAIL = row.Item("WAIL") & ""
                        rec.REF_AWD.DIA_IT = row.Item("DIA_IT") & ""
                        rec.REF_AWD.DVR = row.Item("DVR") & ""
                        rec.REF_AWD.DEE = row.Item("DEE") & ""
                        rec.REF_AWD.EUCC = row.Item("EUCC") & ""

                        ' Each record is written as soon as it is built. If a later row fails, the
                        ' rows before it stay in the destination log and viste keeps the new log
                        ' entry.
                        WriteNewQso(rec, False, False, False)
                    Next
                Else
                    stato = SqlState.ExecSqlDuplicate
                End If
            Else
                ' ExecSqlUnknow here means only that the filter query returned no rows.
                stato = SqlState.ExecSqlUnknow
            End If

        Catch ex As Exception
            ' Any exception from loading, inserting or mapping ends up here as ExecSqlError, and
            ' the exception details are not passed back to the caller.
            stato = SqlState.ExecSqlError
        End Try
        ' Closing the form here covers the success path, both failure states and the exception
        ' path.
        frm.Close()
        frm.Dispose()

        Return stato

    End Function

End Class
