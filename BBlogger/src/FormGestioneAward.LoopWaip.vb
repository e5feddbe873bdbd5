Partial Public Class FormGestioneAward
    Inherits Form

    ''' <summary>
    ''' Fills the award grid from one set of contacts. For each grid row whose "ref" equals a
    ''' contact's "waip", the band column named by the contact's "banda" gets the callsign, and the
    ''' paired ID column gets the contact ID, as long as the band cell is still empty. ParTable must
    ''' have "waip", "banda", "ID" and "callsign" columns, and the grid must have every column named
    ''' below. A missing one throws and ends the fill.
    ''' </summary>
    Private Sub LoopWAIP_Mixed(ByRef ParTable As DataTable, ByRef ParBand As ClassAward.BandeOM, Qslvalue1 As String, Qslvalue2 As String)
        ' Any exception inside the loops is caught and discarded, so the fill stops where it
        ' failed. Rows and cells handled before that point keep their new values, later ones stay
        ' as they were, and the caller is not told.
        Try
            ' A missing table leaves the grid untouched. An empty table passes this check and
            ' changes nothing either, since the inner loop then has no rows.
            If ParTable Is Nothing Then Exit Sub
            ' The outer loop runs over grid rows and the inner one over the whole table, so the
            ' work is the product of the two. For example, 1,000 references against 5,000 contacts
            ' means 5,000,000 reference comparisons per call.
            For Each Row As DataGridViewRow In gAW.GridAward.Rows
                ' Pending window messages are pumped once per grid row so the form keeps
                ' repainting and responding during a long fill. Event handlers, including user
                ' actions on this grid, can therefore run between rows while the loop is still
                ' iterating.
                Application.DoEvents()
                ' The inner loop does not stop at the first match. Every contact is tested against
                ' every row, and later matches for a band are dropped by the empty-cell check, not
                ' by leaving the loop.
                For Each Rowdb As DataRow In ParTable.Rows
                    ' Both sides are compared as text, so a reference must render identically in
                    ' the table and in the grid to match. A "waip" value of DBNull renders as "".
                    ' A grid row whose "ref" value is Nothing raises an exception here, which ends
                    ' the whole fill through the Try above.
                    If Rowdb.Item("waip").ToString = Row.Cells("ref").Value.ToString Then
                        ' Band names are matched against the literal strings in the Case lines
                        ' below. A value written any other way, such as "20 m", or a band with no
                        ' Case here falls through, and that contact is ignored.
                        Select Case Rowdb.Item("banda").ToString
                            ' Each Case links one band text to one callsign column and one ID
                            ' column, here "630m" to "_630M" and "ID630". Every Case runs the same
                            ' steps in the same order: test the callsign cell, write the ID, write
                            ' the callsign, set the tags, set the colour. The Cases share no
                            ' helper, so a change to those steps has to be repeated in every Case,
                            ' or the bands start to behave differently from one another.
                            Case "630m"
                                ' A cell counts as free only while its value equals an empty
                                ' string. A cell never set (Nothing) also passes, because VB
                                ' string comparison treats Nothing as "". Once a callsign is
                                ' written here, every later contact for the same reference and
                                ' band is skipped. So the order of ParTable's rows decides which
                                ' contact is shown, and cells filled by an earlier call keep their
                                ' entries.
                                If Row.Cells("_630M").Value = String.Empty Then
                                    ' The ID and the callsign are taken from the same contact row,
                                    ' so the ID column always identifies the contact whose
                                    ' callsign is shown next to it.
                                    Row.Cells("ID630").Value = Rowdb.Item("ID")
                                    ' The callsign is what marks the cell as taken for the check
                                    ' above. If a contact's callsign is an empty string, the cell
                                    ' still compares equal to String.Empty, so the next contact
                                    ' for that band overwrites both the ID and the callsign.
                                    Row.Cells("_630M").Value = Rowdb.Item("callsign")
                                    ' Confirmation is judged per contact by QsoIsConfirmed,
                                    ' separately from the colour arguments below, so the tag and
                                    ' the colour are decided independently. It is checked only for
                                    ' the contact that fills the cell. A confirmed contact that
                                    ' comes after another contact on the same band is never
                                    ' examined.
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        ' This method only sets tags to "Y" and never clears them.
                                        ' A "ref" tag of "Y" means at least one band cell in the
                                        ' row received a confirmed contact, whichever band set it.
                                        ' Tags left from an earlier fill remain in place.
                                        Row.Cells("_630M").Tag = "Y"
                                        ' Both writes store the same string and neither reads the
                                        ' other, so their order has no effect. This Case writes
                                        ' the band tag first, and every other Case writes the
                                        ' "ref" tag first. A second confirmed band in the same row
                                        ' writes "Y" to "ref" again and changes nothing. Code that
                                        ' reads these tags can rely only on "Y" meaning confirmed,
                                        ' because this method leaves any other tag value
                                        ' untouched.
                                        Row.Cells("ref").Tag = "Y"
                                    End If
                                    ' The colour comes from the two QSL arguments of this call,
                                    ' not from the contact row, so every cell filled during one
                                    ' call gets the same colour. Qslvalue1 "A" wins whatever
                                    ' Qslvalue2 is. "Y" needs Qslvalue2 "D" or "E". "N", or
                                    ' Qslvalue2 "I" with any other Qslvalue1, gives OrangeRed. For
                                    ' example "Y"/"I" gives OrangeRed, while "Y"/"X" leaves the
                                    ' cell's existing back colour untouched.
                                    If Qslvalue1 = "A" Then
                                        ' The colour goes into the cell's own Style, which takes
                                        ' precedence over back colours the cell would otherwise
                                        ' inherit from its row, its column or the grid defaults.
                                        ' It is set only in the step that fills the cell, so a
                                        ' cell that already held a callsign keeps the colour given
                                        ' by whichever call filled it.
                                        Row.Cells("_630M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        ' VB's And evaluates both comparisons every time instead
                                        ' of stopping at the first False. Both are plain string
                                        ' tests with no side effects, so the outcome is the same.
                                        ' The argument pair "Y" and "D" is the only one that ends
                                        ' in this branch.
                                        Row.Cells("_630M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        ' The previous branch has already taken "Y" with "D", and
                                        ' Qslvalue2 cannot be both "D" and "E", so a "Y" call
                                        ' reaches Yellow only with "E". For example, arguments "Y"
                                        ' and "E" give every cell filled during that call a Yellow
                                        ' back colour, whether or not its contact is confirmed.
                                        Row.Cells("_630M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        ' Or makes either test enough. For example, "N" with "D"
                                        ' fails both "Y" branches and lands here, and "" with "I"
                                        ' does too. A Nothing argument compares equal to "" under
                                        ' VB string comparison, so it raises no exception. Nothing
                                        ' with Nothing matches no branch and leaves the colour as
                                        ' it was.
                                        Row.Cells("_630M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If
                            ' The "160m" band fills "_160M" and "ID160". For example, take a grid
                            ' row whose "ref" reads "X" and whose "_160M" is still empty. A
                            ' contact row with "waip" "X", "banda" "160m" and "ID" 17 puts 17 into
                            ' "ID160" and that contact's callsign into "_160M". A contact with
                            ' "waip" "Y" is passed over at the reference test.
                            Case "160m"
                                ' Each Case tests only its own callsign column, so a row's bands
                                ' fill independently. One row can show a callsign in each of the
                                ' 27 band columns, each from a different contact, but never two
                                ' contacts in the same band column.
                                If Row.Cells("_160M").Value = String.Empty Then
                                    ' The ID is written before the callsign. If reading the
                                    ' contact's "callsign" throws, "ID160" already holds the new
                                    ' ID while "_160M" is still empty, and the fill ends with that
                                    ' pair half written. Because the callsign cell stays empty, a
                                    ' later fill is free to overwrite that ID.
                                    Row.Cells("ID160").Value = Rowdb.Item("ID")
                                    Row.Cells("_160M").Value = Rowdb.Item("callsign")
                                    ' An exception raised inside QsoIsConfirmed also ends the
                                    ' whole fill through the Try. At that moment this band's ID
                                    ' and callsign are already written, while its tags and colour
                                    ' are not.
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        ' The "ref" cell is read only for its value and written
                                        ' only for its tag. Its text and colour are never changed
                                        ' here, so the reference a row shows stays the same
                                        ' throughout the fill.
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_160M").Tag = "Y"
                                    End If
                                    ' The QSL arguments stay fixed for the whole call, so every
                                    ' band cell filled in any row takes the same branch. Two calls
                                    ' with different arguments mix colours. For example, a first
                                    ' call with "Y" and "D" colours the cells it fills LightGreen,
                                    ' and a second call with "A" colours Cyan only the cells the
                                    ' first call left empty.
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_160M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_160M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_160M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_160M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If
                            ' The "80m" band fills "_80M" and "ID80". On the metre bands the ID
                            ' column is "ID" followed by the band number as written, a rule the
                            ' centimetre and millimetre bands further down do not follow.
                            Case "80m"
                                ' A grid row whose reference matches no contact in this table, or
                                ' whose 80m cell is already filled, keeps its callsign, ID, tags
                                ' and colour as they were, since nothing in this method clears a
                                ' cell.
                                If Row.Cells("_80M").Value = String.Empty Then
                                    Row.Cells("ID80").Value = Rowdb.Item("ID")
                                    Row.Cells("_80M").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_80M").Tag = "Y"
                                    End If
                                    ' Because colour and tags are decided separately, they can
                                    ' disagree on the same cell. For example, arguments "A" with
                                    ' an unconfirmed contact give a Cyan cell with no new "Y" tag,
                                    ' while "N" with a confirmed contact gives an OrangeRed cell
                                    ' tagged "Y".
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_80M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_80M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_80M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_80M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If
                            ' The "40m" band fills "_40M" and "ID40". A band text with no Case at
                            ' all, for example "60m", matches nothing in this Select, so that
                            ' contact adds nothing to its row even though its reference matched.
                            Case "40m"
                                ' A cell is looked up by column name only when this line runs, so
                                ' a missing column throws only once a contact for that band
                                ' matches a reference. A grid lacking just "_40M" fills normally
                                ' until the first 40m match. It then stops, leaving the rest of
                                ' that row and all later rows unprocessed.
                                If Row.Cells("_40M").Value = String.Empty Then
                                    Row.Cells("ID40").Value = Rowdb.Item("ID")
                                    Row.Cells("_40M").Value = Rowdb.Item("callsign")
                                    ' QsoIsConfirmed is reached only after a cell has been filled.
                                    ' As long as the callsigns written are not empty, it therefore
                                    ' runs at most once per band cell in a call. With 1,000 grid
                                    ' rows and 27 bands, that is no more than 27,000 times,
                                    ' however many contacts the table holds.
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_40M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_40M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_40M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_40M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_40M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "30m" band fills "_30M" and "ID30". A matching contact passes
                            ' through exactly one Case, so it fills at most one band cell in a
                            ' row. It can still fill cells in several rows if more than one grid
                            ' row carries the same reference.
                            Case "30m"
                                If Row.Cells("_30M").Value = String.Empty Then
                                    Row.Cells("ID30").Value = Rowdb.Item("ID")
                                    Row.Cells("_30M").Value = Rowdb.Item("callsign")
                                    ' QsoIsConfirmed receives the whole contact row, so any
                                    ' columns it reads have to exist in ParTable in addition to
                                    ' the four this method reads itself.
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_30M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_30M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_30M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_30M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_30M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "20m" band fills "_20M" and "ID20". Select Case takes the first
                            ' Case equal to the band text. Every Case text here is different, so
                            ' their order changes nothing, and a new band can go anywhere as long
                            ' as its text and both of its column names are unique.
                            Case "20m"
                                If Row.Cells("_20M").Value = String.Empty Then
                                    Row.Cells("ID20").Value = Rowdb.Item("ID")
                                    Row.Cells("_20M").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_20M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_20M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_20M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_20M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_20M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If


                            ' The "17m" band fills "_17M" and "ID17". The contact's "ID" value is
                            ' assigned to the grid cell as it comes from the table, with no
                            ' conversion in this method, so the grid's ID column receives whatever
                            ' type that table column holds.
                            Case "17m"
                                If Row.Cells("_17M").Value = String.Empty Then
                                    Row.Cells("ID17").Value = Rowdb.Item("ID")
                                    Row.Cells("_17M").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_17M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_17M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_17M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_17M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_17M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "15m" band fills "_15M" and "ID15". The callsign is likewise
                            ' assigned without trimming or any change of case, so the text shown
                            ' is exactly what the table holds.
                            Case "15m"
                                If Row.Cells("_15M").Value = String.Empty Then
                                    Row.Cells("ID15").Value = Rowdb.Item("ID")
                                    Row.Cells("_15M").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_15M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_15M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_15M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_15M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_15M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "12m" band fills "_12M" and "ID12". Case texts are compared as
                            ' whole strings, so "12m" does not catch contacts on "12mm" even
                            ' though it is a prefix of it. Those contacts reach their own Case
                            ' further down.
                            Case "12m"
                                If Row.Cells("_12M").Value = String.Empty Then
                                    Row.Cells("ID12").Value = Rowdb.Item("ID")
                                    Row.Cells("_12M").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_12M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_12M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_12M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_12M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_12M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "10m" band fills "_10M" and "ID10". Because the "ref" tag is set
                            ' only on confirmation, a row can show a 10m callsign and still have
                            ' no "Y" on its "ref" cell when none of the contacts that filled its
                            ' bands was confirmed.
                            Case "10m"
                                If Row.Cells("_10M").Value = String.Empty Then
                                    Row.Cells("ID10").Value = Rowdb.Item("ID")
                                    Row.Cells("_10M").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_10M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_10M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_10M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_10M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_10M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If


                            ' The "8m" band fills "_8M" and "ID8". The upper-case column names
                            ' play no part in matching; only the Case texts are compared with the
                            ' contact's band.
                            Case "8m"
                                If Row.Cells("_8M").Value = String.Empty Then
                                    Row.Cells("ID8").Value = Rowdb.Item("ID")
                                    Row.Cells("_8M").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_8M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_8M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_8M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_8M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_8M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "6m" band fills "_6M" and "ID6". Its callsign column differs
                            ' from "_6CM" and "_6MM" only in the unit suffix, so a suffix typo in
                            ' one Case writes its callsign into another band's column.
                            Case "6m"
                                If Row.Cells("_6M").Value = String.Empty Then
                                    Row.Cells("ID6").Value = Rowdb.Item("ID")
                                    Row.Cells("_6M").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_6M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_6M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_6M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_6M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_6M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "4m" band fills "_4M" and "ID4". Nothing between the reference
                            ' test and this Case checks that the contact's ID or callsign is
                            ' present. A matching contact with DBNull in either column still has
                            ' those values written into the pair of cells.
                            Case "4m"
                                If Row.Cells("_4M").Value = String.Empty Then
                                    Row.Cells("ID4").Value = Rowdb.Item("ID")
                                    Row.Cells("_4M").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_4M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_4M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_4M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_4M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_4M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If


                            ' The "2m" band fills "_2M" and "ID2" and is the last metre band. The
                            ' Cases that follow cover the centimetre and then the millimetre
                            ' bands, with column names ending in "CM" and "MM".
                            Case "2m"
                                If Row.Cells("_2M").Value = String.Empty Then
                                    Row.Cells("ID2").Value = Rowdb.Item("ID")
                                    Row.Cells("_2M").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_2M").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_2M").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_2M").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_2M").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_2M").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "125cm" band fills "_125CM" and "ID125". Its ID name is the band
                            ' number alone, while every other centimetre band here appends a zero,
                            ' as in "ID700", "ID130" and "ID300". Neither rule can be assumed when
                            ' adding a centimetre band; the grid's own column names decide.
                            Case "125cm"
                                If Row.Cells("_125CM").Value = String.Empty Then
                                    Row.Cells("ID125").Value = Rowdb.Item("ID")
                                    Row.Cells("_125CM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_125CM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_125CM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_125CM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_125CM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_125CM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If


                            ' The "70cm" band fills "_70CM", and its ID goes to "ID700". A 70cm
                            ' contact for a row whose "_70CM" already holds a callsign leaves both
                            ' cells and the colour untouched, even when this call's QSL arguments
                            ' would give a different colour.
                            Case "70cm"
                                If Row.Cells("_70CM").Value = String.Empty Then
                                    ' The ID column names do not follow the band column names. For
                                    ' example, 70cm uses "ID700", 33cm "ID330" and 23cm "ID230".
                                    ' Renaming a column in the grid means updating the matching
                                    ' pair in its Case.
                                    Row.Cells("ID700").Value = Rowdb.Item("ID")
                                    Row.Cells("_70CM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_70CM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_70CM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_70CM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_70CM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_70CM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "33cm" band fills "_33CM" and "ID330". Once a band's callsign is
                            ' in place, none of these steps runs again for that row and band in
                            ' this call, so a repeated contact costs only its reference and band
                            ' comparisons.
                            Case "33cm"
                                If Row.Cells("_33CM").Value = String.Empty Then
                                    Row.Cells("ID330").Value = Rowdb.Item("ID")
                                    Row.Cells("_33CM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_33CM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_33CM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_33CM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_33CM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_33CM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "23cm" band fills "_23CM" and "ID230".
                            Case "23cm"
                                If Row.Cells("_23CM").Value = String.Empty Then
                                    Row.Cells("ID230").Value = Rowdb.Item("ID")
                                    Row.Cells("_23CM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_23CM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_23CM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_23CM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_23CM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_23CM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "13cm" band fills "_13CM" and "ID130". Counting every Case, the
                            ' grid needs 55 named columns for this method: 27 callsign columns, 27
                            ' ID columns and "ref". The table needs "waip", "banda", "ID" and
                            ' "callsign".
                            Case "13cm"
                                If Row.Cells("_13CM").Value = String.Empty Then
                                    Row.Cells("ID130").Value = Rowdb.Item("ID")
                                    Row.Cells("_13CM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_13CM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_13CM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_13CM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_13CM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_13CM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "9cm" band fills "_9CM" and "ID900".
                            Case "9cm"
                                If Row.Cells("_9CM").Value = String.Empty Then
                                    Row.Cells("ID900").Value = Rowdb.Item("ID")
                                    Row.Cells("_9CM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_9CM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_9CM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_9CM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_9CM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_9CM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "6cm" band fills "_6CM" and "ID600".
                            Case "6cm"
                                If Row.Cells("_6CM").Value = String.Empty Then
                                    ' Only the callsign cell is tagged and coloured. The ID cell
                                    ' beside it receives just the value, so any marking the grid
                                    ' shows comes from the callsign column.
                                    Row.Cells("ID600").Value = Rowdb.Item("ID")
                                    Row.Cells("_6CM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_6CM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_6CM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_6CM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_6CM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_6CM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "3cm" band fills "_3CM" and "ID300" and is the last centimetre
                            ' band before the millimetre Cases.
                            Case "3cm"
                                If Row.Cells("_3CM").Value = String.Empty Then
                                    Row.Cells("ID300").Value = Rowdb.Item("ID")
                                    Row.Cells("_3CM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_3CM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_3CM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_3CM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_3CM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_3CM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "12mm" band fills "_12MM", whose name differs from the 12m
                            ' column "_12M" only by a final "M". The Case texts "12mm" and "12m"
                            ' are likewise one letter apart, so the two are easy to confuse when
                            ' editing either Case.
                            Case "12mm"
                                If Row.Cells("_12MM").Value = String.Empty Then
                                    ' 12mm writes "ID1200", while 12m writes "ID12". A contact
                                    ' logged as "12m" never touches "_12MM", and the other way
                                    ' round.
                                    Row.Cells("ID1200").Value = Rowdb.Item("ID")
                                    Row.Cells("_12MM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_12MM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_12MM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_12MM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_12MM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_12MM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            Case "6mm"
                                If Row.Cells("_6MM").Value = String.Empty Then
                                    ' Bands that share a number are kept apart only by their ID
                                    ' columns. 6m writes "ID6", 6cm "ID600" and 6mm "ID6000", just
                                    ' as 2m/2mm use "ID2"/"ID2000" and 4m/4mm use "ID4"/"ID4000".
                                    ' Swapping one of these sends the ID to another band's column.
                                    Row.Cells("ID6000").Value = Rowdb.Item("ID")
                                    Row.Cells("_6MM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_6MM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_6MM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_6MM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_6MM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_6MM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "4mm" band fills "_4MM" and "ID4000".
                            Case "4mm"
                                If Row.Cells("_4MM").Value = String.Empty Then
                                    ' The millimetre bands name their ID columns with the band
                                    ' number times a thousand, as "ID6000", "ID4000", "ID2000" and
                                    ' "ID1000", except 12mm, which uses "ID1200".
                                    Row.Cells("ID4000").Value = Rowdb.Item("ID")
                                    Row.Cells("_4MM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_4MM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_4MM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_4MM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_4MM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_4MM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "2mm" band fills "_2MM" and "ID2000".
                            Case "2mm"
                                If Row.Cells("_2MM").Value = String.Empty Then
                                    Row.Cells("ID2000").Value = Rowdb.Item("ID")
                                    Row.Cells("_2MM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_2MM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_2MM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_2MM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_2MM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        Row.Cells("_2MM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If

                            ' The "1mm" band is the last Case. A band text equal to none of the 27
                            ' Cases ends the Select with no change, and the inner loop moves on to
                            ' the next contact for the same grid row.
                            Case "1mm"
                                If Row.Cells("_1MM").Value = String.Empty Then
                                    Row.Cells("ID1000").Value = Rowdb.Item("ID")
                                    Row.Cells("_1MM").Value = Rowdb.Item("callsign")
                                    If QsoIsConfirmed(Rowdb) = True Then
                                        Row.Cells("ref").Tag = "Y"
                                        Row.Cells("_1MM").Tag = "Y"
                                    End If
                                    If Qslvalue1 = "A" Then
                                        Row.Cells("_1MM").Style.BackColor = Color.Cyan
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "D" Then
                                        Row.Cells("_1MM").Style.BackColor = Color.LightGreen
                                    ElseIf Qslvalue1 = "Y" And Qslvalue2 = "E" Then
                                        Row.Cells("_1MM").Style.BackColor = Color.Yellow
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        ' After the Select, control returns to the inner loop, so
                                        ' the next contact is tested against this same grid row.
                                        ' The outer loop moves to the next grid row only after the
                                        ' whole table has been scanned.
                                        Row.Cells("_1MM").Style.BackColor = Color.OrangeRed
                                    End If
                                End If
                        End Select
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class
