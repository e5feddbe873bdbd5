' Fills the award grid gAW.GridAward as a zone-by-band matrix and keeps per-band counters on a
' BandeOM object. LoopWAZ walks each contact row of a DataTable. It keeps only contacts whose dxcc
' is in the given country list and whose QSL column named by QslLeft holds the value QslRight,
' then finds every grid row with the same waz value. For each of thirty band columns it copies the
' contact's band value and ID into a still-empty cell, paints it with ParColor and raises that
' band's Acc, Y or N counter. Filled cells are never overwritten here, so repeated calls with
' different QSL columns and colors share one grid and counter object, and whichever call or row
' reaches a cell first decides its content and color.
Imports System.Data.OleDb
Imports BBlogger.ClassAward
Imports BBMaps
Imports System.Data.SqlClient
Imports AxMMVARILib
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class FormGestioneAward
    Inherits Form

#Region "Waz"


    ''' <summary>
    ''' Takes the contact table, the counter object, a highlight color and a QSL filter, given as a
    ''' column name (QslLeft) and the value that column must hold (QslRight), plus the allowed dxcc
    ''' values. The grid and ParBand are shared outputs and nothing here clears them, so a caller
    ''' that wants fresh totals or an empty matrix must reset them before the first call. QslRight
    ''' also picks the counting mode: "A" asks QsoIsConfirmed for each new cell, "Y" or "D" counts
    ''' confirmations only for matching color and column pairs, "N" counts unconfirmed, and any
    ''' other value fills cells without counting.
    ''' </summary>
    Private Sub LoopWAZ(ByRef ParTable As DataTable, ByRef ParBand As BandeOM, ParColor As Color, QslLeft As String, QslRight As String, ListofCountry As ArrayList)
        ' The Catch block shows the error message. Any exception stops the walk for every remaining
        ' contact row. Cells, tags and counters already updated before the exception keep
        ' their values, so the grid and totals can be partly filled.
        Try


            ' Each contact row is handled on its own. Table order decides which contact's ID ends
            ' up in a cell when two contacts share a zone and band, because the first one fills
            ' the cell and later ones are skipped.
            For Each Myrow As DataRow In ParTable.Rows
                ' Pumps pending window messages once per contact so the form can repaint and react
                ' while a large log is processed. Any handler that runs here sees the grid and
                ' counters half filled.
                Application.DoEvents()
                ' Concatenating with an empty string makes the dxcc field a String, and a null
                ' field becomes an empty string before the lookup. ArrayList.Contains compares
                ' with Equals, so ListofCountry must hold the codes as strings in the same text
                ' form. An Integer 291 in the list never matches the text "291", and that contact
                ' is then skipped entirely.
                If (ListofCountry.Contains(Myrow("dxcc") & "")) Then
                    ' QslLeft names the column to test and QslRight the exact text it must hold.
                    ' For example, QslLeft "qslr" with QslRight "Y" keeps only contacts whose qslr
                    ' column reads "Y". QslRight is reused below to choose how the counters move.
                    If (Myrow(QslLeft) & "") = QslRight Then
                        ' The whole grid is scanned for every selected contact instead of stopping
                        ' at the first match. Cost therefore grows with contacts times grid rows,
                        ' and every grid row carrying the same zone text receives the contact.
                        For Each R As DataGridViewRow In gAW.GridAward.Rows

                            ' Zones are matched as text on both sides. A null waz field in the
                            ' contact becomes an empty string through ToString, so such a contact
                            ' can only match a grid row whose waz cell also shows empty text.
                            If R.Cells("waz").Value.ToString = Myrow("waz").ToString Then
                                ' Each band block repeats one pattern. A cell is filled only when
                                ' it is still empty and the contact has a non-empty value for that
                                ' band. The cell Value is an Object, so the comparison with
                                ' String.Empty is late-bound and a cell holding Nothing also
                                ' counts as empty. Once filled, the cell blocks every later
                                ' contact in this call or a later one, so the counters below move
                                ' at most once per grid cell.
                                If R.Cells("_2190M").Value = String.Empty And Myrow("2190m") <> "" Then
                                    ' The ID column keeps which contact filled the cell, so the
                                    ' band value can be traced back to its log row. The ID cell
                                    ' and the band cell are always written together.
                                    R.Cells("ID2190").Value = Myrow("ID")
                                    R.Cells("_2190M").Value = Myrow("2190m")
                                    ' The back color records which call filled the cell, since
                                    ' each call passes its own ParColor. A later call cannot
                                    ' repaint it because the empty check above already fails.
                                    R.Cells("_2190M").Style.BackColor = ParColor
                                    ' In mode "A" every newly filled cell is counted in Acc and
                                    ' then in exactly one of Y or N. For this mode, Acc2190
                                    ' therefore grows by the same amount as Y2190 plus N2190
                                    ' together.
                                    If QslRight = "A" Then
                                        ParBand.Acc2190 += 1
                                        ' QsoIsConfirmed decides per contact, and a True result
                                        ' tags the zone's waz cell with "Y". The Tag is only ever
                                        ' set to "Y" here and never cleared, so one confirmed band
                                        ' marks the whole zone row.
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y2190 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N2190 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        ' VB's And binds tighter than Or, so this reads (Yellow
                                        ' And (eqslr Or lotwqslr)) Or (LightGreen And qslr).
                                        ' Worked cases: Yellow with "lotwqslr" counts, and
                                        ' LightGreen with "qslr" counts. Yellow with "qslr", or
                                        ' LightGreen with "eqslr", fills and colors the cell but
                                        ' adds nothing to Y2190 and leaves the tag untouched. And
                                        ' and Or do not short-circuit, which changes nothing here
                                        ' because every operand is a plain comparison.
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y2190 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ' Mode "N" only adds to the N counter and never tags the
                                        ' zone; Acc moves only in mode "A".
                                        ParBand.N2190 += 1

                                    End If

                                End If
                                ' The 630m block repeats the 2190m logic with its own columns
                                ' (ID630, _630M) and counters (Acc630, Y630, N630). Bands are
                                ' tested independently, so one contact can fill several band cells
                                ' of the same zone row in a single pass, each moving its own
                                ' counters.
                                If R.Cells("_630M").Value = String.Empty And Myrow("630m") <> "" Then
                                    R.Cells("ID630").Value = Myrow("ID")
                                    R.Cells("_630M").Value = Myrow("630m")
                                    R.Cells("_630M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc630 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y630 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N630 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y630 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N630 += 1

                                    End If

                                End If

                                ' Example for 560m: in mode "A", a zone 14 contact with a
                                ' non-empty 560m field that arrives while the zone 14 _560M cell
                                ' is empty sets ID560 and _560M and colors the cell. It raises
                                ' Acc560 by 1, and Y560 or N560 by 1 depending on QsoIsConfirmed.
                                ' A second zone 14 contact on 560m then changes nothing.
                                If R.Cells("_560M").Value = String.Empty And Myrow("560m") <> "" Then
                                    R.Cells("ID560").Value = Myrow("ID")
                                    R.Cells("_560M").Value = Myrow("560m")
                                    R.Cells("_560M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc560 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y560 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N560 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y560 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N560 += 1

                                    End If

                                End If
                                ' 160m follows the same rule. ParBand is passed ByRef, so the
                                ' increments reach the caller's variable even if BandeOM is a
                                ' value type. They accumulate across calls that pass the same
                                ' variable.
                                If R.Cells("_160M").Value = String.Empty And Myrow("160m") <> "" Then
                                    R.Cells("ID160").Value = Myrow("ID")
                                    R.Cells("_160M").Value = Myrow("160m")
                                    R.Cells("_160M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc160 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y160 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N160 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y160 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N160 += 1

                                    End If

                                End If
                                ' The 80m cell takes the raw text of the contact's 80m field
                                ' rather than a mark of its own, so whatever that column holds is
                                ' what the grid shows.
                                If R.Cells("_80M").Value = String.Empty And Myrow("80m") <> "" Then
                                    R.Cells("ID80").Value = Myrow("ID")
                                    R.Cells("_80M").Value = Myrow("80m")
                                    R.Cells("_80M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc80 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y80 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N80 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y80 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N80 += 1

                                    End If

                                End If

                                ' 60m: the contact field only has to differ from an empty string.
                                ' A field holding only spaces counts as non-empty, so it still
                                ' fills the cell and moves the counters.
                                If R.Cells("_60M").Value = String.Empty And Myrow("60m") <> "" Then
                                    R.Cells("ID60").Value = Myrow("ID")
                                    R.Cells("_60M").Value = Myrow("60m")
                                    R.Cells("_60M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc60 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y60 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N60 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y60 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N60 += 1

                                    End If

                                End If
                                ' Example for 40m in mode "Y" with ParColor Yellow and QslLeft
                                ' "eqslr": a zone 3 contact with a non-empty 40m field fills the
                                ' empty _40M cell and colors it yellow. It adds 1 to Y40 and tags
                                ' zone 3 "Y", while N40 and Acc40 stay as they were.
                                If R.Cells("_40M").Value = String.Empty And Myrow("40m") <> "" Then
                                    R.Cells("ID40").Value = Myrow("ID")
                                    R.Cells("_40M").Value = Myrow("40m")
                                    R.Cells("_40M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc40 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y40 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N40 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y40 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N40 += 1

                                    End If

                                End If
                                ' 30m block, with counters Acc30, Y30 and N30. As in every block,
                                ' the Y or N step runs only inside the branch that filled the
                                ' cell, so a counter never moves for a cell that was already
                                ' occupied.
                                If R.Cells("_30M").Value = String.Empty And Myrow("30m") <> "" Then
                                    R.Cells("ID30").Value = Myrow("ID")
                                    R.Cells("_30M").Value = Myrow("30m")
                                    R.Cells("_30M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc30 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y30 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N30 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y30 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N30 += 1

                                    End If

                                End If

                                ' For 20m, mode "D" behaves exactly like mode "Y". Both letters
                                ' share one branch, so the color and column check alone decides
                                ' whether Y20 grows.
                                If R.Cells("_20M").Value = String.Empty And Myrow("20m") <> "" Then
                                    R.Cells("ID20").Value = Myrow("ID")
                                    R.Cells("_20M").Value = Myrow("20m")
                                    R.Cells("_20M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc20 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y20 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N20 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y20 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N20 += 1

                                    End If

                                End If
                                ' 17m: N17 can grow only in mode "A" when QsoIsConfirmed returns
                                ' False, or in mode "N". In modes "Y" and "D" a non-matching color
                                ' and column pair leaves all three 17m counters unchanged even
                                ' though the cell is filled.
                                If R.Cells("_17M").Value = String.Empty And Myrow("17m") <> "" Then
                                    R.Cells("ID17").Value = Myrow("ID")
                                    R.Cells("_17M").Value = Myrow("17m")
                                    R.Cells("_17M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc17 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y17 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N17 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y17 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N17 += 1

                                    End If

                                End If

                                ' 15m block. Each band uses its own ID column, so a zone row can
                                ' hold a different contact ID per band. The ID stored is that of
                                ' the first qualifying contact in table order.
                                If R.Cells("_15M").Value = String.Empty And Myrow("15m") <> "" Then
                                    R.Cells("ID15").Value = Myrow("ID")
                                    R.Cells("_15M").Value = Myrow("15m")
                                    R.Cells("_15M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc15 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y15 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N15 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y15 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N15 += 1

                                    End If

                                End If
                                ' 12m block, whose ID goes to ID12. The _12M grid column here is
                                ' not the same as _12MM, which receives the contact's 12mm field
                                ' further down, so keep the two apart when editing.
                                If R.Cells("_12M").Value = String.Empty And Myrow("12m") <> "" Then
                                    R.Cells("ID12").Value = Myrow("ID")
                                    R.Cells("_12M").Value = Myrow("12m")
                                    R.Cells("_12M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc12 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y12 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N12 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y12 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N12 += 1

                                    End If

                                End If
                                ' 10m block. Throughout, only the Tag of the waz cell is written,
                                ' not its value or color, so the zone column itself shows no
                                ' change; only code that reads the Tag sees the confirmation.
                                If R.Cells("_10M").Value = String.Empty And Myrow("10m") <> "" Then
                                    R.Cells("ID10").Value = Myrow("ID")
                                    R.Cells("_10M").Value = Myrow("10m")
                                    R.Cells("_10M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc10 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y10 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N10 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y10 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N10 += 1

                                    End If

                                End If

                                ' 8m: the check is on the grid cell, not on the counter. A cell
                                ' already filled before the first call is treated as taken, so its
                                ' band is never counted here.
                                If R.Cells("_8M").Value = String.Empty And Myrow("8m") <> "" Then
                                    R.Cells("ID8").Value = Myrow("ID")
                                    R.Cells("_8M").Value = Myrow("8m")
                                    R.Cells("_8M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc8 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y8 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N8 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y8 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N8 += 1

                                    End If

                                End If

                                ' 6m block, feeding Acc6, Y6 and N6. If QsoIsConfirmed throws for
                                ' a contact, the Catch ends the walk with this cell filled and
                                ' colored and Acc6 already raised, but with neither Y6 nor N6
                                ' raised. This breaks the Acc equals Y plus N balance of mode "A".
                                If R.Cells("_6M").Value = String.Empty And Myrow("6m") <> "" Then
                                    R.Cells("ID6").Value = Myrow("ID")
                                    R.Cells("_6M").Value = Myrow("6m")
                                    R.Cells("_6M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc6 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y6 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N6 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y6 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N6 += 1

                                    End If

                                End If
                                ' 4m block. A contact reaches more than one grid row only if those
                                ' rows share its zone text. Otherwise each contact reaches at most
                                ' one row, and each band cell there at most once.
                                If R.Cells("_4M").Value = String.Empty And Myrow("4m") <> "" Then
                                    R.Cells("ID4").Value = Myrow("ID")
                                    R.Cells("_4M").Value = Myrow("4m")
                                    R.Cells("_4M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc4 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y4 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N4 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y4 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N4 += 1

                                    End If

                                End If
                                ' 2m block, with counters Acc2, Y2 and N2. The zone Tag set here
                                ' is shared with all other bands, so the Tag cannot tell which
                                ' band confirmed a zone.
                                If R.Cells("_2M").Value = String.Empty And Myrow("2m") <> "" Then
                                    R.Cells("ID2").Value = Myrow("ID")
                                    R.Cells("_2M").Value = Myrow("2m")
                                    R.Cells("_2M").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc2 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y2 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N2 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y2 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N2 += 1

                                    End If

                                End If
                                ' From here the bands are in centimetres. The 125cm field fills
                                ' _125CM, its ID goes to ID125, and it counts in Acc125, Y125 and
                                ' N125.
                                If R.Cells("_125CM").Value = String.Empty And Myrow("125cm") <> "" Then
                                    R.Cells("ID125").Value = Myrow("ID")
                                    R.Cells("_125CM").Value = Myrow("125cm")
                                    R.Cells("_125CM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc125 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y125 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N125 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y125 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N125 += 1

                                    End If

                                End If
                                ' 70cm writes to ID700 and the Acc700, Y700 and N700 counters. The
                                ' numeric suffix of these names differs from the band label, so
                                ' search by these exact names when changing the block.
                                If R.Cells("_70CM").Value = String.Empty And Myrow("70cm") <> "" Then
                                    R.Cells("ID700").Value = Myrow("ID")
                                    R.Cells("_70CM").Value = Myrow("70cm")
                                    R.Cells("_70CM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc700 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y700 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N700 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y700 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If


                                    ElseIf QslRight = "N" Then
                                        ParBand.N700 += 1

                                    End If

                                End If
                                ' 33cm pairs with ID330 and Acc330, Y330 and N330. The color is
                                ' applied before counting, so a cell whose counters do not move
                                ' still shows ParColor, as with mode "Y", a LightGreen call and
                                ' "eqslr".
                                If R.Cells("_33CM").Value = String.Empty And Myrow("33cm") <> "" Then
                                    R.Cells("ID330").Value = Myrow("ID")
                                    R.Cells("_33CM").Value = Myrow("33cm")
                                    R.Cells("_33CM").Style.BackColor = ParColor

                                    If QslRight = "A" Then
                                        ParBand.Acc330 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y330 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N330 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y330 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N330 += 1

                                    End If

                                End If
                                ' 23cm block, using ID230 and the 230 counters. Example in mode
                                ' "N": a zone 20 contact with a non-empty 23cm field fills the
                                ' empty cell and raises only N230 by 1. Y230, Acc230 and the zone
                                ' tag stay unchanged.
                                If R.Cells("_23CM").Value = String.Empty And Myrow("23cm") <> "" Then
                                    R.Cells("ID230").Value = Myrow("ID")
                                    R.Cells("_23CM").Value = Myrow("23cm")
                                    R.Cells("_23CM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc230 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y230 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N230 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y230 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N230 += 1

                                    End If

                                End If

                                ' 13cm block, using _13CM, ID130 and the 130 counters. The order
                                ' of the band blocks inside the loop does not affect the result.
                                ' Each block reads and writes only its own cells and counters,
                                ' apart from the shared zone Tag, which only ever becomes "Y".
                                If R.Cells("_13CM").Value = String.Empty And Myrow("13cm") <> "" Then
                                    R.Cells("ID130").Value = Myrow("ID")
                                    R.Cells("_13CM").Value = Myrow("13cm")
                                    R.Cells("_13CM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc130 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y130 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N130 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y130 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N130 += 1

                                    End If

                                End If

                                ' 9cm fills _9CM, writes ID900 and uses the 900 counters. Mode "D"
                                ' with ParColor LightGreen and QslLeft "qslr" counts here in Y900
                                ' and tags the zone, just as mode "Y" does.
                                If R.Cells("_9CM").Value = String.Empty And Myrow("9cm") <> "" Then
                                    R.Cells("ID900").Value = Myrow("ID")
                                    R.Cells("_9CM").Value = Myrow("9cm")
                                    R.Cells("_9CM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc900 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y900 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N900 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y900 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N900 += 1

                                    End If

                                End If

                                ' 6cm block: _6CM, ID600 and the 600 counters. These are separate
                                ' from the 6m block's _6M, ID6 and 6 counters, and from the 6mm
                                ' block's 6000 counters further down.
                                If R.Cells("_6CM").Value = String.Empty And Myrow("6cm") <> "" Then
                                    R.Cells("ID600").Value = Myrow("ID")
                                    R.Cells("_6CM").Value = Myrow("6cm")
                                    R.Cells("_6CM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc600 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y600 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N600 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y600 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N600 += 1

                                    End If

                                End If
                                ' 3cm block, with ID300 and the 300 counters. An empty 3cm field
                                ' in the contact is skipped, which leaves the cell open for a
                                ' later contact or a later call.
                                If R.Cells("_3CM").Value = String.Empty And Myrow("3cm") <> "" Then
                                    R.Cells("ID300").Value = Myrow("ID")
                                    R.Cells("_3CM").Value = Myrow("3cm")
                                    R.Cells("_3CM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc300 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y300 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N300 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y300 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N300 += 1

                                    End If

                                End If

                                ' 12mm block: the contact's 12mm field goes to _12MM, with ID1200
                                ' and the 1200 counters. As with every band, a grid without a
                                ' _12MM or ID1200 column, or a table without a 12mm column, makes
                                ' the lookup throw, and the Catch stops the walk.
                                If R.Cells("_12MM").Value = String.Empty And Myrow("12mm") <> "" Then
                                    R.Cells("ID1200").Value = Myrow("ID")
                                    R.Cells("_12MM").Value = Myrow("12mm")
                                    R.Cells("_12MM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc1200 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y1200 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N1200 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y1200 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N1200 += 1

                                    End If

                                End If

                                ' 6mm block, using _6MM, ID6000 and the 6000 counters. Example in
                                ' mode "A": if QsoIsConfirmed returns False for a zone 9 contact
                                ' with a non-empty 6mm field, the cell is filled, Acc6000 and
                                ' N6000 each rise by 1, and the zone tag is left as it was.
                                If R.Cells("_6MM").Value = String.Empty And Myrow("6mm") <> "" Then
                                    R.Cells("ID6000").Value = Myrow("ID")
                                    R.Cells("_6MM").Value = Myrow("6mm")
                                    R.Cells("_6MM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc6000 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y6000 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N6000 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y6000 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N6000 += 1

                                    End If

                                End If

                                ' 4mm block, with ID4000 and the 4000 counters. Once this cell is
                                ' taken, a later contact in the same zone on 4mm cannot move
                                ' Y4000, even if it is confirmed. The counters therefore record
                                ' the status of the first qualifying contact, not the best one.
                                If R.Cells("_4MM").Value = String.Empty And Myrow("4mm") <> "" Then
                                    R.Cells("ID4000").Value = Myrow("ID")
                                    R.Cells("_4MM").Value = Myrow("4mm")
                                    R.Cells("_4MM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc4000 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y4000 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N4000 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y4000 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N4000 += 1

                                    End If


                                End If

                                ' 2mm block, writing ID2000 and the 2000 counters; its fill, color
                                ' and Y or N steps mirror those of every other band.
                                If R.Cells("_2MM").Value = String.Empty And Myrow("2mm") <> "" Then
                                    R.Cells("ID2000").Value = Myrow("ID")
                                    R.Cells("_2MM").Value = Myrow("2mm")
                                    R.Cells("_2MM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc2000 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y2000 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N2000 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y2000 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N2000 += 1

                                    End If

                                End If
                                ' 1mm is the last band block, using ID1000 and the 1000 counters.
                                ' After it the scan moves on to the remaining grid rows, then to
                                ' the next contact.
                                If R.Cells("_1MM").Value = String.Empty And Myrow("1mm") <> "" Then
                                    R.Cells("ID1000").Value = Myrow("ID")
                                    R.Cells("_1MM").Value = Myrow("1mm")
                                    R.Cells("_1MM").Style.BackColor = ParColor
                                    If QslRight = "A" Then
                                        ParBand.Acc1000 += 1
                                        If QsoIsConfirmed(Myrow) Then
                                            ParBand.Y1000 += 1
                                            R.Cells("waz").Tag = "Y"
                                        Else
                                            ParBand.N1000 += 1
                                        End If
                                    ElseIf QslRight = "Y" Or QslRight = "D" Then
                                        If ParColor = Color.Yellow And (QslLeft = "eqslr" Or QslLeft = "lotwqslr") Or (ParColor = Color.LightGreen And QslLeft = "qslr") Then
                                            ParBand.Y1000 += 1
                                            R.Cells("waz").Tag = "Y"
                                        End If

                                    ElseIf QslRight = "N" Then
                                        ParBand.N1000 += 1

                                    End If

                                End If
                            End If
                        Next
                    End If

                End If
            Next
        Catch ex As Exception
            ' Shows only the message text, without naming the failing contact or band. The method
            ' then returns normally, so the caller cannot tell that the walk stopped early.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region

End Class
