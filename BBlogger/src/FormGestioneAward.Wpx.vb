' Fills the WPX award grid from log query results. Each logged contact is matched to a grid row by
' its prefix, and the first contact found for that prefix is recorded with its confirmation
' source. Credited, confirmed and unconfirmed prefixes are counted in a band totals object.
' LoopWPX is the confirmed pass and can run several times with different status columns and
' colors; LoopWPXNotConfirmed then fills the rows still empty, LoopWPXcleaner drops rows that
' stayed empty, and SommarioWPX writes the totals to the summary list. A grid row is written only
' while its callsign cell is empty, so the order of these calls decides which contact and color
' each prefix shows.
Imports System.Windows.Forms


Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes each table row whose QslLeft column matches QslRight into the first still-empty grid
    ''' row with the same prefix, and DoEvents keeps the form responsive during long loops. The
    ''' checked QSL-source option decides which received flags count as a confirmation and which
    ''' letter goes in the qsl cell: X for paper (qslr Y or D), E for eQSL and L for LoTW. Any
    ''' exception ends the whole loop without a message, including a Short counter overflowing past
    ''' 32767.
    ''' </summary>
    Private Sub LoopWPX(ByRef ParTable As DataTable, ByRef ParBand As ClassAward.BandeOM, ByVal ParColor As Color, ByVal QslLeft As String, ByVal QslRight As String)
        Try
            Dim myeOwnCallsignAG As String = ""
            ' Filled only for the eQSL pass; for other QslLeft values it stays Nothing and is
            ' never read, because the lookup below is guarded by the same test.
            Dim myeOwnCallsignList As ArrayList = Nothing
            ' For the eqslr pass the list of own callsigns is loaded once here, not once per
            ' contact.
            If QslLeft = "eqslr" Then
                myeOwnCallsignList = AW.ListUserEQSLAG()
            End If
            For Each myrow As DataRow In ParTable.Rows
                Application.DoEvents()
                'AGGIORNO AWARD
                If NTV(myrow.Item(QslLeft), "") = QslRight Then
                    ' Every grid row is scanned for each table row, so the work grows as table
                    ' rows times grid rows.
                    For Each row As DataGridViewRow In gAW.GridAward.Rows
                        If row.Cells("wpx").Value.ToString = myrow.Item("wpx").ToString Then
                            If QslLeft = "eqslr" Then
                                ' The own call for this contact is looked up, and the grid row is
                                ' skipped when that call is not in the list loaded before the
                                ' loop.
                                myeOwnCallsignAG = BBL.GetOwnCallforCallbook(myrow.Item("callsign"))
                                If Not myeOwnCallsignList.Contains(myeOwnCallsignAG) Then
                                    Continue For
                                End If
                            End If
                            ' Only an empty row is written, so the first matching contact wins.
                            ' Later contacts with the same prefix leave it unchanged, whether they
                            ' come from this call, a later LoopWPX call or LoopWPXNotConfirmed.
                            If row.Cells("callsign").Value = Nothing Then
                                row.Cells("ID").Value = myrow.Item("ID")
                                ' Date and time come from the separate columns data1 and data2 and
                                ' are shown as day-month-year and 24-hour hours:minutes; a value
                                ' CDate cannot convert throws and stops the loop.
                                row.Cells("data1").Value = CDate(myrow.Item("data1")).ToString("dd-MM-yyyy")
                                row.Cells("data2").Value = CDate(myrow.Item("data2")).ToString("HH:mm")
                                row.Cells("banda").Value = myrow.Item("banda").ToString
                                'AGGIUNTO MODO 4/8/2016
                                row.Cells("modo").Value = myrow.Item("modo").ToString
                                row.Cells("callsign").Value = myrow.Item("callsign")
                                row.Cells("callsign").Style.BackColor = ParColor
                                ' With QslRight "A", every written row is counted as credited and
                                ' then tested for a confirmation; a row with no matching flag is
                                ' marked N and counted as unconfirmed.
                                If QslRight = "A" Then 'tutti i QSL accreditati
                                    ParBand.TotQslAcc += CShort(1)
                                    If OptOnlyQsl.Checked Then
                                        ' Concatenating with "" turns a DBNull field into an empty
                                        ' string, so the comparison does not throw on a missing
                                        ' flag.
                                        If myrow.Item("qslr") & "" = "Y" Or myrow.Item("qslr") & "" = "D" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "X"
                                        End If
                                    ElseIf OptOnlyeQsl.Checked Then
                                        If myrow.Item("eqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "E"
                                        End If
                                    ElseIf OpteQslAndQsl.Checked Then
                                        If myrow.Item("qslr") & "" = "Y" Or myrow.Item("qslr") & "" = "D" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "X"
                                        ElseIf myrow.Item("eqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "E"
                                        End If
                                    ElseIf OptOnlyLotw.Checked Then
                                        If myrow.Item("lotwqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "L"
                                        End If
                                    ElseIf OptLotwAndQsl.Checked Then
                                        If myrow.Item("qslr") & "" = "Y" Or myrow.Item("qslr") & "" = "D" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "X"
                                        ElseIf myrow.Item("lotwqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "L"
                                        End If
                                    ElseIf Opt_Low_Qsl_EQsl.Checked Then
                                        If myrow.Item("qslr") & "" = "Y" Or myrow.Item("qslr") & "" = "D" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "X"
                                        ElseIf myrow.Item("lotwqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "L"
                                        ElseIf myrow.Item("eqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "E"
                                        End If
                                    End If
                                    ' The branches above leave Tag unset when no flag matched, and
                                    ' in VB an unset Tag compares equal to "", so this marks the
                                    ' unconfirmed rows.
                                    If row.Cells("callsign").Tag = "" Then
                                        row.Cells("qsl").Value = "N" 'SENZA QSO
                                        ParBand.TotQslN += CShort(1)
                                    End If
                                ElseIf QslRight = "Y" Or QslRight = "D" Then
                                    If OptOnlyQsl.Checked Then
                                        If myrow.Item("qslr") & "" = "Y" Or myrow.Item("qslr") & "" = "D" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "X"
                                        End If
                                    ElseIf OptOnlyeQsl.Checked Then
                                        If myrow.Item("eqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "E"
                                        End If
                                    ElseIf OpteQslAndQsl.Checked Then
                                        If myrow.Item("qslr") & "" = "Y" Or myrow.Item("qslr") & "" = "D" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "X"
                                        ElseIf myrow.Item("eqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "E"
                                        End If
                                    ElseIf OptOnlyLotw.Checked Then
                                        If myrow.Item("lotwqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "L"
                                        End If
                                    ElseIf OptLotwAndQsl.Checked Then
                                        If myrow.Item("qslr") & "" = "Y" Or myrow.Item("qslr") & "" = "D" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "X"
                                        ElseIf myrow.Item("lotwqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "L"
                                        End If
                                    ElseIf Opt_Low_Qsl_EQsl.Checked Then
                                        If myrow.Item("qslr") & "" = "Y" Or myrow.Item("qslr") & "" = "D" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "X"
                                        ElseIf myrow.Item("lotwqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "L"
                                        ElseIf myrow.Item("eqslr") & "" = "Y" Then
                                            row.Cells("callsign").Tag = "Y"
                                            ParBand.TotQslY += CShort(1)
                                            row.Cells("qsl").Value = "E"
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills each grid row that no earlier pass wrote with the first contact of that prefix,
    ''' whatever its QSL flags, colors it OrangeRed and counts it as unconfirmed. It has to run
    ''' after the LoopWPX passes; if it ran first it would claim the rows, and those confirmations
    ''' would never be written.
    ''' </summary>
    Private Sub LoopWPXNotConfirmed(ByRef ParTable As DataTable, ByRef ParBand As ClassAward.BandeOM)
        Try
            For Each myrow As DataRow In ParTable.Rows
                Application.DoEvents()
                For Each row As DataGridViewRow In gAW.GridAward.Rows
                    If row.Cells("wpx").Value.ToString = myrow.Item("wpx").ToString Then
                        'if this CALLSIGN IS not setted then without QSL
                        If row.Cells("callsign").Value = Nothing Then
                            row.Cells("ID").Value = myrow.Item("ID")
                            row.Cells("data1").Value = CDate(myrow.Item("data1")).ToString("dd-MM-yyyy")
                            row.Cells("data2").Value = CDate(myrow.Item("data2")).ToString("HH:mm")
                            row.Cells("banda").Value = myrow.Item("banda").ToString
                            'AGGIUNTO MODO 4/8/2016
                            row.Cells("modo").Value = myrow.Item("modo").ToString
                            row.Cells("callsign").Value = myrow.Item("callsign")
                            row.Cells("callsign").Style.BackColor = Color.OrangeRed
                            ParBand.TotQslN += CShort(1)
                            row.Cells("qsl").Value = "N"
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sorts the grid by callsign in descending order and then removes rows whose callsign was
    ''' never set, so only prefixes with at least one contact remain.
    ''' </summary>
    Private Sub LoopWPXcleaner()
        Try
            gAW.GridAward.Sort(gAW.GridAward.Columns("callsign"), System.ComponentModel.ListSortDirection.Descending)
            ' Walking from the last index down keeps RemoveAt from shifting rows that have not
            ' been checked yet.
            For i As Integer = gAW.GridAward.Rows.Count - 1 To 0 Step -1
                If gAW.GridAward.Rows(i).Cells("callsign").Value = Nothing Then
                    gAW.GridAward.Rows.RemoveAt(i)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds five totals lines to the award summary, then the two detail columns. In VB, &amp; binds
    ''' more loosely than + and -, so each sum or difference is computed before it is joined to the
    ''' label.
    ''' </summary>
    Private Sub SommarioWPX(ByVal nBand As ClassAward.BandeOM)
        ' Worked is confirmed plus unconfirmed; with TotQslY 120 and TotQslN 30 this line shows
        ' 150.
        InsertAwardInfo(BBL.GetResource("Str_Collegati") & " : " & nBand.TotQslY + nBand.TotQslN, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.WPX, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_Confermati") & " : " & nBand.TotQslY, ClassAward.TipoCalcoloAward.TotQslY, ClassAward.tipoAward.WPX, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_NonConfermati") & " : " & nBand.TotQslN, ClassAward.TipoCalcoloAward.TotQslN, ClassAward.tipoAward.WPX, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & nBand.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslAcc, ClassAward.tipoAward.WPX, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' Not credited is confirmed minus credited; with TotQslY 120 and TotQslAcc 100 this line
        ' shows 20.
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") & " : " & nBand.TotQslY - nBand.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslNotAcc, ClassAward.tipoAward.WPX, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' Widths are in pixels, 100 for the prefix column and 900 for the callsign list.
        ListDetails.Columns.Add("PREFIX", 100)
        ListDetails.Columns.Add("CALLSIGN", 900)
    End Sub

    ''' <summary>
    ''' Returns an empty string unless the band, mode and continent criteria are all non-empty, so
    ''' callers must treat "" as nothing to run. Each band column holds the callsign only when the
    ''' contact is on that band and '' otherwise; a 20m contact has its call under 20m and '' in
    ''' every other band column.
    ''' </summary>
    Private Function GetQueryWAZ() As String
        Dim SQL As String = String.Empty
        Dim rsBand As String = GetBandCritery()
        Dim rsMode As String = GetModeCritery()
        Dim rsCont As String = GetContinentCriteryLog()
        If rsBand <> "" And rsMode <> "" And rsCont <> "" Then
            ' Distinct removes rows that repeat on every selected column.
            SQL = "SELECT distinct " & "mylog.id,mylog.waz,mylog.qslr,mylog.dxcc,"
            SQL &= "IIf(mylog.BANDA='2190m',CALLSIGN,'') AS 2190m,"
            SQL &= "IIf(mylog.BANDA='630m',CALLSIGN,'') AS 630m,"
            SQL &= "IIf(mylog.BANDA='560m',CALLSIGN,'') AS 560m,"
            SQL &= "IIf(mylog.BANDA='160m',CALLSIGN,'') AS 160m,"
            SQL &= "IIf(mylog.BANDA='80m',CALLSIGN,'') AS 80m,"
            SQL &= "IIf(mylog.BANDA='60m',CALLSIGN,'') AS 60m,"
            SQL &= "IIf(mylog.BANDA='40m',CALLSIGN,'') AS 40m,"
            SQL &= "IIf(mylog.BANDA='30m',CALLSIGN,'') AS 30m,"
            SQL &= "IIf(mylog.BANDA='20m',CALLSIGN,'') AS 20m,"
            SQL &= "IIf(mylog.BANDA='17m',CALLSIGN,'') AS 17m,"
            SQL &= "IIf(mylog.BANDA='15m',CALLSIGN,'') AS 15m,"
            SQL &= "IIf(mylog.BANDA='12m',CALLSIGN,'') AS 12m,"
            SQL &= "IIf(mylog.BANDA='10m',CALLSIGN,'') AS 10m,"
            SQL &= "IIf(mylog.BANDA='8m',CALLSIGN,'') AS 8m,"
            SQL &= "IIf(mylog.BANDA='6m',CALLSIGN,'') AS 6m,"
            SQL &= "IIf(mylog.BANDA='4m',CALLSIGN,'') AS 4m,"
            SQL &= "IIf(mylog.BANDA='2m',CALLSIGN,'') AS 2m,"
            SQL &= "IIf(mylog.BANDA='125cm',CALLSIGN,'') AS 125cm,"
            SQL &= "IIf(mylog.BANDA='70cm',CALLSIGN,'') AS 70cm,"
            SQL &= "IIf(mylog.BANDA='33cm',CALLSIGN,'') AS 33cm,"
            SQL &= "IIf(mylog.BANDA='23cm',CALLSIGN,'') AS 23cm,"
            SQL &= "IIf(mylog.BANDA='13cm',CALLSIGN,'') AS 13cm,"
            SQL &= "IIf(mylog.BANDA='9cm',CALLSIGN,'') AS 9cm,"
            SQL &= "IIf(mylog.BANDA='6cm',CALLSIGN,'') AS 6cm,"
            SQL &= "IIf(mylog.BANDA='3cm',CALLSIGN,'') AS 3cm,"
            SQL &= "IIf(mylog.BANDA='12mm',CALLSIGN,'') AS 12mm,"
            SQL &= "IIf(mylog.BANDA='6mm',CALLSIGN,'') AS 6mm,"
            SQL &= "IIf(mylog.BANDA='4mm',CALLSIGN,'') AS 4mm,"
            SQL &= "IIf(mylog.BANDA='2mm',CALLSIGN,'') AS 2mm,"
            SQL &= "IIf(mylog.BANDA='1mm',CALLSIGN,'') AS 1mm,awdtable.awaz"
            ' The EQSL table is joined only for these three options, which adds the eqslr and
            ' lotwqslr columns. Access SQL needs the first join in parentheses when two joins are
            ' chained.
            If OpteQslAndQsl.Checked Or OptOnlyeQsl.Checked Or OptOnlyLotw.Checked Then
                SQL &= ",eqsl.eqslr,eqsl.lotwqslr"
                SQL &= " FROM (mylog LEFT JOIN AWDTABLE ON"
                SQL &= " AWDTABLE.aIDQSO=MYLOG.ID)"
                SQL &= " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            Else
                SQL &= " FROM mylog LEFT JOIN AWDTABLE ON"
                SQL &= " AWDTABLE.aIDQSO=MYLOG.ID"
            End If
            ' MYCALL and LOGNAME from VistaLogOM pass through CTsql before being placed in the
            ' statement text.
            SQL &= " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND "
            SQL &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            SQL &= " AND " & rsBand
            SQL &= " AND " & rsMode
            SQL &= " AND " & rsCont
            ' The date criterion is appended with no connector, so it must be empty or begin with
            ' its own AND clause for the statement to parse.
            SQL &= GetDateCritery()
        End If
        Return SQL
    End Function

End Class
