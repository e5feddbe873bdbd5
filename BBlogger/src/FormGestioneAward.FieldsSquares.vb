' Builds a per-band summary of worked and confirmed locator fields and squares from the mylog
' table. A field is the first two characters of a locator and a square is the first four.
' GetTotalTOPLISTSQUARES_CUSTOM drives each run: it lays out the grid through
' CreaColonneCustomGridSquares, recreates the four form-level ArrayLists fieldCfm, fieldNcfm,
' squaresCfm and squaresNcfm, then calls CalcolaFieldSquaresOnBand once for each checked band in
' CheckeBand. Each band call queries the log, splits rows into confirmed and unconfirmed
' Hashtables, merges their keys into the shared ArrayLists through LoadTotalFieldsSquares, and
' passes the tables to the grid and the details list. The grid row for a band and the ParRow
' passed to its band call both come from a count of checked bands taken in the same position
' order, which is what keeps each band paired with its row.
Imports MailKit
Imports ICSharpCode.SharpZipLib.Zip
Imports MailKit.Net.Imap
Imports ICSharpCode.SharpZipLib.Checksums
Imports MailKit.Search
Imports System.Linq

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "AWARD FIELDS/SQUARES"


    ''' <summary>
    ''' Merges one band's Hashtable keys into the run-wide ArrayLists, adding a "cfm" or "ncfm"
    ''' suffix, so the lists hold strings such as "JNcfm" or "JNncfm". FOK and FNOK read
    ''' ParHashField, SOK and SNOK read ParHashSquares, and any other option adds nothing. The
    ''' Contains checks keep each tagged key in a list once across all bands. Exceptions are
    ''' swallowed, so a failure leaves the lists partly updated.
    ''' </summary>
    Private Sub LoadTotalFieldsSquares(ParHashField As Hashtable, ParHashSquares As Hashtable, ParOption As String)

        Try

            Select Case ParOption

                Case "FOK"

                    For Each de As DictionaryEntry In ParHashField
                        If fieldCfm.Contains(de.Key & "cfm") = False Then
                            fieldCfm.Add(de.Key & "cfm")
                        End If
                    Next

                ' A field goes to the unconfirmed list only if no "cfm" entry exists for it yet.
                ' Example: JN confirmed on an earlier band already put "JNcfm" in fieldCfm, so an
                ' unconfirmed JN on this band adds nothing. An entry already in fieldNcfm stays
                ' there if a later band confirms the same key.
                Case "FNOK"

                    For Each de As DictionaryEntry In ParHashField
                        If fieldCfm.Contains(de.Key & "cfm") = False AndAlso fieldNcfm.Contains(de.Key & "ncfm") = False Then
                            fieldNcfm.Add(de.Key & "ncfm")
                        End If
                    Next

                Case "SOK"

                    For Each de As DictionaryEntry In ParHashSquares
                        If squaresCfm.Contains(de.Key & "cfm") = False Then
                            squaresCfm.Add(de.Key & "cfm")
                        End If
                    Next

                ' Squares follow the same rule as fields, checking squaresCfm before adding a
                ' "ncfm" entry.
                Case "SNOK"
                    For Each de As DictionaryEntry In ParHashSquares
                        If squaresCfm.Contains(de.Key & "cfm") = False AndAlso squaresNcfm.Contains(de.Key & "ncfm") = False Then
                            squaresNcfm.Add(de.Key & "ncfm")
                        End If
                    Next

            End Select

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Prepares gAW.GridAward: sets the styling, adds five fixed total columns and one "Odx" column
    ''' per checked CheckProp item, then adds one row per checked band in CheckeBand. Each checked
    ''' item's text is used as the column name and as the header suffix.
    ''' </summary>
    Private Sub CreaColonneCustomGridSquares()

        Dim j As Integer
        j = 0

        Dim g As DataGridView = gAW.GridAward

        g.CellBorderStyle = DataGridViewCellBorderStyle.Sunken
        g.GridColor = Color.Navy
        g.RowsDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)
        g.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)

        g.Columns.Add("banda", "BANDs")

        g.Columns.Add("wwfieldtot", "WW FIELDS WKD")
        g.Columns.Add("wwfieldcfm", "WW FIELDS CFM")
        g.Columns.Add("squarestot", "WW SQR WKD")
        g.Columns.Add("squarescfm", "WW SQR CFM")

        ' Propagation columns come after the five fixed ones, in CheckProp list order, and only
        ' for checked items.
        For j = 0 To CheckProp.Items.Count - 1
            If CheckProp.GetItemChecked(j) = True Then
                g.Columns.Add(CheckProp.Items.Item(j).ToString, "Odx " & CheckProp.Items.Item(j).ToString)
            End If
        Next

        ' j is reset to act as the index of the next new row and rises only when a band is
        ' checked. This assumes the grid has no rows yet. Example: with only positions 3 and 8
        ' checked, row 0 gets "1.8 Mhz" and row 1 gets "14  Mhz".
        j = 0
        ' Positions 0 to 29 are fixed to these labels. The same positions map to the banda values
        ' queried in GetTotalTOPLISTSQUARES_CUSTOM, so reordering one list without the other would
        ' mismatch row labels and data.
        If CheckeBand.GetItemChecked(0) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "136 Khz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(1) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "472 Khz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(2) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "501 Khz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(3) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "1.8 Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(4) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "3.5 Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(5) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "5.1 Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(6) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "7  Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(7) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "10.1 Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(8) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "14  Mhz"

            j += 1
        End If

        If CheckeBand.GetItemChecked(9) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "18.1 Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(10) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "21  Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(11) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "24.8 Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(12) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "28  Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(13) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "40  Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(14) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "50  Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(15) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "70  Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(16) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "144  Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(17) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "222 Mhz"
            j += 1
        End If


        If CheckeBand.GetItemChecked(18) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "430  Mhz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(19) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "902 Mhz"
            j += 1
        End If


        If CheckeBand.GetItemChecked(20) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "1.24 Ghz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(21) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "2.3 Ghz"
            j += 1
        End If


        If CheckeBand.GetItemChecked(22) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "3.3 Ghz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(23) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "5.65 Ghz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(24) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "10  Ghz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(25) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "24  Ghz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(26) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "47 Ghz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(27) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "75.5 Ghz"
            j += 1
        End If

        If CheckeBand.GetItemChecked(28) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "142 Ghz"
            j += 1
        End If

        ' The highest position read is 29, so CheckeBand needs at least 30 items or GetItemChecked
        ' raises an out-of-range exception.
        If CheckeBand.GetItemChecked(29) = True Then
            g.Rows.Add()
            g.Rows(j).Cells("banda").Value = "241 Ghz"
            j += 1
        End If

    End Sub



    ''' <summary>
    ''' Runs the whole fields/squares computation for the checked bands between BeginProcess and
    ''' EndProcess, then shows TabLista with the results. Any exception inside the Try is swallowed,
    ''' which leaves the bands processed so far in place.
    ''' </summary>
    Private Sub GetTotalTOPLISTSQUARES_CUSTOM()

        Try

            BeginProcess()

            ' Grid rows must exist before the band calls, because each call fills the row at index
            ' ParRow.
            CreaColonneCustomGridSquares()
            ' The lists are recreated on each run so the cross-band totals start empty.
            ' LoadTotalFieldsSquares only ever appends to them.
            fieldCfm = New ArrayList
            fieldNcfm = New ArrayList

            squaresCfm = New ArrayList
            squaresNcfm = New ArrayList

            ' j counts checked bands in the same order as CreaColonneCustomGridSquares counts its
            ' rows, so it is the grid row for the next band.
            Dim j As Integer
            j = 0

            ' Each call passes an SQL fragment that selects the band by its banda column value,
            ' plus the row index and a frequency label for the details text. Example: with
            ' positions 0 and 4 checked, 2190m fills row 0 and 80m fills row 1.
            If CheckeBand.GetItemChecked(0) = True Then
                CalcolaFieldSquaresOnBand(" and banda='2190m'", j, " 136 KHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(1) = True Then
                CalcolaFieldSquaresOnBand(" and banda='630m'", j, " 472 KHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(2) = True Then
                CalcolaFieldSquaresOnBand(" and banda='560m'", j, " 501 KHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(3) = True Then
                CalcolaFieldSquaresOnBand(" and banda='160m'", j, " 1.8 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(4) = True Then
                CalcolaFieldSquaresOnBand(" and banda='80m'", j, " 3.5 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(5) = True Then
                CalcolaFieldSquaresOnBand(" and banda='60m'", j, " 5.1 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(6) = True Then
                CalcolaFieldSquaresOnBand(" and banda='40m'", j, " 7 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(7) = True Then
                CalcolaFieldSquaresOnBand(" and banda='30m'", j, " 10.1 MHZ ")
                j += 1

            End If

            If CheckeBand.GetItemChecked(8) = True Then
                CalcolaFieldSquaresOnBand(" and banda='20m'", j, " 14 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(9) = True Then
                CalcolaFieldSquaresOnBand(" and banda='17m'", j, " 18.1 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(10) = True Then
                CalcolaFieldSquaresOnBand(" and banda='15m'", j, " 21 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(11) = True Then
                CalcolaFieldSquaresOnBand(" and banda='12m'", j, " 24.8 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(12) = True Then
                CalcolaFieldSquaresOnBand(" and banda='10m'", j, " 28 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(13) = True Then
                CalcolaFieldSquaresOnBand(" and banda='8m'", j, " 40 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(14) = True Then
                CalcolaFieldSquaresOnBand(" and banda='6m'", j, " 50 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(15) = True Then
                CalcolaFieldSquaresOnBand(" and banda='4m'", j, " 70 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(16) = True Then
                CalcolaFieldSquaresOnBand(" and banda='2m'", j, " 144 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(17) = True Then
                CalcolaFieldSquaresOnBand(" and banda='125cm'", j, " 222 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(18) = True Then
                CalcolaFieldSquaresOnBand(" and banda='70cm'", j, " 430 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(19) = True Then
                CalcolaFieldSquaresOnBand(" and banda='33cm'", j, " 902 MHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(20) = True Then
                CalcolaFieldSquaresOnBand(" and banda='23cm'", j, " 1.24 GHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(21) = True Then
                CalcolaFieldSquaresOnBand(" and banda='13cm'", j, " 2.3 GHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(22) = True Then
                CalcolaFieldSquaresOnBand(" and banda='9cm'", j, " 3.3 GHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(23) = True Then
                CalcolaFieldSquaresOnBand(" and banda='6cm'", j, " 5.6 GHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(24) = True Then
                CalcolaFieldSquaresOnBand(" and banda='3cm'", j, " 10 GHZ ")
                j += 1
            End If


            If CheckeBand.GetItemChecked(25) = True Then
                CalcolaFieldSquaresOnBand(" and banda='12mm'", j, " 24 GHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(26) = True Then
                CalcolaFieldSquaresOnBand(" and banda='6mm'", j, " 47 GHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(27) = True Then
                CalcolaFieldSquaresOnBand(" and banda='4mm'", j, " 75.5 GHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(28) = True Then
                CalcolaFieldSquaresOnBand(" and banda='2mm'", j, " 142 GHZ ")
                j += 1
            End If

            If CheckeBand.GetItemChecked(29) = True Then
                CalcolaFieldSquaresOnBand(" and banda='1mm'", j, " 241 GHZ ")
                j += 1
            End If

            ' The details columns are added once, after every band has been processed.
            ListDetails.Columns.Add("FIELDS/SQUARES", 200)
            ListDetails.Columns.Add("CALLSIGN", 900)

        Catch ex As Exception

        End Try

        ' EndProcess sits outside the Try, so it runs even after an exception has been swallowed
        ' above.
        EndProcess()

        TabControl1.SelectedTab = TabLista

    End Sub
    ''' <summary>
    ''' Computes confirmed and unconfirmed fields and squares for one band. ParBandCritery is
    ''' appended to the WHERE clause exactly as given, ParRow is the grid row to fill and ParFreq
    ''' labels the details entries.
    ''' </summary>
    Private Sub CalcolaFieldSquaresOnBand(ParBandCritery As String, ParRow As Integer, ParFreq As String)

        Dim tabTemp As New DataTable
        ' QRB is handed to GetBestQRBonProp for qualifying rows and then passed on to
        ' IncreaseGridTopListSquaresVhf.
        Dim QRB As qrbviamode
        Try


            Dim StrField, StrSquare As String
            StrField = String.Empty
            StrSquare = String.Empty

            ' Keys are locator prefixes. Each value is "id|callsign" from the first row seen with
            ' that prefix.
            Dim hashField As New Hashtable
            Dim hashSquares As New Hashtable
            Dim hashFieldNcfm As New Hashtable
            Dim hashSquaresNcfm As New Hashtable
            ' The mode and continent conditions are always joined with " and ", while the
            ' propagation condition is added only when non-empty, so the first two getters must
            ' return a usable condition.
            Dim Mode As String = GetModeCritery()
            Dim Continent As String = GetContinentCriteryLog()
            Dim prop As String = GetPropCritery()

            ' Limits rows to the current log's MYCALL and LOGNAME. The len(locator)>=4 condition
            ' ensures the Substring(0, 4) calls below have four characters to read.
            Dim StrSelect As String = "SELECT distinct " & _
                            "id,locator,prop,qrb,qslr,callsign " & _
                            "FROM mylog WHERE" _
                            & " MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND" _
                            & " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND" _
                            & " len(locator)>=4"

            StrSelect &= ParBandCritery

            StrSelect &= " and " & Mode

            StrSelect &= " and " & Continent

            If prop <> "" Then
                StrSelect &= " and " & prop
            End If

            BBL.GetTableAwardInLog(StrSelect, tabTemp, False)


            ' Checked before the three passes over the rows; the final Load and Insert calls still
            ' run with empty tables.
            If tabTemp IsNot Nothing Then


                '---------ESTRAE FIELDS E SQUARES CONFERMATI
                For Each Riga As DataRow In tabTemp.Rows

                    Application.DoEvents()
                    ' qslr values Y and D count as confirmed. Appending "" turns a null column
                    ' into an empty string for the comparison. Example: locator JN61fv gives field
                    ' JN and square JN61.
                    If Riga("qslr") & "" = "Y" Or Riga("qslr") & "" = "D" Then

                        StrField = Riga("locator").ToString.Substring(0, 2)
                        StrSquare = Riga("locator").ToString.Substring(0, 4)

                        ' Hashtable.Add throws on a duplicate key, and swallowing that exception
                        ' keeps the first row seen for each field. Later rows with the same prefix
                        ' are dropped.
                        Try
                            hashField.Add(StrField, Riga("id") & "|" & Riga("callsign"))
                        Catch ex As Exception

                        End Try


                        Try
                            hashSquares.Add(StrSquare, Riga("id") & "|" & Riga("callsign"))
                        Catch ex As Exception

                        End Try

                    End If

                Next

                '-----------ESTRAE FIELDS-SQUARES NON A CONFERMA
                For Each Riga As DataRow In tabTemp.Rows

                    ' This second pass runs after the confirmed tables are complete, because a
                    ' prefix counts as unconfirmed here only if no confirmed row on this band has
                    ' it.
                    Application.DoEvents()

                    StrField = Riga("locator").ToString.Substring(0, 2)
                    StrSquare = Riga("locator").ToString.Substring(0, 4)

                    ' Only rows with qslr N count as unconfirmed. Rows with any other value,
                    ' including null, join neither set.
                    If Riga("qslr") & "" = "N" Then

                        Try

                            ' Duplicate unconfirmed prefixes again raise on Add and are swallowed,
                            ' so the first such row is kept.
                            If hashField.ContainsKey(StrField) = False Then
                                hashFieldNcfm.Add(StrField, Riga("id") & "|" & Riga("callsign"))
                            End If


                        Catch ex As Exception

                        End Try

                        Try

                            If hashSquares.ContainsKey(StrSquare) = False Then
                                hashSquaresNcfm.Add(StrSquare, Riga("id") & "|" & Riga("callsign"))
                            End If

                        Catch ex As Exception

                        End Try

                    End If


                Next

                ' A third pass takes every row with a numeric qrb and a non-empty prop, confirmed
                ' or not, and passes it to GetBestQRBonProp.
                For Each riga As DataRow In tabTemp.Rows
                    If IsNumeric(riga("qrb") & "") And riga("prop") & "" <> "" Then
                        GetBestQRBonProp(QRB, riga)
                    End If
                Next

            End If

            ' Confirmed keys are merged before unconfirmed ones for fields, and again for squares.
            ' Because of this, a prefix confirmed on this band is already in the cfm list when the
            ' ncfm checks run.
            LoadTotalFieldsSquares(hashField, hashSquares, "FOK")
            LoadTotalFieldsSquares(hashFieldNcfm, hashSquaresNcfm, "FNOK")

            LoadTotalFieldsSquares(hashField, hashSquares, "SOK")
            LoadTotalFieldsSquares(hashFieldNcfm, hashSquaresNcfm, "SNOK")


            ' Fills grid row ParRow for this band from the four tables and QRB.
            IncreaseGridTopListSquaresVhf(QRB, hashFieldNcfm, hashSquaresNcfm, hashField, hashSquares, ParRow)

            ''-------------------LIST DETAILS


            InsertAwardInfo("FID" & ParFreq & BBL.GetResource("Str_Confermati") & " : " & hashField.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TOP_FIELDS_SQUARES, ClassAward.NomiColonne.IDALL, hashField, "FID " & BBL.GetResource("Str_Confermati") & ParFreq, "")
            InsertAwardInfo("SQR" & ParFreq & BBL.GetResource("Str_Confermati") & " : " & hashSquares.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TOP_FIELDS_SQUARES, ClassAward.NomiColonne.IDALL, hashSquares, "SQR " & BBL.GetResource("Str_Confermati") & ParFreq, "")

            ' The unconfirmed entries use the Ncfm tables, which hold only prefixes that have no
            ' confirmation on this band.
            InsertAwardInfo("FID" & ParFreq & BBL.GetResource("Str_NonConfermati") & " : " & hashFieldNcfm.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TOP_FIELDS_SQUARES, ClassAward.NomiColonne.IDALL, hashFieldNcfm, "FID " & BBL.GetResource("Str_NonConfermati") & ParFreq, "")
            InsertAwardInfo("SQR" & ParFreq & BBL.GetResource("Str_NonConfermati") & " : " & hashSquaresNcfm.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TOP_FIELDS_SQUARES, ClassAward.NomiColonne.IDALL, hashSquaresNcfm, "SQR " & BBL.GetResource("Str_NonConfermati") & ParFreq, "")

        Catch ex As Exception

        End Try

        ' tabTemp is disposed after the Try, so it is released even when an error was swallowed.
        If tabTemp IsNot Nothing Then
            tabTemp.Dispose()
        End If

    End Sub
#End Region

End Class
