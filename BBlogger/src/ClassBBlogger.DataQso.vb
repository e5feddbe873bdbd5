' Loads a single contact from the mylog table, left-joined to eqsl on eqsl.eid, and copies each
' column into a QSOLOG record that is returned to the caller. GetDataQSo builds the query, reads
' it through OpenReaderOnDataBase and maps every column, putting defaults in place of DBNull and
' of columns an older table may lack. A DCE reference that starts with "DCE" is passed through
' ClassAward.CheckExactDCE and written back to mylog, so a read can also update the database. When
' BBL.ListOfMyAwards holds entries, the record is finally handed to GetDataMyAwardsQSo.
Imports System.Data.OleDb
Imports System.Threading
Imports MailKit.Net.Imap
Imports MimeKit

Partial Public Class ClassBBlogger

    ''' <summary>
    ''' Returns a QSOLOG for the mylog row whose ID equals Parid. If no row matches, or an error is
    ''' caught, the object created at the start comes back only partly filled or left at its QSOLOG
    ''' defaults.
    ''' </summary>
    Public Function GetDataQSo(Parid As Integer, Optional retry As Int16 = 0) As QSOLOG

        Dim fQso As QSOLOG
        Dim sql As String

        fQso = New QSOLOG

        Try

            ' Parid is an Integer, so the concatenated WHERE clause can only hold a number. The
            ' left join keeps the mylog row even when eqsl has no match; the eqsl columns then
            ' read as DBNull.
            sql = "SELECT * FROM mylog"
            sql += " left join eqsl on eqsl.eid=mylog.id"
            sql += " WHERE mylog.ID=" & Parid
            Dim dr As OleDbDataReader = Nothing
            ' dr starts as Nothing and is read, closed and cleared only when OpenReaderOnDataBase
            ' reports ExecSqlOK. Any other state skips the mapping and leaves fQso at its
            ' defaults.
            If OpenReaderOnDataBase(sql, dr) = SqlState.ExecSqlOK Then
                If dr.HasRows Then
                    ' Each field is reassigned on every row, so if the join returns several eqsl
                    ' rows for one ID, the last row read supplies the values.
                    While dr.Read()
                        ' ID, mycall, logname, tipo_log and DATAUTC are assigned with no DBNull
                        ' check. The code treats these columns as always filled.
                        fQso.ID = dr.Item("ID")
                        fQso.MYCALL = dr.Item("mycall")
                        ' MYLOCATOR and OPERATOR are tested with IsDBNull and fall back to an
                        ' empty string.
                        If Not IsDBNull(dr.Item("MYLOCATOR")) Then
                            fQso.MyLocator = dr.Item("MYLOCATOR")

                        Else
                            fQso.MyLocator = ""
                        End If

                        If Not IsDBNull(dr.Item("OPERATOR")) Then
                            fQso.Operatore = dr.Item("OPERATOR")

                        Else
                            fQso.Operatore = ""
                        End If

                        fQso.LOGNAME = dr.Item("logname")
                        fQso.TIPO_LOG = dr.Item("tipo_log")
                        ' Appending "" turns a DBNull column into an empty string in VB, so text
                        ' fields never receive DBNull. The same pattern is used for most columns
                        ' below.
                        fQso.CALLSIGN = dr.Item("CALLSIGN") & ""
                        fQso.CALLSIGN2 = dr.Item("CALLSIGN2") & ""
                        fQso.DATAUTC_ON = dr.Item("DATAUTC")

                        ' A missing close time is set to one minute after the start. For example,
                        ' DATAUTC 10:00 with a null DATAUTCOFF gives DATAUTC_OFF 10:01.
                        If Not IsDBNull(dr.Item("DATAUTCOFF")) Then
                            fQso.DATAUTC_OFF = dr.Item("DATAUTCOFF")
                        Else
                            'se non trovo la chiusura del qso allora è di 1 minuto !
                            fQso.DATAUTC_OFF = fQso.DATAUTC_ON.AddMinutes(1)
                        End If

                        fQso.MODO = dr.Item("MODO") & ""
                        fQso.BANDA = dr.Item("BANDA") & ""
                        fQso.QTH = dr.Item("QTH") & ""
                        fQso.DXCC = dr.Item("DXCC") & ""
                        fQso.WAC = dr.Item("WAC") & ""
                        fQso.WAZ = dr.Item("WAZ") & ""
                        fQso.ITU = dr.Item("ITU") & ""
                        fQso.NAMEOM = dr.Item("NAMEOM") & ""
                        fQso.WPX = dr.Item("WPX") & ""
                        ' Val turns the text into a number and yields 0 for an empty CODEDXCC, so
                        ' a null code becomes 0.
                        fQso.CODEDXCC = Val(dr.Item("CODEDXCC") & "")
                        fQso.ID_PFX = dr.Item("ID_PFX") & ""
                        fQso.QSLs = dr.Item("QSLs") & ""
                        fQso.QSLr = dr.Item("QSLr") & ""
                        fQso.RSTs = dr.Item("RSTs") & ""
                        fQso.RSTr = dr.Item("RSTr") & ""
                        '20200514
                        fQso.eQslr = dr.Item("Eqslr") & ""
                        fQso.ClubLogQslr = dr.Item("ClubLogQslr") & ""
                        ' The top-level EURA is always set to "?". The EURA column read further
                        ' down goes only into REF_AWD.EURA.
                        fQso.EURA = "?"
                        ' The eQSL received and sent flags are normalised so that both null and
                        ' empty become "N".
                        If fQso.eQslr = "" Then
                            fQso.eQslr = "N"
                        End If

                        fQso.eQsls = dr.Item("Eqsls") & ""
                        If fQso.eQsls = "" Then
                            fQso.eQsls = "N"
                        End If
                        ' END 20200514
                        fQso.LotwQslr = NTV(dr.Item("lotwqslr"), "N")
                        ' NTV is given "N" as the fallback for the LotW flags, and a value that is
                        ' still empty is also forced to "N". Both LotW fields end up non-empty.
                        If fQso.LotwQslr = "" Then
                            fQso.LotwQslr = "N"
                        End If
                        fQso.LotwQsls = NTV(dr.Item("lotwqsls"), "N")
                        If fQso.LotwQsls = "" Then
                            fQso.LotwQsls = "N"
                        End If
                        fQso.Hrdnet = dr.Item("hrdnet") & ""
                        fQso.ENZOLOG = dr.Item("enzolog") & ""
                        fQso.CLUBLOG = dr.Item("clublog") & ""

                        ' OleDbDataReader.Item throws when a column name is not in the result. On
                        ' tables without these date columns, the catch sets both dates to
                        ' 1900-01-01, the same value used for null.
                        Try
                            ' NEW VERSION OF TABLE NO DATEQSLS,DATEQSLR AND EQAMESS just legacy
                            fQso.DateQSLs = NTV(dr.Item("dateqsls"), CDate("1900-01-01"))
                            fQso.DateQSLr = NTV(dr.Item("dateqslr"), CDate("1900-01-01"))
                        Catch ex As Exception
                            fQso.DateQSLs = CDate("1900-01-01")
                            fQso.DateQSLr = CDate("1900-01-01")

                        End Try

                        ' If QSLsByEmail is null, NTV receives the 1900-01-01 fallback. If the
                        ' column is absent, the exception is swallowed and QSlsByEmail keeps
                        ' whatever value QSOLOG started with.
                        Try
                            fQso.QSlsByEmail = NTV(dr.Item("QSLsByEmail"), CDate("1900-01-01"))
                        Catch ex As Exception
                        End Try


                        fQso.COMMENT = dr.Item("COMMENT") & ""
                        fQso.LOCATOR = dr.Item("LOCATOR") & ""
                        fQso.QSL_MANAGER = dr.Item("QSL_MANAGER") & ""
                        fQso.PROPAGAZIONE = dr.Item("prop") & ""
                        fQso.PWR = dr.Item("PWR") & ""
                        ' QRB goes through NTV with 0 and then Val, so both a null and a
                        ' non-numeric value end up as a number.
                        fQso.QRB = Val(NTV(dr.Item("QRB"), 0))
                        fQso.FREQ = dr.Item("FREQ") & ""
                        '------------------------------- NEW FIELDS FOR OLD LOGS
                        fQso.SATNAME = dr.Item("SATNAME") & ""
                        fQso.SATMODE = dr.Item("SATMODE") & ""
                        fQso.IOTA_REF = dr.Item("IOTA_REF") & ""
                        fQso.IOTA_GROUP = dr.Item("IOTA_ISL") & ""
                        fQso.ISLAND_ID = dr.Item("ISLAND_ID") & ""
                        ' Every award reference column is copied into REF_AWD as text, with null
                        ' becoming an empty string. Any of these columns missing from the table
                        ' makes Item throw, and the outer catch then shows the message.
                        fQso.REF_AWD.DAI = dr.Item("DAI") & ""
                        fQso.REF_AWD.DCI = dr.Item("DCI") & ""
                        fQso.REF_AWD.MIA = dr.Item("MIA") & ""
                        fQso.REF_AWD.IOCA = dr.Item("IOCA") & ""
                        fQso.REF_AWD.OBLAST = dr.Item("OBLAST") & ""
                        fQso.REF_AWD.DOK = dr.Item("DOK") & ""
                        fQso.REF_AWD.COUNTY = dr.Item("COUNTY") & ""
                        fQso.REF_AWD.CORA = dr.Item("CORA") & ""
                        fQso.REF_AWD.H26 = dr.Item("H26") & ""
                        fQso.REF_AWD.WAIP = dr.Item("WAIP") & ""
                        fQso.REF_AWD.DDFM = dr.Item("DDFM") & ""
                        fQso.REF_AWD.DPF = dr.Item("DPF") & ""
                        fQso.REF_AWD.IIA = dr.Item("IIA") & ""
                        fQso.REF_AWD.RDA = dr.Item("RDA") & ""
                        fQso.REF_AWD.WAJA = dr.Item("WAJA") & ""
                        fQso.REF_AWD.JCC = dr.Item("JCC") & ""
                        fQso.REF_AWD.JCG = dr.Item("JCG") & ""
                        fQso.REF_AWD.WAS = dr.Item("WAS") & ""
                        fQso.REF_AWD.POLSKA = dr.Item("POLSKA") & ""
                        fQso.REF_AWD.SP_POWIAT = dr.Item("SP_POWIAT") & ""
                        fQso.REF_AWD.C19D = dr.Item("C19D") & ""
                        fQso.REF_AWD.TRA = dr.Item("TRA") & ""
                        fQso.REF_AWD.WACE = dr.Item("WACE") & ""
                        fQso.REF_AWD.WABRA = dr.Item("WABRA") & ""
                        fQso.REF_AWD.CCC = dr.Item("CCC") & ""
                        fQso.REF_AWD.WAU = dr.Item("WAU") & ""
                        fQso.REF_AWD.URDA = dr.Item("URDA") & ""
                        fQso.REF_AWD.CDM = dr.Item("CDM") & ""
                        fQso.REF_AWD.IOSA = dr.Item("IOSA") & ""
                        fQso.REF_AWD.LIGHTHOUSES = dr.Item("LIGHTHOUSES") & ""
                        fQso.REF_AWD.DLI = dr.Item("DLI") & ""
                        fQso.REF_AWD.DCIN = dr.Item("DCIN") & ""
                        fQso.REF_AWD.DCS = dr.Item("DCS") & ""
                        fQso.REF_AWD.TPEA = dr.Item("TPEA") & ""
                        fQso.REF_AWD.WASL = dr.Item("WASL") & ""
                        fQso.REF_AWD.BCA = dr.Item("BCA") & ""
                        fQso.REF_AWD.DCE = dr.Item("DCE") & ""
                        fQso.REF_AWD.DIE = dr.Item("DIE") & ""
                        fQso.REF_AWD.DME = dr.Item("DME") & ""
                        fQso.REF_AWD.DFCF = dr.Item("DFCF") & ""
                        fQso.REF_AWD.DIEI = dr.Item("DIEI") & ""
                        fQso.REF_AWD.DIA = dr.Item("DIA") & ""
                        fQso.REF_AWD.GIA = dr.Item("GIA") & ""
                        fQso.REF_AWD.DIFM = dr.Item("DIFM") & ""
                        fQso.REF_AWD.CANADAWARD = dr.Item("CANADAWARD") & ""
                        fQso.REF_AWD.CISA = dr.Item("CISA") & ""
                        fQso.REF_AWD.USISL = dr.Item("USISL") & ""
                        fQso.REF_AWD.COTA_RUSSIA = dr.Item("COTA_RUSSIA") & ""
                        fQso.REF_AWD.GCOTA = dr.Item("GCOTA") & ""
                        fQso.REF_AWD.CASHOTA = dr.Item("CASHOTA") & ""
                        fQso.REF_AWD.WFF = dr.Item("WFF") & ""
                        fQso.REF_AWD.WALA = dr.Item("WALA") & ""
                        fQso.REF_AWD.WANCA = dr.Item("WANCA") & ""
                        fQso.REF_AWD.HOLYLAND = dr.Item("HOLYLAND") & ""
                        fQso.REF_AWD.WASA = dr.Item("WASA") & ""
                        fQso.REF_AWD.SCA = dr.Item("SCA") & ""
                        fQso.REF_AWD.IFFA = dr.Item("IFFA") & ""
                        fQso.REF_AWD.DMI = dr.Item("DMI") & ""
                        fQso.REF_AWD.EURA = dr.Item("EURA") & ""
                        fQso.REF_AWD.WAB_SQ = dr.Item("WAB_SQ") & ""
                        fQso.REF_AWD.WABP = dr.Item("WABP") & ""
                        fQso.REF_AWD.RAAG = dr.Item("RAAG") & ""
                        fQso.REF_AWD.CCA = dr.Item("CCA") & ""
                        fQso.REF_AWD.WAHUC = dr.Item("WAHUC") & ""
                        fQso.REF_AWD.WLOTA = dr.Item("WLOTA") & ""
                        fQso.REF_AWD.SCOTIA = dr.Item("SCOTIA") & ""
                        fQso.REF_AWD.SOTA = dr.Item("SOTA") & ""
                        fQso.REF_AWD.JIA = dr.Item("JIA") & ""
                        fQso.REF_AWD.RRA = dr.Item("RRA") & ""
                        fQso.REF_AWD.PIP_PORTUGAL = dr.Item("PIP_PORTUGAL") & ""
                        fQso.REF_AWD.DIP = dr.Item("DIP") & ""
                        fQso.REF_AWD.DIFO = dr.Item("DIFO") & ""
                        fQso.REF_AWD.SPIA = dr.Item("SPIA") & ""
                        fQso.REF_AWD.ATDA = dr.Item("ATDA") & ""
                        fQso.REF_AWD.ROMANIA = dr.Item("ROMANIA") & ""
                        fQso.REF_AWD.DAV = dr.Item("DAV") & ""
                        fQso.REF_AWD.WVA = dr.Item("WVA") & ""
                        fQso.REF_AWD.DAS = dr.Item("DAS") & ""
                        fQso.REF_AWD.DAIN = dr.Item("DAIN") & ""
                        fQso.REF_AWD.PGA = dr.Item("PGA") & ""
                        fQso.REF_AWD.GIOTA = dr.Item("GIOTA") & ""
                        fQso.REF_AWD.DVGE = dr.Item("DVGE") & ""
                        fQso.REF_AWD.WCA = dr.Item("WCA") & ""
                        fQso.REF_AWD.OK_COUNTIES_AWARD = dr.Item("OK_COUNTIES_AWARD") & ""
                        fQso.REF_AWD.SLOVENSKO = dr.Item("SLOVENSKO") & ""
                        fQso.REF_AWD.COTA_9A = dr.Item("COTA_9A") & ""
                        fQso.REF_AWD.CCA_OK = dr.Item("CCA_OK") & ""
                        fQso.REF_AWD.SCA_OM = dr.Item("SCA_OM") & ""
                        fQso.REF_AWD.S5_WCA = dr.Item("S5_WCA") & ""
                        fQso.REF_AWD.ZWP = dr.Item("ZWP") & ""
                        fQso.REF_AWD.RHO = dr.Item("RHO") & ""
                        fQso.REF_AWD.COTA_YL = dr.Item("COTA_YL") & ""
                        fQso.REF_AWD.DCFP = dr.Item("DCFP") & ""
                        fQso.REF_AWD.DMHP = dr.Item("DMHP") & ""
                        fQso.REF_AWD.IDES = dr.Item("IDES") & ""
                        fQso.REF_AWD.ASC_AWARD = dr.Item("ASC_AWARD") & ""
                        fQso.REF_AWD.IIA_NEW = dr.Item("IIA_NEW") & ""
                        fQso.REF_AWD.LDK = dr.Item("LDK") & ""
                        fQso.REF_AWD.DMF = dr.Item("DMF") & ""
                        fQso.REF_AWD.DPI = dr.Item("DPI") & ""
                        fQso.REF_AWD.WHSA = dr.Item("WHSA") & ""
                        fQso.REF_AWD.WAIL = dr.Item("WAIL") & ""
                        fQso.REF_AWD.DIA_IT = dr.Item("DIA_IT") & ""
                        fQso.REF_AWD.DVR = dr.Item("DVR") & ""
                        fQso.REF_AWD.DEE = dr.Item("DEE") & ""
                        fQso.REF_AWD.EUCC = dr.Item("EUCC") & ""
                    End While
                End If
                ' The reader is closed and released before the DCE update below runs its own SQL
                ' on the log.
                dr.Close()
                dr = Nothing
                Thread.Sleep(1)

            End If
        Catch ex As Exception

            ' Errors are reported in a message box and not rethrown. Execution then continues with
            ' whatever fields were already set.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        If IsNothing(fQso) And retry < 10 Then
            Thread.Sleep(100)
            GetDataQSo = GetDataQSo(Parid, retry + 1)
            Exit Function
        End If

        ' The IsNothing guard avoids calling StartsWith on a DCE reference that was never
        ' assigned. The test is case-sensitive, so only values beginning with uppercase "DCE" are
        ' rechecked.
        If Not IsNothing(fQso.REF_AWD.DCE) Then
            If fQso.REF_AWD.DCE.StartsWith("DCE") Then
                Dim award As New ClassAward
                Dim val As String = award.CheckExactDCE(fQso.REF_AWD.DCE)
                fQso.REF_AWD.DCE = val
                ' The value from CheckExactDCE is stored both in the record and in mylog.dce for
                ' this ID through CTsql and ExecSqlOnDBLog. The update runs on every read where
                ' the reference starts with "DCE", even when the value did not change.
                Dim sqlDce As String = "update mylog set dce=" & CTsql(val) & " where id=" & fQso.ID
                ExecSqlOnDBLog(sqlDce)

            End If
        End If

        ' Award data from GetDataMyAwardsQSo is applied only when BBL.ListOfMyAwards has at least
        ' one entry. With an empty list, that call is skipped entirely.
        If BBL.ListOfMyAwards.Count > 0 Then
            GetDataMyAwardsQSo(fQso)
        End If


        ' The record is returned even when the query failed or matched nothing. Callers cannot
        ' tell these cases apart from the return value alone.
        GetDataQSo = fQso


    End Function


End Class
