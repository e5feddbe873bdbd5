' Finds, for the current call and log, the DXCC entities confirmed through LoTW on the listed
' bands that have no AWDTABLE row marked adxcc='A', and passes them to the status calculations.
' GetTotalDxccNewLotWNotYetCredited runs four passes of the same shape, in order: all modes,
' phone, CW and digital. Each pass gathers the entity codes already marked 'A', then the
' LoTW-confirmed codes, and keeps the codes in the second set but not the first. It joins those
' codes into a comma list, builds a query from it and hands it to the matching
' EsegueCalcoloDxccStatus method with the tag "newlotw". The four passes share one working list
' and one code string, and these are reset between passes.
Imports marconi.QSLNet
Imports MimeKit
Imports System.Data.OleDb
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports BBlogger.CMimeMessage
Imports System.Runtime.InteropServices
Imports BBlogger.cAwardBadge
Imports Microsoft.VisualBasic.FileIO

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each pass has its own reference list (arrListTot160, arrListTotSSB160, arrListTotCW160,
    ''' arrListTotDIGI160). The passes reuse list_TmpCallNewTotUpd and strcodedxcc, so both must be
    ''' cleared before the next pass starts, as is done after each call. Any exception falls into
    ''' the empty Catch, so the method returns without a message and the remaining passes do not
    ''' run.
    ''' </summary>
    Private Sub GetTotalDxccNewLotWNotYetCredited()
        Try
            Dim mytable As DataTable
            Dim arrListTot160 As New ArrayList
            Dim arrListTotSSB160 As New ArrayList
            Dim arrListTotCW160 As New ArrayList
            Dim arrListTotDIGI160 As New ArrayList
            ' Holds the codes confirmed on LoTW that are missing from the current pass's reference
            ' list; cleared before it is reused.
            Dim list_TmpCallNewTotUpd As New ArrayList
            Dim condTmp As String = ""
            Dim strcodedxcc As String = ""
            list_TmpCallNewTotUpd.Clear()

            ' Reference set for the mixed pass: entities with an AWDTABLE row whose adxcc is 'A',
            ' for this call and log, with codes below 900, on the thirteen listed bands. The
            ' condition on AWDTABLE.adxcc drops rows that have no match, so this LEFT JOIN acts as
            ' an inner join.
            condTmp = " SELECT distinct codedxcc FROM mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID"
            condTmp &= " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            condTmp &= " AND AWDTABLE.adxcc='A'"
            condTmp &= " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"

            mytable = New DataTable()
            ' GetTableAwardInLog fills mytable in place with the query result; every call here
            ' passes True as the third argument.
            BBL.GetTableAwardInLog(condTmp, mytable, True)

            If mytable IsNot Nothing Then
                For Each oRow As DataRow In mytable.Rows
                    ' Appending "" turns a DBNull into an empty string, so rows with a null code
                    ' are skipped rather than added.
                    If oRow.Item("codedxcc") & "" <> "" Then
                        arrListTot160.Add(oRow("codedxcc"))
                    End If
                Next
            End If

            mytable.Dispose()
            ' Lets the form handle pending messages between the database queries, so the window
            ' stays responsive.
            Application.DoEvents()

            mytable = New DataTable()
            ' Second query of the pass: entities with at least one QSO whose EQSL row has
            ' lotwqslr='Y', using the same call, log, band and code filters so the two sets can be
            ' compared.
            condTmp = "SELECT distinct mylog.codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            condTmp &= " WHERE mylog.mycall=" & CTsql(VistaLogOM.MYCALL)
            condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            condTmp &= " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            condTmp &= " AND (eqsl.lotwqslr='Y')"

            BBL.GetTableAwardInLog(condTmp, mytable, True)

            If mytable IsNot Nothing Then
                For Each oRow As DataRow In mytable.Rows
                    If oRow.Item("codedxcc") & "" <> "" Then
                        ' ArrayList.Contains uses Equals, so a code counts as already credited
                        ' only when this query's value equals the one read from AWDTABLE. Example:
                        ' a reference list {1, 5} and LoTW rows 1, 5 and 21 leave a working list
                        ' holding only 21.
                        If arrListTot160.Contains(oRow("codedxcc")) = False Then
                            list_TmpCallNewTotUpd.Add(oRow("codedxcc"))
                        End If
                    End If
                Next
            End If

            Application.DoEvents()
            ' Each code is converted to String and followed by a comma, so 21 and 47 become
            ' "21,47,".
            For Each itm As String In list_TmpCallNewTotUpd
                strcodedxcc &= itm & ","
            Next

            ' Drops the trailing comma so the IN clause is well formed: "21,47," becomes "21,47".
            If strcodedxcc.EndsWith(",") Then
                strcodedxcc = strcodedxcc.Substring(0, strcodedxcc.Length - 1)
            End If

            ' With no new codes the string stays empty and the mixed calculation is skipped, which
            ' also avoids an empty IN () list.
            If strcodedxcc.Length > 0 Then
                ' The query handed on is limited to the new codes and to LoTW confirmation; it has
                ' no band, mode or code-range filter. The codes go into the IN list unquoted,
                ' exactly as they were read.
                condTmp = "SELECT distinct codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
                condTmp &= " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
                condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
                condTmp &= " AND codedxcc IN (" & strcodedxcc & ")"
                condTmp &= " AND (eqsl.lotwqslr='Y')"

                ' Trim removes the surrounding spaces; the tag "newlotw" is the second argument to
                ' the mixed-mode calculation.
                EsegueCalcoloDxccStatusMixed(condTmp.Trim, "newlotw")
            End If

            ' Resets the shared working state so the phone pass starts with an empty list and an
            ' empty string.
            mytable.Dispose()
            list_TmpCallNewTotUpd.Clear()
            strcodedxcc = ""

            condTmp = " SELECT distinct codedxcc FROM mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID"
            condTmp &= " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            condTmp &= " AND AWDTABLE.adxcc='A'"
            condTmp &= " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            ' Phone pass: the same as the mixed pass, but only SSB, AM and FM QSOs count, in both
            ' the reference query and the LoTW query.
            condTmp &= " AND mylog.modo IN ('SSB','AM','FM')"

            mytable = New DataTable()
            BBL.GetTableAwardInLog(condTmp, mytable, True)

            If mytable IsNot Nothing Then
                For Each oRow As DataRow In mytable.Rows
                    If oRow.Item("codedxcc") & "" <> "" Then
                        arrListTotSSB160.Add(oRow("codedxcc"))
                    End If
                Next
            End If

            mytable.Dispose()
            Application.DoEvents()

            mytable = New DataTable()
            condTmp = "SELECT distinct mylog.codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            condTmp &= " WHERE mylog.mycall=" & CTsql(VistaLogOM.MYCALL)
            condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
            condTmp &= " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            ' The codedxcc < 900 filter is placed here rather than after logname, but the
            ' conditions match those of the reference query.
            condTmp &= " AND (eqsl.lotwqslr='Y') and mylog.codedxcc < 900"
            condTmp &= " AND mylog.modo IN ('SSB','AM','FM')"

            BBL.GetTableAwardInLog(condTmp, mytable, True)

            If mytable IsNot Nothing Then
                For Each oRow As DataRow In mytable.Rows
                    If oRow.Item("codedxcc") & "" <> "" Then
                        If arrListTotSSB160.Contains(oRow("codedxcc")) = False Then
                            list_TmpCallNewTotUpd.Add(oRow("codedxcc"))
                        End If
                    End If
                Next
            End If

            Application.DoEvents()
            For Each itm As String In list_TmpCallNewTotUpd
                strcodedxcc &= itm & ","
            Next

            If strcodedxcc.EndsWith(",") Then
                strcodedxcc = strcodedxcc.Substring(0, strcodedxcc.Length - 1)
            End If

            If strcodedxcc.Length > 0 Then
                condTmp = "SELECT distinct codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
                condTmp &= " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
                condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
                condTmp &= " AND codedxcc IN (" & strcodedxcc & ")"
                condTmp &= " AND (eqsl.lotwqslr='Y')"

                ' Phone results go to EsegueCalcoloDxccStatusPhone; the query it receives carries
                ' no mode filter itself.
                EsegueCalcoloDxccStatusPhone(condTmp.Trim, "newlotw")
            End If

            ' Clears the working state again before the CW pass.
            mytable.Dispose()
            list_TmpCallNewTotUpd.Clear()
            strcodedxcc = ""

            condTmp = " SELECT distinct codedxcc FROM mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID"
            condTmp &= " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            condTmp &= " AND AWDTABLE.adxcc='A'"
            condTmp &= " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            ' CW pass: only QSOs whose modo is exactly 'CW' count.
            condTmp &= " AND mylog.modo='CW'"

            mytable = New DataTable()
            BBL.GetTableAwardInLog(condTmp, mytable, True)

            If mytable IsNot Nothing Then
                For Each oRow As DataRow In mytable.Rows
                    If oRow.Item("codedxcc") & "" <> "" Then
                        arrListTotCW160.Add(oRow("codedxcc"))
                    End If
                Next
            End If

            mytable.Dispose()
            Application.DoEvents()

            mytable = New DataTable()
            condTmp = "SELECT distinct mylog.codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            condTmp &= " WHERE mylog.mycall=" & CTsql(VistaLogOM.MYCALL)
            condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
            condTmp &= " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            condTmp &= " AND (eqsl.lotwqslr='Y') and mylog.codedxcc < 900"
            condTmp &= " AND mylog.modo='CW'"

            BBL.GetTableAwardInLog(condTmp, mytable, True)

            If mytable IsNot Nothing Then
                For Each oRow As DataRow In mytable.Rows
                    If oRow.Item("codedxcc") & "" <> "" Then
                        ' Same difference step as the other passes, but checked against the CW
                        ' reference list.
                        If arrListTotCW160.Contains(oRow("codedxcc")) = False Then
                            list_TmpCallNewTotUpd.Add(oRow("codedxcc"))
                        End If
                    End If
                Next
            End If

            Application.DoEvents()
            For Each itm As String In list_TmpCallNewTotUpd
                strcodedxcc &= itm & ","
            Next

            If strcodedxcc.EndsWith(",") Then
                strcodedxcc = strcodedxcc.Substring(0, strcodedxcc.Length - 1)
            End If

            If strcodedxcc.Length > 0 Then
                condTmp = "SELECT distinct codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
                condTmp &= " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
                condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
                condTmp &= " AND codedxcc IN (" & strcodedxcc & ")"
                condTmp &= " AND (eqsl.lotwqslr='Y')"

                ' The new CW-only codes are handed to EsegueCalcoloDxccStatusCw with the same tag.
                EsegueCalcoloDxccStatusCw(condTmp.Trim, "newlotw")
            End If

            ' Clears the working state before the digital pass.
            mytable.Dispose()
            list_TmpCallNewTotUpd.Clear()
            strcodedxcc = ""

            condTmp = " SELECT distinct codedxcc FROM mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID"
            condTmp &= " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            condTmp &= " AND AWDTABLE.adxcc='A'"
            condTmp &= " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            ' Digital pass: FieldDigi() supplies the mode condition text placed after AND. The
            ' LoTW query below calls it as well, so both sets use the same definition.
            condTmp &= " AND " & FieldDigi()

            mytable = New DataTable()
            BBL.GetTableAwardInLog(condTmp, mytable, True)

            If mytable IsNot Nothing Then
                For Each oRow As DataRow In mytable.Rows
                    If oRow.Item("codedxcc") & "" <> "" Then
                        arrListTotDIGI160.Add(oRow("codedxcc"))
                    End If
                Next
            End If

            mytable.Dispose()
            Application.DoEvents()

            mytable = New DataTable()
            condTmp = "SELECT distinct mylog.codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            condTmp &= " WHERE mylog.mycall=" & CTsql(VistaLogOM.MYCALL)
            condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
            condTmp &= " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            condTmp &= " AND (eqsl.lotwqslr='Y') and mylog.codedxcc < 900"
            condTmp &= " AND " & FieldDigi()

            BBL.GetTableAwardInLog(condTmp, mytable, True)

            If mytable IsNot Nothing Then
                For Each oRow As DataRow In mytable.Rows
                    If oRow.Item("codedxcc") & "" <> "" Then
                        ' Codes already in the digital reference list are skipped; the rest become
                        ' the new digital entities.
                        If arrListTotDIGI160.Contains(oRow("codedxcc")) = False Then
                            list_TmpCallNewTotUpd.Add(oRow("codedxcc"))
                        End If
                    End If
                Next
            End If

            Application.DoEvents()
            For Each itm As String In list_TmpCallNewTotUpd
                strcodedxcc &= itm & ","
            Next

            If strcodedxcc.EndsWith(",") Then
                strcodedxcc = strcodedxcc.Substring(0, strcodedxcc.Length - 1)
            End If

            If strcodedxcc.Length > 0 Then
                condTmp = "SELECT distinct codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
                condTmp &= " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
                condTmp &= " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
                condTmp &= " AND codedxcc IN (" & strcodedxcc & ")"
                condTmp &= " AND (eqsl.lotwqslr='Y')"

                ' Last pass. The working list and string are not reset afterwards because the
                ' method ends here.
                EsegueCalcoloDxccStatusDigi(condTmp.Trim, "newlotw")
            End If

        Catch ex As Exception

        End Try
    End Sub


End Class
