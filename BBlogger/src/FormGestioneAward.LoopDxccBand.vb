' Fills the award grid's band cells from a table of logged contacts and counts, per band, how many
' contacts land in each confirmation bucket. LoopDXCCBand walks every grid row, scans the whole
' table for contacts whose codedxcc matches that row, and sends each match by its band label to
' one Case. The first match per row and band writes its ID and callsign, and later matches are
' skipped. The letter-code arguments, the contact's QslLeft field, QsoIsConfirmed and the three
' option buttons decide the counters and colours. The method only writes into empty band cells and
' only raises ParBand counters; it resets neither.
Imports System.Drawing.Imaging
Imports BBlogger.ClassAward
Imports BBlogger.ClassListCty


Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scans all of ParTable once per grid row, so the work is rows times contacts: 300 grid rows
    ''' and 4,000 contacts give 1,200,000 codedxcc comparisons. QslLeft names the contact column
    ''' whose letter is read. Qslvalue1 and Qslvalue2 pick one of three modes, tested in the order
    ''' A/P, Y/D, N/I, and VB's Or evaluates both sides of each test. ParBand is ByRef, so its
    ''' increments reach the caller even if BandeOM is a value type. ParTable is read but never
    ''' reassigned.
    ''' </summary>
    Private Sub LoopDXCCBand(ByRef ParTable As DataTable, ByRef ParBand As BandeOM, _
                        ByVal QslLeft As String, ByVal Qslvalue1 As String, ByVal Qslvalue2 As String)

        ' Any exception ends the whole pass, and the empty handler drops it. This covers a grid
        ' row whose codedxcc cell holds Nothing, and a QslLeft, "ID", "callsign", "banda" or
        ' "codedxcc" name that ParTable lacks. Cells and counters already updated keep their new
        ' values, so the grid and ParBand can be left partly filled with no sign to the caller.
        Try
            ' A Nothing table returns before the grid or ParBand is touched. An empty table passes
            ' this check, matches nothing and leaves every cell and counter as it was.
            If ParTable Is Nothing Then Exit Sub

            ' The outer loop runs over grid rows, not contacts, so each row gathers its contacts
            ' from the full table. The grid must already hold rows with their codedxcc cells
            ' filled before this runs, or nothing can match.
            For Each MyRow As DataGridViewRow In gAW.GridAward.Rows
                ' Lets the form handle pending messages once per grid row, so the window keeps
                ' repainting during a long pass. It runs before the inner scan, so a grid of 300
                ' rows pumps messages 300 times, whatever the size of the table.
                Application.DoEvents()

                ' Every contact row is visited again for every grid row. Nothing is removed or
                ' marked as used, so a contact can appear in any grid row whose codedxcc equals
                ' its own.
                For Each ChildRow As DataRow In ParTable.Rows

                    ' Both sides are compared as text, so a numeric 100 in the table matches a
                    ' grid cell holding the string "100". A DBNull codedxcc in the table becomes
                    ' "" through ToString. A grid cell whose Value is Nothing throws here and ends
                    ' the pass through the outer handler.
                    If ChildRow.Item("codedxcc").ToString = MyRow.Cells("codedxcc").Value.ToString Then

                        ' The band label picks one pair of grid columns and one set of ParBand
                        ' counters. There is no Case Else, so a label that matches none of these
                        ' Case strings leaves the contact unshown and uncounted, and the grid row
                        ' stays open for later contacts.
                        Select Case ChildRow.Item("banda").ToString
                            ' Band 2190m uses cell _2190M for the callsign, ID2190 for the contact
                            ' ID and the counters Acc2190, Y2190 and N2190. Every later Case has
                            ' the same layout with its own names, so adding a band needs a new
                            ' Case, two grid columns and three counters on BandeOM.
                            Case "2190m"
                                ' Only the first matching contact per row and band is processed.
                                ' Once this cell holds a callsign, later contacts for the same row
                                ' and band skip the whole block and move no counter. A Value of
                                ' Nothing also passes, because VB's = treats Nothing as equal to
                                ' the empty string. Example: contacts 17 and 42 on 2190m for the
                                ' same country, in that table order; 17 is written and counted,
                                ' and 42 is ignored.
                                If MyRow.Cells("_2190M").Value = String.Empty Then

                                    ' The ID and callsign are written before any mode or
                                    ' confirmation test. A contact that ends up in no bucket still
                                    ' fills the cell and blocks every later contact for this band
                                    ' and row.
                                    MyRow.Cells("ID2190").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_2190M").Value = ChildRow.Item("callsign")

                                    ' Mode A/P is taken when Qslvalue1 is "A" or Qslvalue2 is "P".
                                    ' It is tested first, so Qslvalue1 "A" together with Qslvalue2
                                    ' "D" still lands here and never reaches the Y/D branch.
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        ' QsoIsConfirmed is evaluated once, before the colour
                                        ' step, and its result alone decides between Y2190 and
                                        ' N2190. The letter in the QslLeft column decides only the
                                        ' colour and Acc2190.
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' A contact whose QslLeft field reads "A" adds to Acc2190
                                        ' and turns cyan. A contact reading "P" turns plum but
                                        ' adds to no Acc counter. Any other letter leaves the cell
                                        ' colour as it was. Appending "" makes each test a text
                                        ' comparison.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then
                                            ParBand.Acc2190 += 1
                                            MyRow.Cells("_2190M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_2190M").Style.BackColor = Color.Plum
                                        End If
                                        ' Every contact reaching this point adds exactly one to
                                        ' Y2190 or N2190, so their sum grows by one for each row
                                        ' whose 2190m cell was filled in mode A/P. Example: three
                                        ' rows filled and two confirmed gives Y2190 +2 and N2190
                                        ' +1, whatever colours the cells got.
                                        If OKQSO Then
                                            ParBand.Y2190 += 1
                                            ' Tag "Y" on the codedxcc cell marks the row as having
                                            ' at least one confirmed band. This method only sets
                                            ' it and never clears it, so a row keeps the tag from
                                            ' any earlier band or earlier call.
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_2190M").Tag = "Y"
                                        Else
                                            ParBand.N2190 += 1
                                        End If
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then    'call per eqslD o Y
                                            ' With OptOnlyLotw checked, a confirmed contact counts
                                            ' as Y only when QslLeft is exactly "lotwqslr". Read
                                            ' through any other column, the same confirmed contact
                                            ' goes to N2190 and turns OrangeRed, just like an
                                            ' unconfirmed one.
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y2190 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_2190M").Tag = "Y"
                                                    MyRow.Cells("_2190M").Style.BackColor = Color.Yellow
                                                Else

                                                    ParBand.N2190 += 1
                                                    MyRow.Cells("_2190M").Style.BackColor = Color.OrangeRed

                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then

                                                ' With OptLotwAndQsl checked, every confirmed
                                                ' contact counts as Y whatever the column. The
                                                ' colour alone shows the source: yellow for
                                                ' "lotwqslr", light green for any other column name.
                                                ParBand.Y2190 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_2190M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_2190M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_2190M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then

                                                ' With OptOnlyQsl checked, every confirmed contact
                                                ' counts as Y and turns light green. QslLeft is not
                                                ' compared here, so a call with "lotwqslr" still
                                                ' adds to Y2190 and shows light green rather than
                                                ' yellow.
                                                ParBand.Y2190 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_2190M").Tag = "Y"
                                                MyRow.Cells("_2190M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ' This Else belongs to QsoIsConfirmed: an unconfirmed
                                            ' contact is N and OrangeRed under any option button.
                                            ' A confirmed contact while none of OptOnlyLotw,
                                            ' OptLotwAndQsl and OptOnlyQsl is checked passes none
                                            ' of the three tests. It keeps its callsign and ID
                                            ' with no counter, tag or colour change.
                                            ParBand.N2190 += 1
                                            MyRow.Cells("_2190M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        ' Mode N/I does not call QsoIsConfirmed; the raw letter
                                        ' decides everything. Only "N" and "I" are counted, both
                                        ' into N2190. Any other letter leaves the callsign and ID
                                        ' written but moves no counter and sets no colour. No "Y"
                                        ' tag is ever set in this mode.
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ParBand.N2190 += 1
                                            ' IIf evaluates both colour arguments and returns
                                            ' Object, which is converted to a Color on assignment.
                                            ' "I" gives LightGray, and because only "N" or "I" can
                                            ' reach this line, "N" gives OrangeRed.
                                            MyRow.Cells("_2190M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' Band 630m uses cell _630M, ID column ID630 and the counters Acc630,
                            ' Y630 and N630. Example: a contact with banda "630m" and codedxcc 100
                            ' meets grid row 100 while _630M is empty. Its ID and callsign are
                            ' written, then the active mode decides which counters move.
                            Case "630m"
                                If MyRow.Cells("_630M").Value = String.Empty Then

                                    ' The contact table must have "ID" and "callsign" columns. If
                                    ' either is missing, DataRow.Item throws here and the outer
                                    ' handler ends the pass at this contact, after earlier bands
                                    ' and rows were already filled.
                                    MyRow.Cells("ID630").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_630M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Acc630 is raised only here, in mode A/P, and each
                                        ' contact that raises it also raises Y630 or N630 below.
                                        ' Within one call, the increase of Acc630 therefore never
                                        ' exceeds the combined increase of Y630 and N630 from this
                                        ' mode.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then
                                            ParBand.Acc630 += 1
                                            MyRow.Cells("_630M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_630M").Style.BackColor = Color.Plum
                                        End If
                                        ' Counters are only incremented, never zeroed. Calling the
                                        ' method twice over the same table with a cleared grid
                                        ' doubles Y630 and N630 unless the caller resets ParBand
                                        ' first.
                                        If OKQSO Then
                                            ParBand.Y630 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_630M").Tag = "Y"
                                        Else
                                            ParBand.N630 += 1
                                        End If
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then   'call per eqslD o Y
                                            ' Example with OptOnlyLotw checked: a confirmed 630m
                                            ' contact read through a column other than "lotwqslr"
                                            ' goes to N630 and turns OrangeRed. The row gets no
                                            ' "Y" tag from that contact, exactly as for an
                                            ' unconfirmed one.
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y630 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_630M").Tag = "Y"
                                                    MyRow.Cells("_630M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N630 += 1
                                                    MyRow.Cells("_630M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y630 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_630M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_630M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_630M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y630 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_630M").Tag = "Y"
                                                MyRow.Cells("_630M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ' Under OptOnlyLotw, an OrangeRed cell in mode Y/D can
                                            ' mean either an unconfirmed contact or a confirmed
                                            ' one read through a non-"lotwqslr" column. Both add
                                            ' to N630, so the colour and counter cannot tell them
                                            ' apart.
                                            ParBand.N630 += 1
                                            MyRow.Cells("_630M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        ' An "I" contact is counted in N630 just like an "N"
                                        ' contact. Only the cell colour separates them: LightGray
                                        ' for "I", OrangeRed for "N".
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ParBand.N630 += 1
                                            MyRow.Cells("_630M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' Band 560m uses cell _560M, ID column ID560 and the counters Acc560,
                            ' Y560 and N560. There is no blank line between the guard and the
                            ' writes, but the flow matches the other Cases.
                            Case "560m"
                                ' Filled cells are skipped, so the first call to fill a cell
                                ' decides it. If the grid is not cleared between calls, a second
                                ' call with a different QslLeft changes nothing in cells the first
                                ' call already filled; it can only fill cells that are still
                                ' empty.
                                If MyRow.Cells("_560M").Value = String.Empty Then
                                    MyRow.Cells("ID560").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_560M").Value = ChildRow.Item("callsign")
                                    ' When neither Qslvalue1 nor Qslvalue2 matches any of the
                                    ' three modes, for example Qslvalue1 "X" with Qslvalue2 "X",
                                    ' all branches are skipped. The callsign and ID are written,
                                    ' but no counter, tag or colour changes.
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Cyan and plum are set before the Y/N decision, so a
                                        ' confirmed "P" contact shows plum while still counting in
                                        ' Y560. A confirmed "A" contact shows cyan and counts in
                                        ' both Acc560 and Y560.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then
                                            ParBand.Acc560 += 1
                                            MyRow.Cells("_560M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_560M").Style.BackColor = Color.Plum
                                        End If
                                        ' OKQSO was computed before the colour step and is not
                                        ' changed by it. Its value alone sends this contact to
                                        ' Y560 or N560.
                                        If OKQSO Then
                                            ParBand.Y560 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_560M").Tag = "Y"
                                        Else
                                            ParBand.N560 += 1
                                        End If
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then   'call per eqslD o Y
                                            ' Only one of the three option checks runs, tested in
                                            ' the order OnlyLotw, LotwAndQsl, OnlyQsl. If more
                                            ' than one were checked, the first in that order would
                                            ' win.
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y560 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_560M").Tag = "Y"
                                                    MyRow.Cells("_560M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N560 += 1
                                                    MyRow.Cells("_560M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y560 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_560M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_560M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_560M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y560 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_560M").Tag = "Y"
                                                MyRow.Cells("_560M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ' An unconfirmed 560m contact in mode Y/D adds to N560
                                            ' and turns OrangeRed whatever option is checked. No
                                            ' tag is set, so the row's codedxcc tag depends only
                                            ' on other bands.
                                            ParBand.N560 += 1
                                            MyRow.Cells("_560M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        ' In mode N/I a contact whose letter is "Y", "A" or empty
                                        ' still fills the 560m cell with its callsign. It is
                                        ' counted nowhere, so later "N" contacts for this row and
                                        ' band cannot be counted either.
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ParBand.N560 += 1
                                            MyRow.Cells("_560M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 160m uses cell _160M, ID column ID160 and the counters Acc160,
                            ' Y160 and N160. On the metre bands the column and counter numbers
                            ' match the label's number; the centimetre and millimetre bands
                            ' further down use different numbers.
                            Case "160m"
                                If MyRow.Cells("_160M").Value = String.Empty Then

                                    ' ID160 receives the raw ID object from the table, not text,
                                    ' so the grid cell holds whatever type the ID column uses.
                                    MyRow.Cells("ID160").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_160M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc160 += 1
                                            MyRow.Cells("_160M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_160M").Style.BackColor = Color.Plum
                                        End If
                                        ' In mode A/P a confirmed contact gets both "Y" tags but
                                        ' no colour from the confirmation itself; its colour comes
                                        ' only from its letter. Example: letter "X", confirmed:
                                        ' Y160 +1, both tags "Y", BackColor untouched.
                                        If OKQSO Then   'call per eqslP o A
                                            ParBand.Y160 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_160M").Tag = "Y"
                                        Else
                                            ParBand.N160 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' QsoIsConfirmed is called again here, because OKQSO
                                        ' exists only inside the A/P branch. It receives only the
                                        ' contact row, not QslLeft or the option buttons.
                                        If QsoIsConfirmed(ChildRow) Then   'call per eqslD o Y
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y160 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_160M").Tag = "Y"
                                                    MyRow.Cells("_160M").Style.BackColor = Color.Yellow
                                                Else
                                                    ' Under OptOnlyLotw, this path for a confirmed
                                                    ' contact read through another column sets no "Y"
                                                    ' tag on _160M. A cell Tag of "Y" therefore appears
                                                    ' only on cells counted in Y160.
                                                    ParBand.N160 += 1
                                                    MyRow.Cells("_160M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y160 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_160M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_160M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_160M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y160 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_160M").Tag = "Y"
                                                ' OnlyQsl and LotwAndQsl with a non-"lotwqslr"
                                                ' column give the same result here: Y160 +1, both
                                                ' tags "Y", light green.
                                                MyRow.Cells("_160M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N160 += 1
                                            MyRow.Cells("_160M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        ' Mode N/I never raises Acc160 or Y160; only N160 can
                                        ' move.
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ParBand.N160 += 1
                                            MyRow.Cells("_160M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 80m uses cell _80M, ID column ID80 and the counters Acc80, Y80
                            ' and N80.
                            Case "80m"
                                If MyRow.Cells("_80M").Value = String.Empty Then

                                    MyRow.Cells("ID80").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_80M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc80 += 1
                                            MyRow.Cells("_80M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_80M").Style.BackColor = Color.Plum
                                        End If
                                        ' Example in mode A/P for 80m: four rows filled, with
                                        ' letters "A", "A", "P" and "N", where only the two "A"
                                        ' contacts are confirmed. This gives Acc80 +2, Y80 +2 and
                                        ' N80 +2: two cyan cells, one plum cell, and one cell left
                                        ' uncoloured.
                                        If OKQSO Then
                                            ParBand.Y80 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_80M").Tag = "Y"
                                        Else
                                            ParBand.N80 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' The unconfirmed case skips all three option tests, so
                                        ' under mode Y/D the option buttons affect only contacts
                                        ' that QsoIsConfirmed accepts.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y80 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_80M").Tag = "Y"
                                                    MyRow.Cells("_80M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N80 += 1
                                                    MyRow.Cells("_80M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y80 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_80M").Tag = "Y"
                                                ' Under OptLotwAndQsl the yellow and light green
                                                ' cells both count in Y80. Reading the split needs
                                                ' the cell colours, because ParBand keeps no
                                                ' separate counter per source.
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_80M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_80M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y80 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_80M").Tag = "Y"
                                                MyRow.Cells("_80M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N80 += 1
                                            MyRow.Cells("_80M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        ' Example in mode N/I: 80m contacts with letters "N", "I"
                                        ' and "Y" in three rows give N80 +2, one OrangeRed cell,
                                        ' one LightGray cell, and one cell that shows only its
                                        ' callsign.
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ParBand.N80 += 1
                                            MyRow.Cells("_80M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 60m uses cell _60M, ID column ID60 and the counters Acc60, Y60
                            ' and N60.
                            Case "60m"
                                If MyRow.Cells("_60M").Value = String.Empty Then

                                    MyRow.Cells("ID60").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_60M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ' Acc60 is counted per filled cell, not per contact.
                                            ' With five "A" contacts for one row on 60m, only the
                                            ' first, in table order, raises Acc60.
                                            ParBand.Acc60 += 1
                                            MyRow.Cells("_60M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_60M").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y60 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_60M").Tag = "Y"
                                        Else
                                            ParBand.N60 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ' Yellow marks a confirmed contact read through
                                                    ' "lotwqslr". In mode Y/D it is set only on the
                                                    ' OnlyLotw and LotwAndQsl paths, and never on the
                                                    ' OnlyQsl path.
                                                    ParBand.Y60 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_60M").Tag = "Y"
                                                    MyRow.Cells("_60M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N60 += 1
                                                    MyRow.Cells("_60M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y60 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_60M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_60M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_60M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y60 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_60M").Tag = "Y"
                                                MyRow.Cells("_60M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ' This OrangeRed comes from a failed QsoIsConfirmed.
                                            ' The OnlyLotw Else above gives the same colour and
                                            ' counter for a confirmed contact, so the cell alone
                                            ' cannot tell these cases apart.
                                            ParBand.N60 += 1
                                            MyRow.Cells("_60M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ParBand.N60 += 1
                                            ' The colour is set only for "N" or "I", so in mode
                                            ' N/I a 60m cell with any other letter keeps the
                                            ' BackColor it had before this call.
                                            MyRow.Cells("_60M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 40m uses cell _40M, ID column ID40 and the counters Acc40, Y40
                            ' and N40.
                            Case "40m"
                                If MyRow.Cells("_40M").Value = String.Empty Then

                                    MyRow.Cells("ID40").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_40M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc40 += 1
                                            MyRow.Cells("_40M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_40M").Style.BackColor = Color.Plum
                                        End If
                                        ' The band cell's "Y" tag marks that cell as confirmed,
                                        ' while the codedxcc cell's tag marks the row. A row with
                                        ' 40m confirmed and 20m not has "Y" on codedxcc and _40M
                                        ' but not on _20M.
                                        If OKQSO Then
                                            ParBand.Y40 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_40M").Tag = "Y"
                                        Else
                                            ParBand.N40 += 1
                                        End If
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ' Y40 counts rows, not contacts, because only the
                                                    ' first 40m contact per row reaches here. Ten
                                                    ' confirmed 40m contacts with one country still add
                                                    ' only 1.
                                                    ParBand.Y40 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_40M").Tag = "Y"
                                                    MyRow.Cells("_40M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N40 += 1
                                                    MyRow.Cells("_40M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y40 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_40M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_40M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_40M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y40 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_40M").Tag = "Y"
                                                MyRow.Cells("_40M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ' Tags are never set to anything other than "Y" and
                                            ' never cleared. A cell counted in N40 keeps whatever
                                            ' Tag it already had.
                                            ParBand.N40 += 1
                                            MyRow.Cells("_40M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' Mode N/I adds to N40 without setting any tag.
                                            ParBand.N40 += 1
                                            MyRow.Cells("_40M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 30m uses cell _30M, ID column ID30 and the counters Acc30, Y30
                            ' and N30.
                            Case "30m"
                                If MyRow.Cells("_30M").Value = String.Empty Then

                                    MyRow.Cells("ID30").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_30M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Reading the QslLeft column by name means the caller
                                        ' chooses which confirmation field drives the colour.
                                        ' Passing "lotwqslr" in mode A/P makes this test read that
                                        ' column's letter.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc30 += 1
                                            MyRow.Cells("_30M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_30M").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y30 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_30M").Tag = "Y"
                                        Else
                                            ParBand.N30 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' Example in mode Y/D with OptLotwAndQsl checked and
                                        ' QslLeft "lotwqslr": two confirmed 30m rows and one
                                        ' unconfirmed row give Y30 +2 as two yellow cells, and N30
                                        ' +1 as one OrangeRed cell.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y30 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_30M").Tag = "Y"
                                                    MyRow.Cells("_30M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N30 += 1
                                                    MyRow.Cells("_30M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y30 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_30M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_30M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_30M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y30 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_30M").Tag = "Y"
                                                MyRow.Cells("_30M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N30 += 1
                                            MyRow.Cells("_30M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        ' A 30m contact with a DBNull or empty letter matches
                                        ' neither "N" nor "I". It fills the cell and moves no
                                        ' counter.
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ParBand.N30 += 1
                                            MyRow.Cells("_30M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 20m uses cell _20M, ID column ID20 and the counters Acc20, Y20
                            ' and N20.
                            Case "20m"
                                If MyRow.Cells("_20M").Value = String.Empty Then

                                    MyRow.Cells("ID20").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_20M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' The text is compared with the single letters exactly as
                                        ' stored. A value with extra characters, such as "A " with
                                        ' a trailing space, matches neither "A" nor "P" and leaves
                                        ' the cell uncoloured.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then
                                            ParBand.Acc20 += 1
                                            MyRow.Cells("_20M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_20M").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y20 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_20M").Tag = "Y"
                                        Else
                                            ParBand.N20 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' A confirmed 20m contact under OptOnlyLotw splits by
                                        ' column name only, not by its letter, so the same contact
                                        ' can be counted Y in one call and N in another when
                                        ' QslLeft changes.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y20 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_20M").Tag = "Y"
                                                    MyRow.Cells("_20M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N20 += 1
                                                    MyRow.Cells("_20M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y20 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_20M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_20M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_20M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ' The codedxcc tag is set again on every confirmed
                                                ' band of a row. Setting it a second time changes
                                                ' nothing, so the row tag just means at least one
                                                ' band was confirmed.
                                                ParBand.Y20 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_20M").Tag = "Y"
                                                MyRow.Cells("_20M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N20 += 1
                                            MyRow.Cells("_20M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' In mode N/I, N20 grows by one per 20m cell filled
                                            ' with an "N" or "I" contact, and by nothing for other
                                            ' letters.
                                            ParBand.N20 += 1
                                            MyRow.Cells("_20M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 17m uses cell _17M, ID column ID17 and the counters Acc17, Y17
                            ' and N17.
                            Case "17m"
                                If MyRow.Cells("_17M").Value = String.Empty Then

                                    MyRow.Cells("ID17").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_17M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        ' The comparison Qslvalue1 = "A" needs Qslvalue1 to be
                                        ' text. A Nothing argument compares equal to "" under VB
                                        ' rules, so it matches no mode letter.
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc17 += 1
                                            MyRow.Cells("_17M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_17M").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y17 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_17M").Tag = "Y"
                                        Else
                                            ParBand.N17 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' For 17m, as for every band, mode Y/D sets colours in
                                        ' every branch except a confirmed contact with no option
                                        ' checked. In that case the cell shows its callsign with
                                        ' its prior BackColor.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y17 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_17M").Tag = "Y"
                                                    MyRow.Cells("_17M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N17 += 1
                                                    MyRow.Cells("_17M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y17 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_17M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_17M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_17M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ' Light green is set only in mode Y/D. In mode A/P a
                                                ' confirmed contact never turns light green or
                                                ' yellow, only cyan, plum or unchanged.
                                                ParBand.Y17 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_17M").Tag = "Y"
                                                MyRow.Cells("_17M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N17 += 1
                                            MyRow.Cells("_17M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' Both "N" and "I" add to N17; the earlier branches
                                            ' decide nothing for this contact, since only one mode
                                            ' branch runs per contact.
                                            ParBand.N17 += 1
                                            MyRow.Cells("_17M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 15m uses cell _15M, ID column ID15 and the counters Acc15, Y15
                            ' and N15.
                            Case "15m"
                                If MyRow.Cells("_15M").Value = String.Empty Then

                                    MyRow.Cells("ID15").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_15M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Example in mode A/P for 15m: letter "A" with
                                        ' QsoIsConfirmed False gives Acc15 +1, N15 +1, a cyan cell
                                        ' and no tags. The cyan colour does not imply
                                        ' confirmation.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc15 += 1
                                            MyRow.Cells("_15M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_15M").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y15 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_15M").Tag = "Y"
                                        Else
                                            ParBand.N15 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' Mode Y/D ignores Qslvalue2 when Qslvalue1 is "Y", and
                                        ' the other way round, because either side of Or is
                                        ' enough.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y15 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_15M").Tag = "Y"
                                                    MyRow.Cells("_15M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N15 += 1
                                                    MyRow.Cells("_15M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y15 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_15M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_15M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_15M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y15 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_15M").Tag = "Y"
                                                MyRow.Cells("_15M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N15 += 1
                                            ' Every Y/D outcome for a 15m contact changes the
                                            ' cell's colour except a confirmed contact with no
                                            ' option checked.
                                            MyRow.Cells("_15M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' N15 can be raised by modes A/P, Y/D and N/I alike.
                                            ' Once the mode is chosen by the arguments, each call
                                            ' adds to N15 by its own rule.
                                            ParBand.N15 += 1
                                            MyRow.Cells("_15M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 12m uses cell _12M, ID column ID12 and the counters Acc12, Y12
                            ' and N12. The 12m label is distinct from "12mm" further down, which
                            ' uses other columns.
                            Case "12m"
                                If MyRow.Cells("_12M").Value = String.Empty Then

                                    MyRow.Cells("ID12").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_12M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        ' OKQSO is computed even when the letter test below
                                        ' changes nothing. Its value is used only for the Y12 or
                                        ' N12 split and the tags.
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then       'call per eqslP
                                            ParBand.Acc12 += 1
                                            MyRow.Cells("_12M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_12M").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y12 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_12M").Tag = "Y"
                                        Else
                                            ParBand.N12 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' An unconfirmed 12m contact is treated the same under all
                                        ' three option buttons. The option tests below run only
                                        ' once QsoIsConfirmed returns True.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y12 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_12M").Tag = "Y"
                                                    MyRow.Cells("_12M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N12 += 1
                                                    MyRow.Cells("_12M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y12 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_12M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_12M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_12M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y12 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_12M").Tag = "Y"
                                                ' With OptOnlyQsl, every confirmed 12m row ends
                                                ' light green with Y12 raised, so Y12 equals the
                                                ' number of light green 12m cells this call created.
                                                MyRow.Cells("_12M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N12 += 1
                                            MyRow.Cells("_12M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' N12 in mode N/I counts "N" and "I" rows together.
                                            ' Telling them apart needs the LightGray versus
                                            ' OrangeRed colour set on the next line.
                                            ParBand.N12 += 1
                                            MyRow.Cells("_12M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 10m uses cell _10M, ID column ID10 and the counters Acc10, Y10
                            ' and N10.
                            Case "10m"
                                If MyRow.Cells("_10M").Value = String.Empty Then

                                    MyRow.Cells("ID10").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_10M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Only "A" adds to Acc10, and only in mode A/P; modes Y/D
                                        ' and N/I never raise any Acc counter, so Acc10 stays
                                        ' unchanged by calls in those modes.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc10 += 1
                                            MyRow.Cells("_10M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_10M").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y10 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_10M").Tag = "Y"
                                        Else
                                            ParBand.N10 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' Example in mode Y/D with OptOnlyLotw checked and QslLeft
                                        ' other than "lotwqslr": every 10m row ends with N10
                                        ' raised and OrangeRed, whether or not QsoIsConfirmed
                                        ' accepts the contact, so Y10 cannot grow in this call.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y10 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_10M").Tag = "Y"
                                                    MyRow.Cells("_10M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N10 += 1
                                                    MyRow.Cells("_10M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y10 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_10M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_10M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_10M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y10 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_10M").Tag = "Y"
                                                ' The three option paths all set both tags for a
                                                ' confirmed contact except the OnlyLotw path with a
                                                ' non-"lotwqslr" column. That path is the only place
                                                ' a confirmed contact gets no tag.
                                                MyRow.Cells("_10M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N10 += 1
                                            MyRow.Cells("_10M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' The LightGray colour for "I" is set only in mode
                                            ' N/I. In the other modes an "I" letter leaves the
                                            ' colour to the mode's own rules.
                                            ParBand.N10 += 1
                                            MyRow.Cells("_10M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 8m uses cell _8M, ID column ID8 and the counters Acc8, Y8 and
                            ' N8.
                            Case "8m"
                                If MyRow.Cells("_8M").Value = String.Empty Then

                                    MyRow.Cells("ID8").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_8M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' A "P" contact turns plum without touching Acc8. Plum
                                        ' cells can only be counted by looking at the grid
                                        ' colours.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc8 += 1
                                            MyRow.Cells("_8M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_8M").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y8 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_8M").Tag = "Y"
                                        Else
                                            ParBand.N8 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' The result of QsoIsConfirmed is not stored in mode Y/D;
                                        ' it is used once in this If and not kept.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y8 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_8M").Tag = "Y"
                                                    MyRow.Cells("_8M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N8 += 1
                                                    MyRow.Cells("_8M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y8 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_8M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_8M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_8M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ' Under OptOnlyQsl the contact's column is not
                                                ' checked, so Y8 here does not depend on QslLeft.
                                                ParBand.Y8 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_8M").Tag = "Y"
                                                MyRow.Cells("_8M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N8 += 1
                                            MyRow.Cells("_8M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' An 8m contact in mode N/I adds to N8 only if its
                                            ' letter is "N" or "I". The same contact in mode A/P
                                            ' would have been judged by QsoIsConfirmed instead.
                                            ParBand.N8 += 1
                                            MyRow.Cells("_8M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If



                            ' Band 6m uses cell _6M, ID column ID6 and the counters Acc6, Y6 and
                            ' N6. The label "6m" is separate from "6cm" and "6mm" further down,
                            ' each with its own columns.
                            Case "6m"
                                If MyRow.Cells("_6M").Value = String.Empty Then

                                    MyRow.Cells("ID6").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_6M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Example: a 6m contact whose letter is "P" and that is
                                        ' confirmed turns plum with Y6 +1 and both tags "Y". The
                                        ' same contact unconfirmed turns plum with N6 +1 and no
                                        ' tags.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc6 += 1
                                            MyRow.Cells("_6M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_6M").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y6 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_6M").Tag = "Y"
                                        Else
                                            ParBand.N6 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' Mode Y/D for 6m: with any option checked, the result is
                                        ' either Y6 with both tags and yellow or light green, or
                                        ' N6 with OrangeRed.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y6 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_6M").Tag = "Y"
                                                    MyRow.Cells("_6M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N6 += 1
                                                    MyRow.Cells("_6M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y6 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_6M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_6M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_6M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y6 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_6M").Tag = "Y"
                                                MyRow.Cells("_6M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N6 += 1
                                            MyRow.Cells("_6M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' N6 is raised once per 6m cell filled with an "N" or
                                            ' "I" contact, never once per contact in the table.
                                            ParBand.N6 += 1
                                            MyRow.Cells("_6M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If


                            ' Band 4m uses cell _4M, ID column ID4 and the counters Acc4, Y4 and
                            ' N4. It is separate from "4mm", which uses _4MM and ID4000.
                            Case "4m"
                                If MyRow.Cells("_4M").Value = String.Empty Then

                                    MyRow.Cells("ID4").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_4M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc4 += 1
                                            MyRow.Cells("_4M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_4M").Style.BackColor = Color.Plum
                                        End If
                                        ' Y4 and N4 rise in mode A/P whatever the letter; the
                                        ' letter affects only Acc4 and the colour.
                                        If OKQSO Then
                                            ParBand.Y4 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_4M").Tag = "Y"
                                        Else
                                            ParBand.N4 += 1
                                        End If
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                ' Under OptOnlyLotw a 4m contact counts Y only when
                                                ' the call was made with "lotwqslr". The test
                                                ' compares QslLeft, the argument, not any value in
                                                ' the contact row.
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y4 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_4M").Tag = "Y"
                                                    MyRow.Cells("_4M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N4 += 1
                                                    MyRow.Cells("_4M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y4 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_4M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_4M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_4M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y4 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_4M").Tag = "Y"
                                                MyRow.Cells("_4M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N4 += 1
                                            MyRow.Cells("_4M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' As on every band, mode N/I writes the callsign even
                                            ' for letters it does not count.
                                            ParBand.N4 += 1
                                            MyRow.Cells("_4M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If



                            ' Band 2m uses cell _2M, ID column ID2 and the counters Acc2, Y2 and
                            ' N2. It is separate from "2mm", which uses _2MM and ID2000.
                            Case "2m"
                                If MyRow.Cells("_2M").Value = String.Empty Then

                                    MyRow.Cells("ID2").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_2M").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Example: in one mode A/P call, 2m contacts for three
                                        ' rows with letters "A", "A" and "A", one of them
                                        ' confirmed, give Acc2 +3, Y2 +1, N2 +2 and three cyan
                                        ' cells.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc2 += 1
                                            MyRow.Cells("_2M").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_2M").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y2 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_2M").Tag = "Y"
                                        Else
                                            ParBand.N2 += 1
                                        End If
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' Y2 and N2 rise here for every 2m row filled in mode Y/D
                                        ' except a confirmed contact with no option checked, which
                                        ' moves neither counter.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y2 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_2M").Tag = "Y"
                                                    MyRow.Cells("_2M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N2 += 1
                                                    MyRow.Cells("_2M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y2 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_2M").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_2M").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_2M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y2 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_2M").Tag = "Y"
                                                MyRow.Cells("_2M").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N2 += 1
                                            MyRow.Cells("_2M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' N2 in mode N/I counts only rows whose first 2m
                                            ' contact reads "N" or "I". Later contacts on the same
                                            ' row are never examined.
                                            ParBand.N2 += 1
                                            MyRow.Cells("_2M").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If


                            ' Band 125cm uses cell _125CM, ID column ID125 and the counters
                            ' Acc125, Y125 and N125. The column names use upper-case "CM" while
                            ' the Case label is lower-case "125cm".
                            Case "125cm"
                                If MyRow.Cells("_125CM").Value = String.Empty Then

                                    MyRow.Cells("ID125").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_125CM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' In mode A/P the 125cm cell turns cyan for "A" and plum
                                        ' for "P" whether or not QsoIsConfirmed accepts the
                                        ' contact.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then           'call per eqslP
                                            ParBand.Acc125 += 1
                                            MyRow.Cells("_125CM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_125CM").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y125 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_125CM").Tag = "Y"
                                        Else
                                            ParBand.N125 += 1
                                        End If
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' Example in mode Y/D with OptOnlyQsl checked: two
                                        ' confirmed 125cm rows and one unconfirmed row give Y125
                                        ' +2 with light green cells and N125 +1 with an OrangeRed
                                        ' cell.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y125 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_125CM").Tag = "Y"
                                                    MyRow.Cells("_125CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N125 += 1
                                                    MyRow.Cells("_125CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y125 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_125CM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_125CM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_125CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y125 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_125CM").Tag = "Y"
                                                MyRow.Cells("_125CM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N125 += 1
                                            MyRow.Cells("_125CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' The N/I branch is the last mode test; when it fails
                                            ' too, the contact is shown but not counted, as in
                                            ' every band.
                                            ParBand.N125 += 1
                                            MyRow.Cells("_125CM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 70cm uses cell _70CM, ID column ID700 and the counters Acc700,
                            ' Y700 and N700. The number in the column and counter names differs
                            ' from the label's number, so a search for "70" finds the cell but not
                            ' the counters.
                            Case "70cm"
                                If MyRow.Cells("_70CM").Value = String.Empty Then

                                    ' The ID column here is ID700, not ID70. A grid built with a
                                    ' different name makes this line throw and ends the whole
                                    ' pass.
                                    MyRow.Cells("ID700").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_70CM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc700 += 1
                                            MyRow.Cells("_70CM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_70CM").Style.BackColor = Color.Plum
                                        End If
                                        ' For 70cm, as for every band, a confirmed contact in mode
                                        ' A/P is the only case that sets tags without setting a
                                        ' colour from the confirmation.
                                        If OKQSO Then
                                            ParBand.Y700 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_70CM").Tag = "Y"
                                        Else
                                            ParBand.N700 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y700 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_70CM").Tag = "Y"
                                                    MyRow.Cells("_70CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N700 += 1
                                                    MyRow.Cells("_70CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ' Under OptLotwAndQsl each confirmed 70cm row adds
                                                ' to Y700 once, whichever column QslLeft names.
                                                ParBand.Y700 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_70CM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_70CM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_70CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y700 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_70CM").Tag = "Y"
                                                MyRow.Cells("_70CM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N700 += 1
                                            MyRow.Cells("_70CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' N700 collects "N" and "I" 70cm rows in mode N/I;
                                            ' Y700 and Acc700 stay untouched in this mode.
                                            ParBand.N700 += 1
                                            MyRow.Cells("_70CM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 33cm uses cell _33CM, ID column ID330 and the counters Acc330,
                            ' Y330 and N330.
                            Case "33cm"
                                If MyRow.Cells("_33CM").Value = String.Empty Then

                                    MyRow.Cells("ID330").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_33CM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Example: a 33cm contact with letter "A" in mode A/P
                                        ' raises Acc330 once, even if several 33cm contacts with
                                        ' "A" exist for that row, since only the first fills the
                                        ' cell.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc330 += 1
                                            MyRow.Cells("_33CM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_33CM").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y330 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_33CM").Tag = "Y"
                                        Else
                                            ParBand.N330 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' A confirmed 33cm contact under OptOnlyLotw with QslLeft
                                        ' "lotwqslr" gets Y330, both tags and yellow. The same
                                        ' contact with any other QslLeft gets N330 and OrangeRed.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y330 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_33CM").Tag = "Y"
                                                    MyRow.Cells("_33CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N330 += 1
                                                    MyRow.Cells("_33CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y330 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_33CM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_33CM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_33CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y330 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_33CM").Tag = "Y"
                                                MyRow.Cells("_33CM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N330 += 1
                                            MyRow.Cells("_33CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' In mode N/I a 33cm row whose first contact reads "Y"
                                            ' keeps its callsign but adds to no counter, even
                                            ' though the same letter would be confirmed data in
                                            ' other modes.
                                            ParBand.N330 += 1
                                            MyRow.Cells("_33CM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 23cm uses cell _23CM, ID column ID230 and the counters Acc230,
                            ' Y230 and N230.
                            Case "23cm"
                                If MyRow.Cells("_23CM").Value = String.Empty Then

                                    MyRow.Cells("ID230").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_23CM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc230 += 1
                                            MyRow.Cells("_23CM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_23CM").Style.BackColor = Color.Plum
                                        End If
                                        ' Y230 plus N230 grows by one for each 23cm cell filled in
                                        ' mode A/P, so the two counters together count the filled
                                        ' rows for this band.
                                        If OKQSO Then
                                            ParBand.Y230 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_23CM").Tag = "Y"
                                        Else
                                            ParBand.N230 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then
                                            ' The three option tests read the controls' Checked
                                            ' state on every contact. Changing the option while
                                            ' DoEvents lets the form run events can give different
                                            ' rules to rows processed before and after the change.
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y230 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_23CM").Tag = "Y"
                                                    MyRow.Cells("_23CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N230 += 1
                                                    MyRow.Cells("_23CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y230 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_23CM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_23CM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_23CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y230 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_23CM").Tag = "Y"
                                                MyRow.Cells("_23CM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N230 += 1
                                            MyRow.Cells("_23CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' The 23cm N/I path sets a colour and a counter
                                            ' together, so a coloured cell in this mode always has
                                            ' a matching N230 increment.
                                            ParBand.N230 += 1
                                            MyRow.Cells("_23CM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 13cm uses cell _13CM, ID column ID130 and the counters Acc130,
                            ' Y130 and N130.
                            Case "13cm"
                                If MyRow.Cells("_13CM").Value = String.Empty Then

                                    MyRow.Cells("ID130").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_13CM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Example: a 13cm contact reading "N" in mode A/P gets no
                                        ' colour and no Acc130, and its QsoIsConfirmed result
                                        ' alone sends it to Y130 or N130.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc130 += 1
                                            MyRow.Cells("_13CM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_13CM").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y130 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_13CM").Tag = "Y"
                                        Else
                                            ParBand.N130 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' In mode Y/D for 13cm a confirmed contact is never
                                        ' painted cyan or plum; those colours belong to mode A/P
                                        ' only.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y130 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_13CM").Tag = "Y"
                                                    MyRow.Cells("_13CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N130 += 1
                                                    MyRow.Cells("_13CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y130 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_13CM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_13CM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_13CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y130 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_13CM").Tag = "Y"
                                                MyRow.Cells("_13CM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N130 += 1
                                            MyRow.Cells("_13CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' In mode N/I for 13cm, "I" contacts count as N130
                                            ' like "N" contacts; no separate counter exists for
                                            ' them.
                                            ParBand.N130 += 1
                                            MyRow.Cells("_13CM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 9cm uses cell _9CM, ID column ID900 and the counters Acc900,
                            ' Y900 and N900.
                            Case "9cm"
                                If MyRow.Cells("_9CM").Value = String.Empty Then

                                    ' The ID column is ID900, and the counters also use 900, not
                                    ' 9. Code that reads these results elsewhere must use the same
                                    ' names.
                                    MyRow.Cells("ID900").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_9CM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then           'call per eqslP
                                            ParBand.Acc900 += 1
                                            MyRow.Cells("_9CM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_9CM").Style.BackColor = Color.Plum
                                        End If
                                        ' A 9cm row reaching here gets either both "Y" tags and
                                        ' Y900, or N900 and no tags. No other combination is
                                        ' possible in mode A/P.
                                        If OKQSO Then
                                            ParBand.Y900 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_9CM").Tag = "Y"
                                        Else
                                            ParBand.N900 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y900 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_9CM").Tag = "Y"
                                                    MyRow.Cells("_9CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N900 += 1
                                                    MyRow.Cells("_9CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ' Example in mode Y/D with OptLotwAndQsl checked and
                                                ' a column other than "lotwqslr": a confirmed 9cm
                                                ' contact adds to Y900, sets both tags and turns
                                                ' light green.
                                                ParBand.Y900 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_9CM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_9CM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_9CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y900 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_9CM").Tag = "Y"
                                                MyRow.Cells("_9CM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N900 += 1
                                            MyRow.Cells("_9CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' N900 in mode N/I rises for "N" or "I" only; the
                                            ' row's codedxcc tag is not touched by this band in
                                            ' this mode.
                                            ParBand.N900 += 1
                                            MyRow.Cells("_9CM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 6cm uses cell _6CM, ID column ID600 and the counters Acc600,
                            ' Y600 and N600.
                            Case "6cm"
                                If MyRow.Cells("_6CM").Value = String.Empty Then

                                    MyRow.Cells("ID600").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_6CM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Only a letter exactly equal to "A" raises Acc600. The
                                        ' letter is read from the column named by QslLeft, so the
                                        ' same contact can raise Acc600 in one call and not in
                                        ' another.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc600 += 1
                                            MyRow.Cells("_6CM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_6CM").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y600 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_6CM").Tag = "Y"
                                        Else
                                            ParBand.N600 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' For 6cm, an unconfirmed contact is N600 and OrangeRed
                                        ' before any option is checked; the option buttons only
                                        ' split confirmed contacts.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y600 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_6CM").Tag = "Y"
                                                    MyRow.Cells("_6CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N600 += 1
                                                    MyRow.Cells("_6CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y600 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_6CM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_6CM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_6CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y600 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_6CM").Tag = "Y"
                                                MyRow.Cells("_6CM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N600 += 1
                                            MyRow.Cells("_6CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ParBand.N600 += 1
                                            ' The IIf here chooses between two fixed colours, so
                                            ' evaluating both arguments has no side effects.
                                            MyRow.Cells("_6CM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 3cm uses cell _3CM, ID column ID300 and the counters Acc300,
                            ' Y300 and N300.
                            Case "3cm"
                                If MyRow.Cells("_3CM").Value = String.Empty Then

                                    MyRow.Cells("ID300").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_3CM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' Example: 3cm contacts for two rows in mode A/P with
                                        ' letters "P" and "" and both unconfirmed give N300 +2,
                                        ' one plum cell and one cell with unchanged colour, and
                                        ' Acc300 stays the same.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then       'call per eqslP
                                            ParBand.Acc300 += 1
                                            MyRow.Cells("_3CM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_3CM").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y300 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_3CM").Tag = "Y"
                                        Else
                                            ParBand.N300 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' The Y/D rules for 3cm do not look at Qslvalue2 once the
                                        ' mode is chosen; it only takes part in choosing the mode.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y300 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_3CM").Tag = "Y"
                                                    MyRow.Cells("_3CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N300 += 1
                                                    MyRow.Cells("_3CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y300 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_3CM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_3CM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_3CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y300 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_3CM").Tag = "Y"
                                                MyRow.Cells("_3CM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N300 += 1
                                            MyRow.Cells("_3CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' In mode N/I for 3cm, a LightGray cell always means
                                            ' letter "I" and an OrangeRed cell always means "N".
                                            ParBand.N300 += 1
                                            MyRow.Cells("_3CM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If


                            ' Band 12mm uses cell _12MM, ID column ID1200 and the counters
                            ' Acc1200, Y1200 and N1200. It is distinct from "12m", which uses
                            ' _12M, ID12 and the counters ending in 12.
                            Case "12mm"
                                If MyRow.Cells("_12MM").Value = String.Empty Then

                                    ' ID1200 must exist in the grid, or this assignment throws and
                                    ' the outer handler stops the pass with earlier bands already
                                    ' filled.
                                    MyRow.Cells("ID1200").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_12MM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc1200 += 1
                                            MyRow.Cells("_12MM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_12MM").Style.BackColor = Color.Plum
                                        End If
                                        ' A confirmed 12mm contact in mode A/P sets the row's
                                        ' codedxcc tag even when every other band of that row is
                                        ' unconfirmed.
                                        If OKQSO Then
                                            ParBand.Y1200 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_12MM").Tag = "Y"
                                        Else
                                            ParBand.N1200 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then
                                            ' Example with OptOnlyLotw checked and QslLeft
                                            ' "lotwqslr": a confirmed 12mm contact gives Y1200 +1,
                                            ' both tags and yellow. An unconfirmed one gives N1200
                                            ' +1 and OrangeRed.
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y1200 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_12MM").Tag = "Y"
                                                    MyRow.Cells("_12MM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N1200 += 1
                                                    MyRow.Cells("_12MM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y1200 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_12MM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_12MM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_12MM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y1200 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_12MM").Tag = "Y"
                                                MyRow.Cells("_12MM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N1200 += 1
                                            MyRow.Cells("_12MM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' N1200 is the only counter mode N/I can change for
                                            ' 12mm.
                                            ParBand.N1200 += 1
                                            MyRow.Cells("_12MM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If


                            ' Band 6mm uses cell _6MM, ID column ID6000 and the counters Acc6000,
                            ' Y6000 and N6000.
                            Case "6mm"
                                If MyRow.Cells("_6MM").Value = String.Empty Then

                                    MyRow.Cells("ID6000").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_6MM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' For 6mm, as elsewhere, the cyan or plum colour and the
                                        ' Acc6000 count depend on the letter, while Y6000 or N6000
                                        ' depends on QsoIsConfirmed.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc6000 += 1
                                            MyRow.Cells("_6MM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_6MM").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y6000 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_6MM").Tag = "Y"
                                        Else
                                            ParBand.N6000 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' Mode Y/D for 6mm sets a colour in every outcome except a
                                        ' confirmed contact while no option is checked.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y6000 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_6MM").Tag = "Y"
                                                    MyRow.Cells("_6MM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N6000 += 1
                                                    MyRow.Cells("_6MM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y6000 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_6MM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_6MM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_6MM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y6000 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_6MM").Tag = "Y"
                                                MyRow.Cells("_6MM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N6000 += 1
                                            MyRow.Cells("_6MM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' Example in mode N/I: one 6mm row with "I" and one
                                            ' with "N" give N6000 +2, one LightGray cell and one
                                            ' OrangeRed cell.
                                            ParBand.N6000 += 1
                                            MyRow.Cells("_6MM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 4mm uses cell _4MM, ID column ID4000 and the counters Acc4000,
                            ' Y4000 and N4000.
                            Case "4mm"
                                If MyRow.Cells("_4MM").Value = String.Empty Then

                                    MyRow.Cells("ID4000").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_4MM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' An "A" letter on 4mm in mode A/P always raises Acc4000
                                        ' and turns cyan, then also raises Y4000 or N4000. One
                                        ' contact can move two counters at once.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc4000 += 1
                                            MyRow.Cells("_4MM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_4MM").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y4000 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_4MM").Tag = "Y"
                                        Else
                                            ParBand.N4000 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' The OnlyLotw, LotwAndQsl and OnlyQsl rules for 4mm match
                                        ' those of every other band. A change to one band's rules
                                        ' leaves the others as they are unless each Case is
                                        ' edited.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y4000 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_4MM").Tag = "Y"
                                                    MyRow.Cells("_4MM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N4000 += 1
                                                    MyRow.Cells("_4MM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y4000 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_4MM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_4MM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_4MM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y4000 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_4MM").Tag = "Y"
                                                MyRow.Cells("_4MM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N4000 += 1
                                            MyRow.Cells("_4MM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' A 4mm contact counted here leaves its row's codedxcc
                                            ' tag as it was.
                                            ParBand.N4000 += 1
                                            MyRow.Cells("_4MM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If

                            ' Band 2mm uses cell _2MM, ID column ID2000 and the counters Acc2000,
                            ' Y2000 and N2000.
                            Case "2mm"
                                If MyRow.Cells("_2MM").Value = String.Empty Then

                                    MyRow.Cells("ID2000").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_2MM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        If ChildRow.Item(QslLeft) & "" = "A" Then   'call per eqslP
                                            ParBand.Acc2000 += 1
                                            MyRow.Cells("_2MM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_2MM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example: a 2mm contact reading "A" and confirmed in mode
                                        ' A/P gives Acc2000 +1, Y2000 +1, a cyan cell and both
                                        ' tags "Y".
                                        If OKQSO Then

                                            ParBand.Y2000 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_2MM").Tag = "Y"

                                        Else
                                            ParBand.N2000 += 1

                                        End If
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' For 2mm in mode Y/D, a yellow cell always has Y2000 and
                                        ' both tags, while OrangeRed always has N2000 and no tags
                                        ' from this band.
                                        If QsoIsConfirmed(ChildRow) Then
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y2000 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_2MM").Tag = "Y"

                                                    MyRow.Cells("_2MM").Style.BackColor = Color.Yellow
                                                Else

                                                    ParBand.N2000 += 1
                                                    MyRow.Cells("_2MM").Style.BackColor = Color.OrangeRed

                                                End If
                                            ElseIf OptLotwAndQsl.Checked Then
                                                ParBand.Y2000 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_2MM").Tag = "Y"
                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_2MM").Style.BackColor = Color.Yellow
                                                Else
                                                    MyRow.Cells("_2MM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then

                                                ParBand.Y2000 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_2MM").Tag = "Y"
                                                MyRow.Cells("_2MM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ParBand.N2000 += 1
                                            MyRow.Cells("_2MM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' N2000 rises only for 2mm rows whose first contact
                                            ' reads "N" or "I".
                                            ParBand.N2000 += 1
                                            MyRow.Cells("_2MM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If



                            ' Band 1mm is the last Case, with cell _1MM, ID column ID1000 and the
                            ' counters Acc1000, Y1000 and N1000. A band label after this one in
                            ' the table, or any label not listed, is ignored.
                            Case "1mm"
                                If MyRow.Cells("_1MM").Value = String.Empty Then

                                    MyRow.Cells("ID1000").Value = ChildRow.Item("ID")
                                    MyRow.Cells("_1MM").Value = ChildRow.Item("callsign")

                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim OKQSO As Boolean = QsoIsConfirmed(ChildRow)        'call per eqslP o A
                                        ' As on every band, the QslLeft letter is read three times
                                        ' in this block through separate lookups. Each lookup
                                        ' reads the same field, so the three reads agree.
                                        If ChildRow.Item(QslLeft) & "" = "A" Then
                                            ParBand.Acc1000 += 1
                                            MyRow.Cells("_1MM").Style.BackColor = Color.Cyan
                                        ElseIf ChildRow.Item(QslLeft) & "" = "P" Then
                                            MyRow.Cells("_1MM").Style.BackColor = Color.Plum
                                        End If
                                        If OKQSO Then
                                            ParBand.Y1000 += 1
                                            MyRow.Cells("codedxcc").Tag = "Y"
                                            MyRow.Cells("_1MM").Tag = "Y"
                                        Else
                                            ParBand.N1000 += 1
                                        End If

                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(ChildRow) Then  'qso done and lotw o eqsl
                                            ' Under OptOnlyLotw the 1mm result for a confirmed
                                            ' contact depends only on whether QslLeft is
                                            ' "lotwqslr": yellow with Y1000 and both tags, or
                                            ' OrangeRed with N1000.
                                            If OptOnlyLotw.Checked Then
                                                If QslLeft = "lotwqslr" Then
                                                    ParBand.Y1000 += 1
                                                    MyRow.Cells("codedxcc").Tag = "Y"
                                                    MyRow.Cells("_1MM").Tag = "Y"

                                                    MyRow.Cells("_1MM").Style.BackColor = Color.Yellow
                                                Else

                                                    ParBand.N1000 += 1
                                                    MyRow.Cells("_1MM").Style.BackColor = Color.OrangeRed

                                                End If

                                            ElseIf OptLotwAndQsl.Checked Then

                                                ' Under OptLotwAndQsl a confirmed 1mm contact always
                                                ' adds to Y1000 and sets both tags before its colour
                                                ' is chosen by column name.
                                                ParBand.Y1000 += 1

                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_1MM").Tag = "Y"

                                                If QslLeft = "lotwqslr" Then
                                                    MyRow.Cells("_1MM").Style.BackColor = Color.Yellow
                                                Else

                                                    MyRow.Cells("_1MM").Style.BackColor = Color.LightGreen

                                                End If
                                            ElseIf OptOnlyQsl.Checked Then

                                                ' Under OptOnlyQsl a confirmed 1mm contact adds to
                                                ' Y1000, sets both tags and turns light green
                                                ' whatever QslLeft names.
                                                ParBand.Y1000 += 1
                                                MyRow.Cells("codedxcc").Tag = "Y"
                                                MyRow.Cells("_1MM").Tag = "Y"

                                                MyRow.Cells("_1MM").Style.BackColor = Color.LightGreen

                                            End If
                                        Else
                                            ' An unconfirmed 1mm contact in mode Y/D is N1000 and
                                            ' OrangeRed, and no option changes that.
                                            ParBand.N1000 += 1
                                            MyRow.Cells("_1MM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If ChildRow.Item(QslLeft) & "" = "N" Or ChildRow.Item(QslLeft) & "" = "I" Then
                                            ' Example in mode N/I: 1mm contacts reading "N", "I"
                                            ' and "A" for three rows give N1000 +2, and the "A"
                                            ' row shows its callsign with no colour or count
                                            ' change.
                                            ParBand.N1000 += 1
                                            MyRow.Cells("_1MM").Style.BackColor = IIf(ChildRow.Item(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If


                                End If

                        End Select


                    End If

                Next
            Next

        Catch Excp As Exception

        End Try
    End Sub


End Class
