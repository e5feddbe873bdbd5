' Fills the DXCC award grid with counts of distinct DXCC entities, one number per status column
' and per grid row (mixed, CW, phone, digital, then single bands 160m to 2m). Each Get method
' builds a base SELECT DISTINCT codedxcc query scoped to the current callsign and log name. The
' EsegueCalcolo helpers append band and mode filters that map to fixed row indexes, and
' DxccStatusBandsModes runs each query and writes its row count into the grid. The new-paper
' method computes a set difference in code between paper-confirmed and already credited entities
' before it queries. Every method except CreaColonneDxccDiamond swallows exceptions, so a failed
' query leaves its cell unchanged.
Imports MailKit.Net.Imap
Imports MailKit.Search
Imports MailKit
Imports MimeKit

Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "Dxcc"
    ''' <summary>
    ''' Fills the "newpaper" column with entities confirmed by paper QSL (qslr Y or D) that are not
    ''' yet credited (AWDTABLE adxcc 'A'). It runs four independent blocks: mixed, phone, CW and
    ''' digital. Each block loads the credited set, loads the paper-confirmed set for the same bands
    ''' and mode, keeps only the codes missing from the credited set, and passes an IN list of those
    ''' codes to the matching EsegueCalcolo helper.
    ''' </summary>
    Private Sub GetTotalDxccNewPaperNotYetCredited()

        ' One Try covers all four blocks, so an exception in any block skips every block after it,
        ' and cells already written keep their values.
        Try

            Dim dt As DataTable
            ' aryListCallsCfmNew, aryListCallsCfm, aryListCallsCfmCW and aryListCallsCfmDigi each
            ' hold the credited codes of one block (mixed, phone, CW, digital).
            ' aryListCallsCfmDxcc holds the difference and is reused by every block, so it is
            ' cleared after each one.
            Dim aryListCallsCfm As New ArrayList
            Dim aryListCallsCfmNew As New ArrayList
            Dim aryListCallsCfmCW As New ArrayList
            Dim aryListCallsCfmDigi As New ArrayList
            Dim aryListCallsCfmDxcc As New ArrayList
            Dim Sql As String, stringa_in As String

            Sql = ""
            stringa_in = ""
            aryListCallsCfmDxcc.Clear()
            ' Credited entities on the thirteen listed bands. The condition on AWDTABLE.adxcc
            ' drops rows the LEFT JOIN left unmatched, so only QSOs with an award record count,
            ' and codes of 900 or more are excluded.
            Sql = " SELECT distinct codedxcc FROM mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID"
            Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            Sql = Sql & " AND AWDTABLE.adxcc='A'"
            Sql = Sql & " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            dt = New DataTable
            BBL.GetTableAwardInLog(Sql, dt, True)
            If Not dt Is Nothing Then
                For Each R As DataRow In dt.Rows
                    ' Concatenating with "" turns a DBNull code into an empty string, so rows
                    ' without a code are skipped instead of added.
                    If R("codedxcc") & "" <> "" Then
                        aryListCallsCfmNew.Add(R("codedxcc"))
                    End If
                Next
            End If

            dt.Dispose()
            dt = New DataTable
            ' Paper-confirmed entities on the same bands. This query has no codedxcc < 900 filter,
            ' so such codes can reach the difference list.
            Sql = "SELECT distinct mylog.codedxcc FROM mylog "
            Sql = Sql & " WHERE mylog.mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
            Sql = Sql & " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            Sql = Sql & " AND (mylog.qslr='Y' or mylog.qslr='D')"
            BBL.GetTableAwardInLog(Sql, dt, True)

            If Not dt Is Nothing Then
                For Each R As DataRow In dt.Rows
                    If R("codedxcc") & "" <> "" Then
                        ' Set difference done in memory, e.g. credited {1, 2} and paper-confirmed
                        ' {1, 3, 5} leave {3, 5}.
                        If Not aryListCallsCfmNew.Contains(R("codedxcc")) Then
                            aryListCallsCfmDxcc.Add(R("codedxcc"))
                        End If
                    End If
                Next
            End If

            'creo stringa codecall da eseguire la query sql

            For Each objItem As Object In aryListCallsCfmDxcc
                Dim codice = CStr(objItem)
                ' Builds the comma-separated IN list, e.g. {3, 5} gives "3,5," before the trailing
                ' comma is cut.
                stringa_in = stringa_in & codice & ","
            Next

            If stringa_in.EndsWith(",") Then
                ' Removes the last comma so the list is valid inside IN (...): "3,5," becomes
                ' "3,5".
                stringa_in = stringa_in.Substring(0, stringa_in.Length - 1)
            End If

            ' With no uncredited codes the query is never run, which avoids an empty IN () and
            ' leaves the newpaper cells at whatever value they held before.
            If stringa_in.Length > 0 Then
                Sql = "SELECT distinct codedxcc FROM mylog"
                Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
                Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
                ' Codes are inserted unquoted, so this relies on codedxcc being numeric.
                Sql = Sql & " AND codedxcc IN (" & stringa_in & ")"
                Sql = Sql & " AND (mylog.qslr='Y' or mylog.qslr='D')"

                ' The helper adds its own band filters per row, so row 0 counts these entities on
                ' any listed band and rows 4 to 16 count those among them that were
                ' paper-confirmed on each single band.
                EsegueCalcoloDxccStatusMixed(Sql.Trim, "newpaper")
            End If
            ' Resets the shared difference list and IN string so the phone block starts empty.
            dt.Dispose()
            aryListCallsCfmDxcc.Clear()
            stringa_in = ""

            'prende il totale dei confermati .. e sottrae quelli validi
            Sql = " SELECT distinct codedxcc FROM mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID"
            Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            Sql = Sql & " AND AWDTABLE.adxcc='A'"
            Sql = Sql & " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            Sql = Sql & " AND mylog.modo IN ('SSB','AM','FM')"
            dt = New DataTable
            BBL.GetTableAwardInLog(Sql, dt, True)
            If Not dt Is Nothing Then
                For Each R As DataRow In dt.Rows
                    If R("codedxcc") & "" <> "" Then
                        aryListCallsCfm.Add(R("codedxcc"))
                    End If
                Next
            End If
            dt.Dispose()
            dt = New DataTable
            Sql = "SELECT distinct mylog.codedxcc FROM mylog"
            Sql = Sql & " WHERE mylog.mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
            Sql = Sql & " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            Sql = Sql & " AND (mylog.qslr='Y' or mylog.qslr='D')"
            Sql = Sql & " AND mylog.modo IN ('SSB','AM','FM')"
            BBL.GetTableAwardInLog(Sql, dt, True)
            If Not dt Is Nothing Then
                For Each R As DataRow In dt.Rows
                    If R("codedxcc") & "" <> "" Then
                        If Not aryListCallsCfm.Contains(R("codedxcc")) Then
                            aryListCallsCfmDxcc.Add(R("codedxcc"))
                        End If
                    End If
                Next
            End If
            'creo stringa codecall da eseguire la query sql

            For Each objItem As Object In aryListCallsCfmDxcc
                Dim codice = CStr(objItem)
                stringa_in = stringa_in & codice & ","
            Next

            If stringa_in.EndsWith(",") Then
                stringa_in = stringa_in.Substring(0, stringa_in.Length - 1)
            End If

            If stringa_in.Length > 0 Then
                Sql = "SELECT distinct codedxcc FROM mylog"
                Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
                Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
                Sql = Sql & " AND codedxcc IN (" & stringa_in & ")"
                Sql = Sql & " AND (mylog.qslr='Y' or mylog.qslr='D')"
                ' The phone helper adds the band and phone-mode filter again, so only paper
                ' confirmations made on phone count, and only row 2 is written.
                EsegueCalcoloDxccStatusPhone(Sql.Trim, "newpaper")
            End If
            dt.Dispose()
            aryListCallsCfmDxcc.Clear()
            stringa_in = ""

            ' CW block: credited CW entities, compared next with paper-confirmed CW entities.
            Sql = " SELECT distinct codedxcc FROM mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID"
            Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            Sql = Sql & " AND AWDTABLE.adxcc='A'"
            Sql = Sql & " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            Sql = Sql & " AND mylog.modo='CW'"
            dt = New DataTable
            BBL.GetTableAwardInLog(Sql, dt, True)
            If Not dt Is Nothing Then
                For Each R As DataRow In dt.Rows
                    If R("codedxcc") & "" <> "" Then
                        aryListCallsCfmCW.Add(R("codedxcc"))
                    End If
                Next
            End If

            dt.Dispose()
            dt = New DataTable
            Sql = "SELECT distinct mylog.codedxcc FROM mylog"
            Sql = Sql & " WHERE mylog.mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
            Sql = Sql & " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            Sql = Sql & " AND (mylog.qslr='Y' or mylog.qslr='D')"
            Sql = Sql & " AND mylog.modo='CW'"
            BBL.GetTableAwardInLog(Sql, dt, True)

            If Not dt Is Nothing Then
                For Each R As DataRow In dt.Rows
                    If R("codedxcc") & "" <> "" Then
                        ' Keeps CW paper confirmations whose entity has no CW credit.
                        If Not aryListCallsCfmCW.Contains(R("codedxcc")) Then
                            aryListCallsCfmDxcc.Add(R("codedxcc"))
                        End If
                    End If
                Next
            End If

            'creo stringa codecall da eseguire la query sql
            For Each objItem As Object In aryListCallsCfmDxcc
                Dim codice = CStr(objItem)
                stringa_in = stringa_in & codice & ","
            Next

            If stringa_in.EndsWith(",") Then
                stringa_in = stringa_in.Substring(0, stringa_in.Length - 1)
            End If

            If stringa_in.Length > 0 Then
                Sql = "SELECT distinct codedxcc FROM mylog"
                Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
                Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
                Sql = Sql & " AND codedxcc IN (" & stringa_in & ")"
                Sql = Sql & " AND (mylog.qslr='Y' or mylog.qslr='D')"
                ' Writes only row 1, the CW row, of the newpaper column.
                EsegueCalcoloDxccStatusCw(Sql.Trim, "newpaper")
            End If
            dt.Dispose()
            aryListCallsCfmDxcc.Clear()
            stringa_in = ""

            ' Digital block. The mode condition comes from FieldDigi(), and the same text is used
            ' in both queries and in the helper so the two sets stay comparable.
            Sql = " SELECT distinct codedxcc FROM mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID"
            Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            Sql = Sql & " AND AWDTABLE.adxcc='A'"
            Sql = Sql & " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            Sql = Sql & " AND " & FieldDigi()
            dt = New DataTable
            BBL.GetTableAwardInLog(Sql, dt, True)

            If Not dt Is Nothing Then
                For Each R As DataRow In dt.Rows
                    If R("codedxcc") & "" <> "" Then
                        aryListCallsCfmDigi.Add(R("codedxcc"))
                    End If
                Next
            End If

            dt.Dispose()
            dt = New DataTable
            Sql = "SELECT distinct mylog.codedxcc FROM mylog"
            Sql = Sql & " WHERE mylog.mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
            Sql = Sql & " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            Sql = Sql & " AND (mylog.qslr='Y' or mylog.qslr='D')"
            Sql = Sql & " AND " & FieldDigi()
            BBL.GetTableAwardInLog(Sql, dt, True)
            If Not dt Is Nothing Then
                For Each R As DataRow In dt.Rows
                    If R("codedxcc") & "" <> "" Then
                        If Not aryListCallsCfmDigi.Contains(R("codedxcc")) Then
                            aryListCallsCfmDxcc.Add(R("codedxcc"))
                        End If
                    End If
                Next
            End If

            'creo stringa codecall da eseguire la query sql
            For Each objItem As Object In aryListCallsCfmDxcc
                Dim codice = CStr(objItem)
                stringa_in = stringa_in & codice & ","
            Next

            If stringa_in.EndsWith(",") Then
                stringa_in = stringa_in.Substring(0, stringa_in.Length - 1)
            End If

            If stringa_in.Length > 0 Then
                Sql = "SELECT distinct codedxcc FROM mylog"
                Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
                Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME)
                Sql = Sql & " AND codedxcc IN (" & stringa_in & ")"
                Sql = Sql & " AND (mylog.qslr='Y' or mylog.qslr='D')"
                ' Writes only row 3, the digital row, of the newpaper column.
                EsegueCalcoloDxccStatusDigi(Sql.Trim, "newpaper")
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Fills the "lotwprocess" column from entities whose award record is marked 'P', across all 17
    ''' rows.
    ''' </summary>
    Private Sub GetTotalDxccApplied()
        Try
            Dim Sql As String = ""
            Sql = " SELECT distinct codedxcc FROM mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID"
            Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            Sql = Sql & " AND AWDTABLE.adxcc='P'"
            EsegueCalcoloDxccStatus(Sql.Trim, "lotwprocess")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills the "dxccawarded" column from entities whose award record is marked 'A', across all 17
    ''' rows.
    ''' </summary>
    Private Sub GetTotalDxccAwarded()
        Try
            Dim Sql As String = ""
            Sql = " SELECT distinct codedxcc FROM mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID"
            Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            Sql = Sql & " AND AWDTABLE.adxcc='A'"
            EsegueCalcoloDxccStatus(Sql.Trim, "dxccawarded")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills the "totalcfm" column with entities confirmed either through LoTW (the EQSL row joined
    ''' on EID) or by paper QSL (qslr Y or D), without excluding any entity list.
    ''' </summary>
    Private Sub GetTotalDxccAllConfirmedDeleted()
        Try
            Dim Sql As String = ""

            Sql = " SELECT distinct codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            ' The OR accepts a QSO when the joined EQSL row has lotwqslr 'Y' or when the log row
            ' itself is paper-confirmed, so QSOs with no EQSL row can still match through qslr.
            Sql = Sql & " AND ((eqsl.lotwqslr='Y') or  (mylog.qslr='Y' or mylog.qslr='D'))"
            EsegueCalcoloDxccStatus(Sql.Trim, "totalcfm")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same confirmation test as the totalcfm query, but writes "currentcfm" and excludes the codes
    ''' in ParDeleted.
    ''' </summary>
    Private Sub GetTotalDxccAllConfirmedNoDeleted(ByVal ParDeleted As String)
        Try
            Dim Sql As String = ""

            Sql = " SELECT distinct codedxcc FROM mylog LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            Sql = Sql & " WHERE mycall=" & CTsql(VistaLogOM.MYCALL)
            Sql = Sql & " AND mylog.logname=" & CTsql(VistaLogOM.LOGNAME) & " and mylog.codedxcc < 900"
            Sql = Sql & " AND ((eqsl.lotwqslr='Y') or  (mylog.qslr='Y' or mylog.qslr='D'))"
            ' ParDeleted is pasted into NOT IN (...) as is, so it must be a non-empty
            ' comma-separated list of codes, e.g. "5,22".
            Sql = Sql & " AND MYLOG.CODEDXCC NOT IN (" & ParDeleted & ")"
            EsegueCalcoloDxccStatus(Sql.Trim, "currentcfm")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs the base query 17 times with different filters and writes each count to a fixed row: 0
    ''' is all listed bands, 1 is CW, 2 is phone (SSB, AM, FM), 3 is digital, and 4 to 16 are 160m
    ''' to 2m in band order. Parsql must already contain a WHERE clause, because each filter starts
    ''' with AND.
    ''' </summary>
    Private Sub EsegueCalcoloDxccStatus(ByVal Parsql As String, ByVal ColName As String)
        Try
            Dim SqlAdd As String = ""

            SqlAdd = " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 0)

            SqlAdd = " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            ' Unlike the other filters, modo is not qualified with mylog, so it needs to be
            ' unambiguous in the joined tables.
            SqlAdd = SqlAdd & " AND modo='CW'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 1)

            SqlAdd = " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            SqlAdd = SqlAdd & " AND mylog.modo IN ('SSB','AM','FM')"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 2)

            SqlAdd = " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            ' FieldDigi() must return a full boolean condition, since it is appended straight
            ' after AND.
            SqlAdd = SqlAdd & " AND " & FieldDigi()
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 3)

            ' The single-band rows have no mode filter, so they count entities on that band in any
            ' mode.
            SqlAdd = " AND mylog.banda='160m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 4)

            SqlAdd = " AND mylog.banda='80m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 5)

            SqlAdd = " AND mylog.banda='40m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 6)

            SqlAdd = " AND mylog.banda='30m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 7)

            SqlAdd = " AND mylog.banda='20m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 8)

            SqlAdd = " AND mylog.banda='17m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 9)

            SqlAdd = " AND mylog.banda='15m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 10)

            SqlAdd = " AND mylog.banda='12m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 11)

            SqlAdd = " AND mylog.banda='10m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 12)

            SqlAdd = " AND mylog.banda='8m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 13)

            SqlAdd = " AND mylog.banda='6m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 14)

            SqlAdd = " AND mylog.banda='4m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 15)

            SqlAdd = " AND mylog.banda='2m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 16)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same row mapping as EsegueCalcoloDxccStatus but skips rows 1 to 3, so the mode rows of the
    ''' column are left untouched.
    ''' </summary>
    Private Sub EsegueCalcoloDxccStatusMixed(ByVal Parsql As String, ByVal ColName As String)
        Try
            Dim SqlAdd As String = ""

            SqlAdd = " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 0)

            SqlAdd = " AND mylog.banda='160m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 4)

            SqlAdd = " AND mylog.banda='80m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 5)

            SqlAdd = " AND mylog.banda='40m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 6)

            SqlAdd = " AND mylog.banda='30m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 7)

            SqlAdd = " AND mylog.banda='20m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 8)

            SqlAdd = " AND mylog.banda='17m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 9)

            SqlAdd = " AND mylog.banda='15m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 10)

            SqlAdd = " AND mylog.banda='12m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 11)

            SqlAdd = " AND mylog.banda='10m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 12)

            SqlAdd = " AND mylog.banda='8m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 13)

            SqlAdd = " AND mylog.banda='6m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 14)

            SqlAdd = " AND mylog.banda='4m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 15)

            SqlAdd = " AND mylog.banda='2m'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 16)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes only row 2, the phone row.
    ''' </summary>
    Private Sub EsegueCalcoloDxccStatusPhone(ByVal Parsql As String, ByVal ColName As String)
        Try
            Dim SqlAdd As String = ""

            SqlAdd = " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m')"
            SqlAdd = SqlAdd & " AND mylog.modo IN ('SSB','AM','FM')"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 2)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes only row 1, the CW row.
    ''' </summary>
    Private Sub EsegueCalcoloDxccStatusCw(ByVal Parsql As String, ByVal ColName As String)
        Try
            Dim SqlAdd As String = ""

            SqlAdd = " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m') AND modo='CW'"
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 1)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Writes only row 3, the digital row.
    ''' </summary>
    Private Sub EsegueCalcoloDxccStatusDigi(ByVal Parsql As String, ByVal ColName As String)
        Try
            Dim SqlAdd As String = ""

            SqlAdd = " AND mylog.banda IN ('160m','80m','40m','30m','20m','17m','15m','12m','10m','8m','6m','4m','2m') And " & FieldDigi()
            DxccStatusBandsModes(Parsql & SqlAdd, ColName, 3)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs one query and stores its row count in gAW.GridAward at row Parriga, column ColName. The
    ''' grid must already have that row and a column with that name; otherwise the exception is
    ''' caught and nothing is written.
    ''' </summary>
    Private Sub DxccStatusBandsModes(ByVal ParSql As String, ByVal ColName As String, ByVal Parriga As Short)
        Try
            Dim dt As DataTable

            dt = New DataTable
            BBL.GetTableAwardInLog(ParSql, dt, True)
            If Not dt Is Nothing Then
                ' Every caller passes a SELECT DISTINCT codedxcc query, so the row count equals
                ' the number of distinct entities, e.g. three QSOs with two entities give 2.
                gAW.GridAward.Rows(Parriga).Cells(ColName).Value = dt.Rows.Count
                dt.Dispose()
            End If
            ' Lets the form repaint between the many queries run in sequence, so each cell appears
            ' as soon as it is computed.
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds the diamond-award layout: six columns with a hidden id, and one row per entity from
    ''' GetDXCCCountryDiamond with its prefix and name filled in. This method has no Try, so a
    ''' malformed entry raises an exception to the caller.
    ''' </summary>
    Private Sub CreaColonneDxccDiamond()
        With gAW.GridAward
            .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
            .GridColor = Color.Navy

            .Columns.Add("id", "id")
            .Columns.Add("entity", "ENTITY")
            .Columns.Add("pfx", "PFX")
            .Columns.Add("callsign", "CALLSIGN")
            .Columns.Add("banda", "BAND")
            .Columns.Add("modo", "MODE")

            ' Hides the id column, which is never filled here.
            .Columns(0).Visible = False

            Dim aryList As New ArrayList
            ' Each entry is expected as "pfx|entity", with the prefix before the first pipe and
            ' the name after it.
            aryList = BBL.ObjDxcc.GetDXCCCountryDiamond()

            If aryList.Count > 0 Then
                ' All rows are added in one call, then filled by index from 0, so the filled rows
                ' are the new ones only when the grid starts empty.
                gAW.GridAward.Rows.Add(aryList.Count)
                ' The header shows the entity total, e.g. 40 entries give "ENTITY (40)".
                gAW.GridAward.Columns("entity").HeaderText = "ENTITY (" & aryList.Count & ")"

                Dim arValore() As String
                For I As Short = 0 To aryList.Count - 1
                    ' An entry without a "|" gives a one-element array, so reading arValore(1)
                    ' throws.
                    arValore = aryList(I).ToString.Split("|"c)
                    gAW.GridAward.Rows(I).Cells("pfx").Value = arValore(0).ToString
                    gAW.GridAward.Rows(I).Cells("entity").Value = arValore(1).ToString
                    gAW.GridAward.Rows(I).Cells("entity").Style.ForeColor = Color.Black

                Next

            End If
        End With
    End Sub
#End Region

End Class
