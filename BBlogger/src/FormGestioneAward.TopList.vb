' Computes award figures from the log. For the HF award it counts the distinct confirmed DXCC
' entities on each of nine bands and in three mode groups, then shows the totals in the award
' grid. For VHF it keeps the longest distance reached by each propagation mode and writes those
' distances into a grid row. Each display routine adds its columns to gAW.GridAward, calls the
' query functions, and writes one row of results. Each query function builds SQL from
' VistaLogOM.MYCALL and VistaLogOM.LOGNAME and sends it through BBL. GetNumberDeleteTopList then
' loads the returned codes into a Hashtable, and the size of that Hashtable is the tally.
Imports System.Data.OleDb
Imports System.net
Imports MailKit
Imports MimeKit
Imports System.Security.Cryptography
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "generator"

#End Region


    ''' <summary>
    ''' Counts distinct confirmed DXCC codes on the nine bands from 160m to 10m for three mode
    ''' groups. A contact counts as confirmed when qslr is Y or D, or when eqslr or lotwqslr is Y.
    ''' Any failure is shown to the user and raised again to the caller.
    ''' </summary>
    Private Function GetTotalTOPModeonQslYD() As ClassAward.BandeOM
        ' Each counter stays zero unless its query returns rows that pass the country filter, so
        ' an empty log returns a BandeOM with all mode fields at 0.
        Dim Bande As New ClassAward.BandeOM
        Try
            Dim StrWhere As String = String.Empty
            Dim HasCW As New Hashtable
            Dim HasRTTY As New Hashtable
            Dim HasFONIA As New Hashtable
            ' The first query uses the condition built by FieldDigi() instead of a fixed modo
            ' value, and its codes go into HasRTTY, which later becomes YRTTY.
            StrWhere = "SELECT distinct codedxcc"
            StrWhere &= " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id WHERE"
            StrWhere &= " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND codedxcc < 900 AND"
            StrWhere &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND " & FieldDigi()
            StrWhere &= " AND (banda='160m' or banda='80m' or banda='40m' or banda='30m' or banda='20m' or banda='17m' or banda='15m' or banda='12m' or banda='10m')"
            ' GROUP BY and DISTINCT both collapse repeated contacts with the same entity, so each
            ' entity appears once per query whatever its QSO count.
            StrWhere &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"
            Dim Ds As New DataTable
            BBL.GetTableAwardInLog(StrWhere, Ds, False)
            ' A table left as Nothing is skipped, so that mode's count stays at zero instead of
            ' failing the whole tally.
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, HasRTTY)
                Ds.Dispose()
            End If
            StrWhere = "SELECT distinct codedxcc"
            StrWhere &= " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id WHERE"
            StrWhere &= " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND codedxcc < 900 AND"
            StrWhere &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND modo='SSB'"
            StrWhere &= " AND (banda='160m' or banda='80m' or banda='40m' or banda='30m' or banda='20m' or banda='17m' or banda='15m' or banda='12m' or banda='10m')"
            StrWhere &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"
            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, HasFONIA)
                Ds.Dispose()
            End If
            StrWhere = "SELECT distinct codedxcc"
            StrWhere &= " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id WHERE"
            StrWhere &= " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND codedxcc < 900 AND"
            StrWhere &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND modo='CW'"
            StrWhere &= " AND (banda='160m' or banda='80m' or banda='40m' or banda='30m' or banda='20m' or banda='17m' or banda='15m' or banda='12m' or banda='10m')"
            StrWhere &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"
            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, HasCW)
                Ds.Dispose()
            End If
            ' Hashtable.Count is the number of distinct valid entities, because
            ' GetNumberDeleteTopList adds each code only once. For example, 250 CW entities gives
            ' YCW = 250.
            Bande.YCW = CShort(HasCW.Count)
            Bande.YRTTY = CShort(HasRTTY.Count)
            Bande.YPhone = CShort(HasFONIA.Count)


        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Throw
        End Try
        Return Bande
    End Function
    ''' <summary>
    ''' Builds a one-row grid with the CW, SSB and RTTY/digital entity counts and their sum. The sum
    ''' is highlighted in the TOTAL column. It expects gAW.GridAward to have no rows yet, because it
    ''' writes to row 0 directly after adding its own row.
    ''' </summary>
    Private Sub GetTotalTOPMODE()

        ' BeginProcess and EndProcess bracket the work. Because the Catch below swallows every
        ' exception, EndProcess and the tab switch run even when the query failed and its message
        ' has already been shown.
        BeginProcess()
        Try
            Dim g As DataGridView = gAW.GridAward
            g.Columns.Add("cw", "CW Mode")
            g.Columns.Add("ssb", "SSB Mode")
            g.Columns.Add("rtty", "RTTY - Digital Mode")
            g.Columns.Add("total", "TOTAL")
            Dim TotBande As Integer
            Dim TotM As ClassAward.BandeOM = GetTotalTOPModeonQslYD()
            ' The three Short fields are added as Integer. For example, CW 250, SSB 300 and RTTY
            ' 120 give a total of 670.
            TotBande = TotM.YCW + TotM.YPhone + TotM.YRTTY
            Dim arrBande() As String = {CStr(TotM.YCW), CStr(TotM.YPhone), CStr(TotM.YRTTY), CStr(TotBande)}
            gAW.GridAward.Rows.Add(arrBande)
            ' Cell index 3 is the TOTAL column, because the four columns were added in the order
            ' cw, ssb, rtty, total.
            gAW.GridAward.Rows(0).Cells(3).Style.BackColor = Color.Lime
        Catch ex As Exception

        End Try

        ' These steps run after the Try block in both the success and the failure case, so the
        ' list tab is always selected and Panel1 collapsed.
        EndProcess()
        TabControl1.SelectedTab = TabLista
        SplitContainer2.Panel1Collapsed = True
    End Sub


    ''' <summary>
    ''' Adds every code from dt's codedxcc column that is also in the award's valid-country list to
    ''' ParValue, keyed by the code as a string. The Hashtable acts as a set, so the same code
    ''' arriving twice is stored once.
    ''' </summary>
    Private Sub GetNumberDeleteTopList(ByVal dt As DataTable, ByRef ParValue As Hashtable)
        Try
            Dim Dxcc As ArrayList = New ArrayList

            Dim StrCountry As String = ""
            ' GetDXCCCountryForAwards(False) is called again for every result table, so a
            ' GetTotalTOPLIST run fetches it twelve times: nine band queries plus three mode
            ' queries.
            Dxcc = BBL.ObjDxcc.GetDXCCCountryForAwards(False) ' get countryDxcc Delete

            For Each ds As DataRow In dt.Rows
                StrCountry = ds("codedxcc").ToString
                ' Codes missing from the list are dropped here. That is how entities excluded from
                ' the award fall out of every count, even though the SQL only filters codedxcc <
                ' 900.
                If Dxcc.Contains(StrCountry) Then 'Verifica che il country sia incluso tra quelli validi(togliendo i country deletati)

                    Try
                        ' Hashtable.Add throws on a key that already exists, and the empty Catch
                        ' swallows that exception. A repeated code therefore leaves the count
                        ' unchanged instead of aborting the loop.
                        ParValue.Add(StrCountry, "") ' aggiunto staziona nella lista
                    Catch ex As Exception

                    End Try

                End If
            Next
        Catch ex As Exception
            ' Failures outside the per-row Add, such as a missing codedxcc column or a failed
            ' country lookup, reach the caller unchanged.
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Shows a one-row grid with the TOPBAND score, the TOPMODE score and their sum in the TOTAL
    ''' cell. It runs both query functions, one after the other. Any exception from them is shown by
    ''' the function that raised it and then swallowed here, so no row is added in that case.
    ''' </summary>
    Private Sub GetTotalTOPLIST()
        BeginProcess()
        Try
            Dim StrWY As String = String.Empty, StrWhere As String = String.Empty
            Dim TotBande As Integer = 0
            Dim vDate As New Date(2008, 3, 1)
            Dim g As DataGridView = gAW.GridAward
            g.Columns.Add("topband", "TOPBAND")
            g.Columns.Add("topmode", "TOPMODE")
            g.Columns.Add("total", "TOTAL")
            Dim TMode As Integer
            Dim TotB As ClassAward.BandeOM = GetTotalTOPLISTonQslYD()
            ' TOPBAND adds the per-band counts, so one entity confirmed on three bands contributes
            ' 3. For example, counts of 40, 90, 200, 150, 250, 140, 210, 120 and 180 sum to 1380.
            TotBande = TotB.Y10 + TotB.Y12 + TotB.Y15 + TotB.Y17 + TotB.Y20 + TotB.Y30 + TotB.Y40 + TotB.Y80 + TotB.Y160
            ' TOPMODE is the sum of the three mode-group counts from GetTotalTOPModeonQslYD,
            ' worked out with the same country filter as the band counts.
            Dim TotM As ClassAward.BandeOM = GetTotalTOPModeonQslYD()
            TMode = TotM.YRTTY + TotM.YPhone + TotM.YCW

            ' With TOPBAND 1380 and TOPMODE 670, the row reads 1380, 670 and 2050.
            Dim arrBande() As String = {CStr(TotBande), CStr(TMode), CStr(TotBande + TMode)}
            gAW.GridAward.Rows.Add(arrBande)
            ' Cell index 2 is the TOTAL column added third above.
            gAW.GridAward.Rows(0).Cells(2).Style.BackColor = Color.Lime
        Catch ex As Exception

        End Try
        EndProcess()
        TabControl1.SelectedTab = TabLista
        SplitContainer2.Panel1Collapsed = True
    End Sub

    ''' <summary>
    ''' Runs one query per band and returns the number of distinct confirmed, award-valid entities
    ''' for each band in the Y160 to Y10 fields. Bands outside these nine are never queried.
    ''' </summary>
    Private Function GetTotalTOPLISTonQslYD() As ClassAward.BandeOM
        Dim Bande As New ClassAward.BandeOM
        Try
            Dim StrWhere As String = String.Empty
            Dim StrADIF As String = String.Empty
            Dim Ds As DataTable
            Dim Has160m As New Hashtable
            Dim Has80m As New Hashtable
            Dim Has40m As New Hashtable
            Dim Has30m As New Hashtable
            Dim Has20m As New Hashtable
            Dim Has17m As New Hashtable
            Dim Has15m As New Hashtable
            Dim Has12m As New Hashtable
            Dim Has10m As New Hashtable
            ' StrWhere holds the fixed start of the query: the call sign filter and codedxcc <
            ' 900. Only StrADIF changes per band, and the two are joined for each call.
            StrWhere = "SELECT distinct codedxcc"
            StrWhere &= " FROM mylog LEFT JOIN eqsl ON eqsl.eid=mylog.id WHERE"
            StrWhere &= " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND codedxcc < 900 AND"
            ' Every band query uses the same confirmation rule as the mode queries: paper qslr Y
            ' or D, or eqslr or lotwqslr Y.
            StrADIF = " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND banda='160m'"
            StrADIF &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"

            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere & StrADIF, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, Has160m)
                Ds.Dispose()
            End If
            StrADIF = " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND banda='80m'"
            StrADIF &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"

            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere & StrADIF, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, Has80m)
                Ds.Dispose()
            End If
            StrADIF = " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND banda='40m'"
            StrADIF &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"

            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere & StrADIF, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, Has40m)
                Ds.Dispose()
            End If
            StrADIF = " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND banda='30m'"
            StrADIF &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"

            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere & StrADIF, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, Has30m)
                Ds.Dispose()
            End If

            StrADIF = " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND banda='20m'"
            StrADIF &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"

            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere & StrADIF, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, Has20m)
                Ds.Dispose()
            End If
            StrADIF = " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND banda='17m'"
            StrADIF &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"
            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere & StrADIF, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, Has17m)
                Ds.Dispose()
            End If

            StrADIF = " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND banda='15m'"
            StrADIF &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"
            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere & StrADIF, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, Has15m)
                Ds.Dispose()

            End If
            StrADIF = " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND banda='12m'"
            StrADIF &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"
            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere & StrADIF, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, Has12m)
                Ds.Dispose()

            End If
            StrADIF = " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND banda='10m'"
            StrADIF &= " AND (qslr='Y' or qslr='D' or eqslr='Y' or lotwqslr='Y') GROUP BY codedxcc"
            Ds = New DataTable
            BBL.GetTableAwardInLog(StrWhere & StrADIF, Ds, False)
            If Not Ds Is Nothing Then
                GetNumberDeleteTopList(Ds, Has10m)
                Ds.Dispose()

            End If

            ' Each count is narrowed to Short because BandeOM stores Short values.
            Bande.Y160 = CShort(Has160m.Count)
            Bande.Y80 = CShort(Has80m.Count)
            Bande.Y40 = CShort(Has40m.Count)
            Bande.Y30 = CShort(Has30m.Count)
            Bande.Y20 = CShort(Has20m.Count)
            Bande.Y17 = CShort(Has17m.Count)
            Bande.Y15 = CShort(Has15m.Count)
            Bande.Y12 = CShort(Has12m.Count)
            Bande.Y10 = CShort(Has10m.Count)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Throw
        End Try
        Return Bande
    End Function

    ''' <summary>
    ''' Keeps, for each propagation code in the row's prop field, the largest qrb seen so far. Rows
    ''' with a code not listed in the cases leave arg unchanged. Because arg is passed ByRef, the
    ''' new maxima are assigned to the caller's variable.
    ''' </summary>
    Private Sub GetBestQRBonProp(ByRef arg As qrbviamode, ByVal row As DataRow)
        Try
            ' The cases match exact, case-sensitive strings. The code AS is stored in AS_ because
            ' As is a keyword.
            Select Case row.Item("prop")
                Case "BS"
                    ' Val reads the leading number of qrb and gives 0 for text with no number, so
                    ' such rows never raise a maximum. For example, EME holding 1200 and a row qrb
                    ' of 1850.6 gives 1850.6 > 1200, and CInt stores 1851.
                    If arg.BS < Val(row.Item("qrb")) Then
                        arg.BS = CInt(Val(row.Item("qrb")))
                    End If
                Case "ECH"
                    If arg.ECH < Val(row.Item("qrb")) Then
                        arg.ECH = CInt(Val(row.Item("qrb")))
                    End If
                Case "INTERNET"
                    If arg.INTERNET < Val(row.Item("qrb")) Then
                        arg.INTERNET = CInt(Val(row.Item("qrb")))
                    End If
                Case "IRL"
                    If arg.IRL < Val(row.Item("qrb")) Then
                        arg.IRL = CInt(Val(row.Item("qrb")))
                    End If
                Case "RPT"
                    If arg.RPT < Val(row.Item("qrb")) Then
                        arg.RPT = CInt(Val(row.Item("qrb")))
                    End If
                Case "AS"
                    If arg.AS_ < Val(row.Item("qrb")) Then
                        arg.AS_ = CInt(Val(row.Item("qrb")))
                    End If
                Case "AUR"
                    If arg.AUR < Val(row.Item("qrb")) Then
                        arg.AUR = CInt(Val(row.Item("qrb")))
                    End If
                Case "AUE"
                    If arg.AUE < Val(row.Item("qrb")) Then
                        arg.AUE = CInt(Val(row.Item("qrb")))
                    End If
                Case "EME"
                    If arg.EME < Val(row.Item("qrb")) Then
                        arg.EME = CInt(Val(row.Item("qrb")))
                    End If
                Case "ES"
                    If arg.ES < Val(row.Item("qrb")) Then
                        arg.ES = CInt(Val(row.Item("qrb")))
                    End If
                Case "FAI"
                    If arg.FAI < Val(row.Item("qrb")) Then
                        arg.FAI = CInt(Val(row.Item("qrb")))
                    End If
                Case "F2"
                    If arg.F2 < Val(row.Item("qrb")) Then
                        arg.F2 = CInt(Val(row.Item("qrb")))
                    End If
                Case "ION"
                    If arg.ION < Val(row.Item("qrb")) Then
                        arg.ION = CInt(Val(row.Item("qrb")))
                    End If
                Case "MS"
                    If arg.MS < Val(row.Item("qrb")) Then
                        arg.MS = CInt(Val(row.Item("qrb")))
                    End If
                Case "RS"
                    If arg.RS < Val(row.Item("qrb")) Then
                        arg.RS = CInt(Val(row.Item("qrb")))
                    End If
                Case "SAT"
                    If arg.SAT < Val(row.Item("qrb")) Then
                        arg.SAT = CInt(Val(row.Item("qrb")))
                    End If
                Case "TEP"
                    If arg.TEP < Val(row.Item("qrb")) Then
                        arg.TEP = CInt(Val(row.Item("qrb")))
                    End If
                Case "TR"
                    If arg.TR < Val(row.Item("qrb")) Then
                        arg.TR = CInt(Val(row.Item("qrb")))
                    End If

            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills grid row ParRow: WW-field and square totals, their confirmed counts, and the best
    ''' distance for each propagation code. The row must already exist and have cells with these
    ''' names. Any exception is swallowed, which leaves the row filled only up to the failing cell.
    ''' </summary>
    Private Sub IncreaseGridTopListSquaresVhf(ParOdx As qrbviamode, ByVal HashFnot As Hashtable, ByVal HashSnot As Hashtable, HashFcfm As Hashtable, HashScfm As Hashtable, ParRow As Integer)
        Try
            ' The total is the plain sum of the not-confirmed and confirmed counts. For example,
            ' 12 and 8 give 20. When both counts are zero the cell gets an empty string instead of
            ' 0.
            gAW.GridAward.Rows(ParRow).Cells("wwfieldtot").Value = IIf(HashFnot.Count + HashFcfm.Count > 0, HashFnot.Count + HashFcfm.Count, "")
            gAW.GridAward.Rows(ParRow).Cells("squarestot").Value = IIf(HashSnot.Count + HashScfm.Count > 0, HashSnot.Count + HashScfm.Count, "")
            ' Confirmed cells are written and highlighted only when non-zero. A zero leaves the
            ' cell's existing value and colour untouched.
            If HashFcfm.Count > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("wwfieldcfm").Value = HashFcfm.Count
                gAW.GridAward.Rows(ParRow).Cells("wwfieldcfm").Style.BackColor = Color.Lime
            End If

            If HashScfm.Count > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("squarescfm").Value = HashScfm.Count
                gAW.GridAward.Rows(ParRow).Cells("squarescfm").Style.BackColor = Color.Lime
            End If

            ' Each propagation cell follows the same rule. A maximum of 0 means no contact with
            ' that code, so the cell is not written.
            If ParOdx.AUE > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("AUE").Value = ParOdx.AUE
                gAW.GridAward.Rows(ParRow).Cells("AUE").Style.BackColor = Color.Lime
            End If

            If ParOdx.EME > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("EME").Value = ParOdx.EME
                gAW.GridAward.Rows(ParRow).Cells("EME").Style.BackColor = Color.Lime
            End If
            If ParOdx.ES > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("ES").Value = ParOdx.ES
                gAW.GridAward.Rows(ParRow).Cells("ES").Style.BackColor = Color.Lime
            End If
            If ParOdx.FAI > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("FAI").Value = ParOdx.FAI
                gAW.GridAward.Rows(ParRow).Cells("FAI").Style.BackColor = Color.Lime
            End If
            If ParOdx.F2 > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("F2").Value = ParOdx.F2
                gAW.GridAward.Rows(ParRow).Cells("F2").Style.BackColor = Color.Lime
            End If
            If ParOdx.ION > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("ION").Value = ParOdx.ION
                gAW.GridAward.Rows(ParRow).Cells("ION").Style.BackColor = Color.Lime
            End If

            If ParOdx.MS > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("MS").Value = ParOdx.MS
                gAW.GridAward.Rows(ParRow).Cells("MS").Style.BackColor = Color.Lime
            End If
            If ParOdx.RS > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("RS").Value = ParOdx.RS
                gAW.GridAward.Rows(ParRow).Cells("RS").Style.BackColor = Color.Lime
            End If
            If ParOdx.SAT > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("SAT").Value = ParOdx.SAT
                gAW.GridAward.Rows(ParRow).Cells("SAT").Style.BackColor = Color.Lime
            End If
            If ParOdx.TEP > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("TEP").Value = ParOdx.TEP
                gAW.GridAward.Rows(ParRow).Cells("TEP").Style.BackColor = Color.Lime
            End If
            If ParOdx.TR > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("TR").Value = ParOdx.TR
                gAW.GridAward.Rows(ParRow).Cells("TR").Style.BackColor = Color.Lime
            End If
            If ParOdx.AUR > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("AUR").Value = ParOdx.AUR
                gAW.GridAward.Rows(ParRow).Cells("AUR").Style.BackColor = Color.Lime
            End If
            If ParOdx.AS_ > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("AS").Value = ParOdx.AS_
                gAW.GridAward.Rows(ParRow).Cells("AS").Style.BackColor = Color.Lime
            End If
            If ParOdx.RPT > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("RPT").Value = ParOdx.RPT
                gAW.GridAward.Rows(ParRow).Cells("RPT").Style.BackColor = Color.Lime
            End If
            If ParOdx.IRL > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("IRL").Value = ParOdx.IRL
                gAW.GridAward.Rows(ParRow).Cells("IRL").Style.BackColor = Color.Lime
            End If
            If ParOdx.INTERNET > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("INTERNET").Value = ParOdx.INTERNET
                gAW.GridAward.Rows(ParRow).Cells("INTERNET").Style.BackColor = Color.Lime
            End If
            If ParOdx.ECH > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("ECH").Value = ParOdx.ECH
                gAW.GridAward.Rows(ParRow).Cells("ECH").Style.BackColor = Color.Lime
            End If
            If ParOdx.BS > 0 Then
                gAW.GridAward.Rows(ParRow).Cells("BS").Value = ParOdx.BS
                gAW.GridAward.Rows(ParRow).Cells("BS").Style.BackColor = Color.Lime
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
