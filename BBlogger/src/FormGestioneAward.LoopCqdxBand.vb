Partial Public Class FormGestioneAward
    Inherits Form


    ''' <summary>
    ''' Fills the award grid from the log rows in ParTable: for each grid row (one per country), the
    ''' first matching log row on each band sets that band's cell and adds to the ParBand counters.
    ''' Counters are only ever incremented here and never reset, so the caller must zero ParBand
    ''' before a pass. Cells that already hold a value are skipped, so the band cells must also be
    ''' cleared beforehand.
    ''' </summary>
    Private Sub LoopCQDXBand(ByRef ParTable As DataTable, ByRef ParBand As ClassAward.BandeOM, QslLeft As String, Qslvalue1 As String, Qslvalue2 As String)

        ' Any exception inside the loops is caught and reported by the Catch below. Cells and
        ' counters updated before the failure stay as they are, and the remaining grid rows and
        ' log rows of this pass are not processed.
        Try

            ' With no table the method returns before any cell or counter changes; ParBand keeps
            ' whatever the caller put in it.
            If ParTable Is Nothing Then Exit Sub
            ' OwnCall is declared once for the whole pass and overwritten before every Contains
            ' lookup, so no value from an earlier log row can reach a later test. For any source
            ' other than "eqslr" it is never assigned or read.
            Dim OwnCall As String = ""
            ' ArrayList.Contains scans from the first element on every call. Each filtered match
            ' therefore costs time in proportion to the list length, on top of the
            ' grid-rows-times-log-rows scan below. Example: a 50-entry list and 2000 country
            ' matches mean up to 100000 element comparisons.
            Dim ListEqslAG As ArrayList = Nothing
            ' The list is loaded once per call, not once per row. In every other QSL source it
            ' stays Nothing and no own-call filtering happens.
            If QslLeft = "eqslr" Then
                ' This call happens once, before any grid row is touched. If it throws, the Catch
                ' at the end reports it and the pass stops with every cell and counter exactly as
                ' the caller left them, because neither loop has started yet.
                ListEqslAG = AW.ListUserEQSLAG()
            End If

            ' The outer loop runs over grid rows and the inner loop scans every log row for each
            ' of them. The work is grid rows times log rows, even after all of a country's band
            ' cells are filled. Example: 340 grid rows and 20000 log rows give 6.8 million code
            ' comparisons.
            For Each gridrow As DataGridViewRow In gAW.GridAward.Rows ' fetch data countries 
                ' DoEvents processes pending window messages once per grid row, so the form
                ' repaints and accepts input during a long pass. Any handler that runs in that gap
                ' sees cells and counters only partly filled.
                Application.DoEvents()
                ' Log rows are read in ParTable order. Sorting the table before the call, for
                ' example by date, decides which contact becomes the first one per band.
                For Each rowlog As DataRow In ParTable.Rows
                    ' Both sides go through ToString, so a numeric code in the log and a text code
                    ' in the grid still match, for example 291 and "291". If the grid cell's Value
                    ' is Nothing, ToString throws, and the catch below ends the whole pass.
                    If rowlog("codedxcc").ToString = gridrow.Cells("codedxcc").Value.ToString Then
                        ' QslLeft plays two roles. Here it switches the own-call filter on, and in
                        ' the letter tests below it names the ParTable column that holds the QSL
                        ' status. So "eqslr" must also exist as a column in ParTable. If it is
                        ' missing, the DataRow indexer throws at the first letter test that reads
                        ' it, and the Catch ends the pass.
                        If QslLeft = "eqslr" Then
                            ' The result is looked up in ListEqslAG on the next line. The lookup
                            ' runs for every row whose country matches, before the band is known,
                            ' so it runs even for rows whose band cell is already filled.
                            OwnCall = BBL.GetOwnCallforCallbook(rowlog("callsign"))
                            ' ArrayList.Contains compares with Equals, so OwnCall must equal a
                            ' list entry exactly, case included; "abc" does not match "ABC". This
                            ' line runs only when QslLeft is "eqslr", the same condition that
                            ' loaded the list, so ListEqslAG is not Nothing here.
                            If Not ListEqslAG.Contains(OwnCall) Then
                                ' Continue For applies to the inner loop over log rows, so the
                                ' next log row is tried for the same grid row. A row skipped here
                                ' neither fills a cell nor blocks a later row from filling it.
                                Continue For
                            End If
                        End If
                        ' The band text must match a Case label exactly as written here. A row
                        ' whose band text matches no label is ignored and counts nowhere. A new
                        ' band needs its own Case, grid columns and ParBand counters.
                        Select Case rowlog("banda").ToString
                            ' One log row enters exactly one Case, chosen by its band text, so a
                            ' row fills at most one band cell of its country. Example: a 20m row
                            ' and a 40m row for the same country fill _20M and _40M independently,
                            ' each through its own Case and its own counters.
                            Case "2190m"
                                ' This test is what makes the first row win. Once a cell holds a
                                ' callsign it no longer equals String.Empty, and every later log
                                ' row for the same country and band is ignored without touching
                                ' any counter. The order of rows in ParTable therefore decides
                                ' which contact is shown and counted. Example: if the first 2190m
                                ' row is unconfirmed and a later one is confirmed, only N2190
                                ' rises by 1.
                                If gridrow.Cells("_2190M").Value = String.Empty Then
                                    ' Each band cell is paired with an ID column that keeps the
                                    ' log row's ID next to the callsign. The ID column names do
                                    ' not follow one pattern (ID2190, ID700 for 70cm, ID6000 for
                                    ' 6mm), so each pair must be kept as written.
                                    gridrow.Cells("ID2190").Value = rowlog("ID")
                                    ' The callsign written here is what later makes the cell
                                    ' compare unequal to String.Empty. A row with an empty
                                    ' callsign leaves the cell still empty, so the next matching
                                    ' row for the same band is also processed and adds to the
                                    ' counters again.
                                    gridrow.Cells("_2190M").Value = rowlog("callsign")
                                    ' The three mode branches are tested in a fixed order: A/P
                                    ' first, then Y/D, then N/I. Either parameter alone selects a
                                    ' branch, so if Qslvalue1 is "A" and Qslvalue2 is "D", the A/P
                                    ' branch runs. If neither parameter matches any pair, the cell
                                    ' still gets its ID and callsign but no counter and no colour.
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        ' In this branch confirmation is counted independently of
                                        ' the letter in QslLeft, so one row can raise both Acc and
                                        ' Y. Example: a row with "A" that is confirmed adds 1 to
                                        ' Acc2190 and 1 to Y2190. Every filled cell adds exactly 1
                                        ' to either Y or N, and Acc comes on top of that.
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        ' Appending "" to the field turns a DBNull into an empty
                                        ' string, because VB concatenation treats DBNull as empty.
                                        ' A null QSL field then matches none of the letters
                                        ' instead of raising an exception. The same idiom is used
                                        ' for every letter test below.
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ' Cyan is the only colour an "A" row gets in this
                                            ' branch. The confirmed test below changes Tags and
                                            ' counters but never the colour, so a confirmed "A"
                                            ' cell stays Cyan. LoadMaps1 reads the same
                                            ' gAW.GridAward and checks Cyan first in its WAZ scan,
                                            ' so one Cyan band cell there makes the whole row
                                            ' verde.
                                            ParBand.Acc2190 += 1 : gridrow.Cells("_2190M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            ' Plum only colours the cell; "P" adds nothing to Acc.
                                            ' The row still counts toward Y or N through confirmed
                                            ' on the next line.
                                            gridrow.Cells("_2190M").Style.BackColor = Color.Plum
                                        End If
                                        ' This is a single-line If, so everything after Then up to
                                        ' Else runs only when confirmed is True. That covers the Y
                                        ' counter, the codedxcc Tag and the band cell Tag; the N
                                        ' counter is the Else part. Splitting it across lines
                                        ' without an End If would move the Tag assignments out of
                                        ' the condition.
                                        If confirmed Then ParBand.Y2190 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2190M").Tag = "Y" Else ParBand.N2190 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' In the Y/D branch the outcome depends on which option
                                        ' button is checked as well as on QsoIsConfirmed. If no
                                        ' option button is checked, a confirmed row fills the cell
                                        ' but adds to no counter and sets no colour.
                                        If QsoIsConfirmed(rowlog) Then
                                            ' With only electronic confirmations chosen, a
                                            ' confirmed contact counts as Y only when the source
                                            ' is "eqslr". From any other source the same confirmed
                                            ' contact counts as N and turns OrangeRed.
                                            If OptOnlyeQsl.Checked Then
                                                ' QslLeft is compared with the exact text "eqslr".
                                                ' Any other spelling is treated as a paper source in
                                                ' all the option branches below.
                                                If QslLeft = "eqslr" Then
                                                    ' Three assignments make one confirmed cell: the Y
                                                    ' counter, the country Tag and the band Tag. Nothing
                                                    ' in this method sets the codedxcc Tag to anything
                                                    ' but "Y", so once one band confirms a country, the
                                                    ' row stays tagged for the rest of the pass.
                                                    ParBand.Y2190 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2190M").Tag = "Y" : gridrow.Cells("_2190M").Style.BackColor = Color.Yellow
                                                Else
                                                    ' No Tag is written on this path. The band Tag keeps
                                                    ' what it had before the pass, and the codedxcc Tag
                                                    ' keeps whatever another band of the same country
                                                    ' set. A country can therefore end the pass tagged
                                                    ' "Y" while this 2190m cell is OrangeRed.
                                                    ParBand.N2190 += 1 : gridrow.Cells("_2190M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ' With both sources chosen, a confirmed contact
                                                ' always counts as Y; only the colour tells the
                                                ' source apart. Example: one confirmed "eqslr"
                                                ' contact and one confirmed paper contact on
                                                ' different countries give Y2190 = 2, one Yellow
                                                ' cell and one LightGreen cell.
                                                ParBand.Y2190 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2190M").Tag = "Y"
                                                ' The counter and both Tags were already set on the
                                                ' previous line, so this test only chooses the
                                                ' colour. Any source name other than exactly "eqslr"
                                                ' falls to LightGreen, and no confirmed contact in
                                                ' this path is left uncoloured.
                                                If QslLeft = "eqslr" Then
                                                    ' Yellow marks a confirmation read from the "eqslr"
                                                    ' column. LoadMaps1's TRIPLE_PLAY_WAS pass counts
                                                    ' every visible Yellow cell of a row, and exactly
                                                    ' three of them give verde, so the number of Yellow
                                                    ' band cells per row decides that map.
                                                    gridrow.Cells("_2190M").Style.BackColor = Color.Yellow
                                                Else
                                                    ' LoadMaps1's TRIPLE_PLAY_WAS pass counts only
                                                    ' Yellow and OrangeRed cells, so LightGreen cells
                                                    ' add nothing there. A row whose only coloured cells
                                                    ' are LightGreen comes out bianco on that map, even
                                                    ' though every one of those cells is confirmed.
                                                    gridrow.Cells("_2190M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ' With only paper chosen, the source is not checked
                                                ' at all. Every confirmed contact counts as Y and
                                                ' turns LightGreen, including one read from "eqslr".
                                                ParBand.Y2190 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2190M").Tag = "Y"
                                                ' Example with only paper chosen: confirmed 2190m
                                                ' contacts in three countries give Y2190 = 3, three
                                                ' LightGreen cells and three codedxcc Tags set to
                                                ' "Y". The result is the same whether QslLeft names
                                                ' the paper column or the electronic one.
                                                gridrow.Cells("_2190M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ' An unconfirmed contact counts as N and turns
                                            ' OrangeRed whichever option button is checked.
                                            ParBand.N2190 += 1 : gridrow.Cells("_2190M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        ' In the N/I branch only rows whose field is exactly "N"
                                        ' or "I" are counted. A row with any other letter, or an
                                        ' empty field, fills the cell with its callsign and then
                                        ' blocks later rows for that band without counting.
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' "I" turns LightGray and "N" turns OrangeRed; both
                                            ' add to N. IIf returns Object and evaluates both
                                            ' arms, which are plain Colors here. Example: three
                                            ' countries with "N", "I" and "Y" give N2190 = 2 and
                                            ' one uncoloured cell.
                                            ParBand.N2190 += 1 : gridrow.Cells("_2190M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 630m uses cells _630M and ID630 and counters Acc630, Y630 and N630.
                            ' The branch rules are the same as for 2190m; any change to the rules
                            ' must be made in every band block, because the blocks do not share
                            ' code.
                            Case "630m"
                                ' A cell whose Value is Nothing, as in an unbound row that was
                                ' never written, also passes this guard, because VB compares
                                ' Nothing as an empty string. Clearing the 630m cells before a
                                ' pass may therefore set them either to Nothing or to empty text.
                                If gridrow.Cells("_630M").Value = String.Empty Then
                                    ' The ID is stored as the Object read from the log row, so its
                                    ' type comes from the ParTable column. It is written before
                                    ' the callsign, and only the callsign decides whether later
                                    ' 630m rows of this country are let in.
                                    gridrow.Cells("ID630").Value = rowlog("ID")
                                    ' If the log's callsign is DBNull, the cell stores DBNull. The
                                    ' next 630m row for this country then compares DBNull with a
                                    ' String, which VB's late-bound = rejects with an exception,
                                    ' and the Catch stops the pass.
                                    gridrow.Cells("_630M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        ' confirmed is declared inside this branch, so each Case
                                        ' has its own variable and nothing carries over between
                                        ' bands or rows. It is taken before the letter test, and
                                        ' the single-line If below adds exactly one to Y630 or
                                        ' N630 for every filled 630m cell, whatever its letter.
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc630 += 1 : gridrow.Cells("_630M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_630M").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 630m: one country with a confirmed "P" row
                                        ' and one with a blank unconfirmed row give Acc630 = 0,
                                        ' Y630 = 1 and N630 = 1. The first cell is Plum with Tag
                                        ' "Y"; the second has no colour and no Tag.
                                        If confirmed Then ParBand.Y630 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_630M").Tag = "Y" Else ParBand.N630 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        ' Unlike the A/P branch, QsoIsConfirmed is called here
                                        ' without storing its result. The Boolean alone chooses
                                        ' between the option-button tree and the OrangeRed path,
                                        ' and the column named by QslLeft is never read directly
                                        ' in this branch.
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ' Example for 630m with only electronic
                                                    ' confirmations chosen and QslLeft "eqslr":
                                                    ' confirmed contacts in four countries give Y630 = 4
                                                    ' and four Yellow cells. Each of those cells has
                                                    ' both the band Tag and the codedxcc Tag set to "Y".
                                                    ParBand.Y630 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_630M").Tag = "Y" : gridrow.Cells("_630M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N630 += 1 : gridrow.Cells("_630M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y630 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_630M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_630M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_630M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y630 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_630M").Tag = "Y"
                                                gridrow.Cells("_630M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ' Like every N path, this one sets no Tag. A 630m cell
                                            ' whose Tag is "Y" was therefore set by a confirmed
                                            ' row, in this pass or in an earlier one if the caller
                                            ' did not clear the Tags.
                                            ParBand.N630 += 1 : gridrow.Cells("_630M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        ' Under VB's default binary string comparison the letters
                                        ' must match in case, so "n" or "i" is not counted. Such a
                                        ' row still takes the 630m cell with its callsign, leaves
                                        ' it uncoloured and keeps later rows of that country out.
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' LightGray is not one of the colours LoadMaps1 looks
                                            ' for in its WAZ scan or its TRIPLE_PLAY_WAS count, so
                                            ' an "I" cell adds nothing to either map. An "N" cell
                                            ' is OrangeRed and counts as red in both.
                                            ParBand.N630 += 1 : gridrow.Cells("_630M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 560m uses _560M, ID560, Acc560, Y560 and N560. Example in the A/P
                            ' branch: a "P" row that is unconfirmed turns Plum, adds 1 to N560 and
                            ' nothing to Acc560.
                            Case "560m"
                                ' Once this guard fails, the rest of the 560m block is skipped
                                ' entirely. No counter, colour or Tag changes, and the earlier
                                ' row's ID in ID560 stays paired with its callsign.
                                If gridrow.Cells("_560M").Value = String.Empty Then
                                    gridrow.Cells("ID560").Value = rowlog("ID")
                                    gridrow.Cells("_560M").Value = rowlog("callsign")
                                    ' The two tests are joined with Or, so either slot is enough.
                                    ' Passing "A" in Qslvalue1 with an empty Qslvalue2, or an
                                    ' empty Qslvalue1 with "P" in Qslvalue2, takes this branch for
                                    ' 560m and for every other band in the pass.
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ' Acc560 counts "A" rows on their own and sits outside
                                            ' the Y/N split. The number of filled 560m cells in
                                            ' this branch is therefore Y560 + N560, not the sum of
                                            ' all three counters.
                                            ParBand.Acc560 += 1 : gridrow.Cells("_560M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_560M").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 560m: a confirmed "A" row in one country and
                                        ' a confirmed "P" row in another give Acc560 = 1 and Y560
                                        ' = 2, with one Cyan and one Plum cell, both tagged "Y".
                                        If confirmed Then ParBand.Y560 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_560M").Tag = "Y" Else ParBand.N560 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ' Only this line and its OpteQslAndQsl counterpart
                                                    ' can turn the 560m cell Yellow, and both require
                                                    ' QslLeft to be exactly "eqslr". The same log read
                                                    ' under any other column name never shows Yellow on
                                                    ' 560m.
                                                    ParBand.Y560 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_560M").Tag = "Y" : gridrow.Cells("_560M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N560 += 1 : gridrow.Cells("_560M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y560 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_560M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_560M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_560M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y560 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_560M").Tag = "Y"
                                                gridrow.Cells("_560M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ' An unconfirmed 560m row turns OrangeRed under every
                                            ' option, including paper only. Under that option
                                            ' OrangeRed therefore always means not confirmed,
                                            ' never a different source.
                                            ParBand.N560 += 1 : gridrow.Cells("_560M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ParBand.N560 += 1 : gridrow.Cells("_560M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 160m uses _160M, ID160, Acc160, Y160 and N160. Only the first 160m
                            ' row per country counts. A confirmed QSO logged after an unconfirmed
                            ' one on this band leaves the cell OrangeRed in the Y/D branch.
                            Case "160m"
                                ' Example for 160m: if 30 of 300 countries still hold 160m
                                ' callsigns from an earlier pass, none of their 160m rows gets in.
                                ' Y160 + N160 can then rise by at most 270 in this pass.
                                If gridrow.Cells("_160M").Value = String.Empty Then
                                    gridrow.Cells("ID160").Value = rowlog("ID")
                                    gridrow.Cells("_160M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        ' Here confirmation is taken for every filled 160m cell,
                                        ' including "P" rows and rows with no letter. N160
                                        ' therefore counts every unconfirmed first contact, not
                                        ' just the ones marked "A" or "P".
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc160 += 1 : gridrow.Cells("_160M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_160M").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 160m: 100 log rows spread over 12 countries
                                        ' give Y160 + N160 = 12 in this branch, because each
                                        ' country's 160m cell is filled only once, however many
                                        ' rows it has.
                                        If confirmed Then ParBand.Y160 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_160M").Tag = "Y" Else ParBand.N160 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            ' The option buttons are tested in a fixed order:
                                            ' OptOnlyeQsl, then OpteQslAndQsl, then OptOnlyQsl. If
                                            ' more than one reads Checked, the earlier one decides
                                            ' how this 160m row counts.
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ' Example for 160m with electronic-only chosen and
                                                    ' "eqslr": a confirmed first row gives Y160 + 1 and
                                                    ' a Yellow cell. A second confirmed 160m row for
                                                    ' that country is ignored, so Y160 counts countries,
                                                    ' not contacts.
                                                    ParBand.Y160 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_160M").Tag = "Y" : gridrow.Cells("_160M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N160 += 1 : gridrow.Cells("_160M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y160 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_160M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_160M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_160M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y160 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_160M").Tag = "Y"
                                                ' With paper only, the 160m cell turns LightGreen
                                                ' here. LoadMaps1's WAZ scan tests LightGreen
                                                ' second, after Cyan and before Yellow, so a row
                                                ' with one LightGreen cell and one Yellow cell is
                                                ' verde there.
                                                gridrow.Cells("_160M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N160 += 1 : gridrow.Cells("_160M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 160m in the N/I branch: three countries
                                            ' with "I", "I" and "N" give N160 = 3, two LightGray
                                            ' cells and one OrangeRed cell.
                                            ParBand.N160 += 1 : gridrow.Cells("_160M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 80m uses _80M, ID80, Acc80, Y80 and N80. Example in the Y/D branch
                            ' with only electronic confirmations chosen and QslLeft "qslrcvd":
                            ' every confirmed 80m contact still adds to N80 and shows OrangeRed.
                            Case "80m"
                                ' The _80M and ID80 columns must exist in the grid. A missing
                                ' column name makes Cells throw as soon as the first 80m row of
                                ' any country arrives, and the Catch ends the pass there.
                                If gridrow.Cells("_80M").Value = String.Empty Then
                                    gridrow.Cells("ID80").Value = rowlog("ID")
                                    gridrow.Cells("_80M").Value = rowlog("callsign")
                                    ' The branch depends only on the parameters, which stay fixed
                                    ' for the whole call, so every 80m row of this pass follows
                                    ' the same branch. Only the row's own data chooses the outcome
                                    ' inside it.
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc80 += 1 : gridrow.Cells("_80M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_80M").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 80m: one unconfirmed "A" row gives Acc80 =
                                        ' 1, N80 = 1, a Cyan cell and no Tag. Only a confirmed row
                                        ' would set the Tags.
                                        If confirmed Then ParBand.Y80 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_80M").Tag = "Y" Else ParBand.N80 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y80 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_80M").Tag = "Y" : gridrow.Cells("_80M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N80 += 1 : gridrow.Cells("_80M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y80 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_80M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_80M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_80M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y80 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_80M").Tag = "Y"
                                                gridrow.Cells("_80M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ' Example for 80m: unconfirmed first contacts in five
                                            ' countries give N80 = 5 and five OrangeRed cells with
                                            ' no Tags, whichever option button is checked.
                                            ParBand.N80 += 1 : gridrow.Cells("_80M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 80m across branches: an N/I pass gives
                                            ' N80 = 4 if four countries' first 80m rows carry "N"
                                            ' or "I". An A/P pass over the same log may give a
                                            ' larger N80, because it counts every unconfirmed
                                            ' cell, whatever its letter.
                                            ParBand.N80 += 1 : gridrow.Cells("_80M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 60m uses _60M, ID60, Acc60, Y60 and N60. A 60m contact that is first
                            ' for its country also sets the country Tag to "Y" when confirmed,
                            ' even if every other band of that country is unconfirmed.
                            Case "60m"
                                ' This guard runs separately for each grid row. A 60m row can only
                                ' fill the 60m cell of the grid row whose codedxcc it matched
                                ' above.
                                If gridrow.Cells("_60M").Value = String.Empty Then
                                    gridrow.Cells("ID60").Value = rowlog("ID")
                                    gridrow.Cells("_60M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ' Acc60 rises only on the exact text "A". A field
                                            ' holding "A " with a trailing space matches neither
                                            ' "A" nor "P" and leaves the cell uncoloured, although
                                            ' confirmation still puts it into Y60 or N60.
                                            ParBand.Acc60 += 1 : gridrow.Cells("_60M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_60M").Style.BackColor = Color.Plum
                                        End If
                                        ' Example across bands: a country confirmed only on 60m,
                                        ' with unconfirmed first rows on 40m and 20m, ends with
                                        ' Y60 = 1, N40 = 1, N20 = 1 and its codedxcc Tag set to
                                        ' "Y".
                                        If confirmed Then ParBand.Y60 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_60M").Tag = "Y" Else ParBand.N60 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ' Example for 60m with electronic-only chosen and
                                                    ' "eqslr": Yellow here reads as giallo in
                                                    ' LoadMaps1's WAZ scan. A country confirmed only
                                                    ' this way on every band therefore shows giallo
                                                    ' there, not verde.
                                                    ParBand.Y60 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_60M").Tag = "Y" : gridrow.Cells("_60M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N60 += 1 : gridrow.Cells("_60M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y60 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_60M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_60M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_60M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y60 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_60M").Tag = "Y"
                                                gridrow.Cells("_60M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ' Unconfirmed 60m contacts raise N60 and turn
                                            ' OrangeRed under all three option buttons. This also
                                            ' happens when none is checked, because this Else
                                            ' belongs to the QsoIsConfirmed test, not to the
                                            ' option test.
                                            ParBand.N60 += 1 : gridrow.Cells("_60M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ParBand.N60 += 1 : gridrow.Cells("_60M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 40m uses _40M, ID40, Acc40, Y40 and N40. Example in the A/P branch
                            ' with three countries: "A" confirmed, "A" unconfirmed and "P"
                            ' unconfirmed give Acc40 = 2, Y40 = 1 and N40 = 2, coloured Cyan, Cyan
                            ' and Plum.
                            Case "40m"
                                ' Example for 40m: for one country with 60 rows on 40m, the guard
                                ' passes once and fails 59 times. Only the first 40m row in
                                ' ParTable order reaches the lines below.
                                If gridrow.Cells("_40M").Value = String.Empty Then
                                    gridrow.Cells("ID40").Value = rowlog("ID")
                                    gridrow.Cells("_40M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        ' The field is looked up again for the "P" test instead of
                                        ' being kept in a variable. Both lookups read the same row
                                        ' and column, so the "A" test and the "P" test see the
                                        ' same value.
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc40 += 1 : gridrow.Cells("_40M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_40M").Style.BackColor = Color.Plum
                                        End If
                                        ' Y40 counts confirmed 40m cells whatever their letter, so
                                        ' it can exceed Acc40. Example: five confirmed countries
                                        ' of which two carry "A" give Acc40 = 2 and Y40 = 5.
                                        If confirmed Then ParBand.Y40 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_40M").Tag = "Y" Else ParBand.N40 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y40 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_40M").Tag = "Y" : gridrow.Cells("_40M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N40 += 1 : gridrow.Cells("_40M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y40 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_40M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_40M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_40M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y40 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_40M").Tag = "Y"
                                                ' With paper only, every confirmed 40m row gets Y40
                                                ' + 1 and LightGreen from these two lines. Yellow
                                                ' never appears on 40m under this option.
                                                gridrow.Cells("_40M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N40 += 1 : gridrow.Cells("_40M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 40m: in an N/I pass where a country's
                                            ' first 40m row is "N", later "I" rows of that country
                                            ' cannot make the cell LightGray, because the guard
                                            ' has already closed it.
                                            ParBand.N40 += 1 : gridrow.Cells("_40M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 30m uses _30M, ID30, Acc30, Y30 and N30. If the eqslr filter skips
                            ' the first 30m row of a country, the next 30m row that passes the
                            ' filter takes the cell instead.
                            Case "30m"
                                ' Example for 30m: if the caller clears _30M by writing
                                ' String.Empty into each cell, the first 30m row per country fills
                                ' it. If one cell was missed, that country's 30m contacts are
                                ' ignored for the whole pass.
                                If gridrow.Cells("_30M").Value = String.Empty Then
                                    gridrow.Cells("ID30").Value = rowlog("ID")
                                    gridrow.Cells("_30M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ' Cyan on 30m is written only for "A", before the
                                            ' confirmed test runs. The colour is therefore set
                                            ' independently of the Tags and stays the same whether
                                            ' the row is confirmed or not.
                                            ParBand.Acc30 += 1 : gridrow.Cells("_30M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_30M").Style.BackColor = Color.Plum
                                        End If
                                        If confirmed Then ParBand.Y30 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_30M").Tag = "Y" Else ParBand.N30 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ' Example for 30m with electronic-only chosen and
                                                    ' "eqslr": 3 confirmed countries and 1 unconfirmed
                                                    ' give Y30 = 3 and N30 = 1. LoadMaps1's WAZ scan
                                                    ' would read those cells as giallo, giallo, giallo
                                                    ' and rosso.
                                                    ParBand.Y30 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_30M").Tag = "Y" : gridrow.Cells("_30M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N30 += 1 : gridrow.Cells("_30M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y30 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_30M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_30M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_30M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y30 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_30M").Tag = "Y"
                                                gridrow.Cells("_30M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ' This Else is reached only from a failed
                                            ' QsoIsConfirmed. On 30m an OrangeRed cell without a
                                            ' Tag can therefore mean either an unconfirmed contact
                                            ' or, under electronic-only, a confirmed one from
                                            ' another source.
                                            ParBand.N30 += 1 : gridrow.Cells("_30M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 30m in the N/I branch: 10 countries, 4
                                            ' with "N", 3 with "I" and 3 with other letters, give
                                            ' N30 = 7, four OrangeRed cells, three LightGray cells
                                            ' and three filled but uncoloured cells.
                                            ParBand.N30 += 1 : gridrow.Cells("_30M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 20m uses _20M, ID20, Acc20, Y20 and N20. Example: two 20m rows for
                            ' the same country, the first not confirmed and the second confirmed,
                            ' give N20 = 1 and Y20 = 0, because the second row finds the cell
                            ' already filled.
                            Case "20m"
                                ' This method never checks whether the _20M column is visible, so
                                ' a hidden 20m column still fills and counts. LoadMaps1's WAZ and
                                ' TRIPLE_PLAY_WAS passes skip invisible cells, so its colours
                                ' never reach those maps, while Y20 and N20 still include it.
                                If gridrow.Cells("_20M").Value = String.Empty Then
                                    gridrow.Cells("ID20").Value = rowlog("ID")
                                    gridrow.Cells("_20M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ' Example for 20m in the A/P branch: if 40 countries
                                            ' have "A" and 10 have "P" on their first 20m rows,
                                            ' Acc20 = 40. Y20 and N20 depend only on confirmation
                                            ' and together come to 50.
                                            ParBand.Acc20 += 1 : gridrow.Cells("_20M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_20M").Style.BackColor = Color.Plum
                                        End If
                                        If confirmed Then ParBand.Y20 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_20M").Tag = "Y" Else ParBand.N20 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ' In the Y/D branch with an option checked, every
                                                    ' filled 20m cell ends Yellow, LightGreen or
                                                    ' OrangeRed. An electronic-only pass writes only
                                                    ' Yellow or OrangeRed, which LoadMaps1's WAZ scan
                                                    ' reads as giallo or rosso, never verde.
                                                    ParBand.Y20 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_20M").Tag = "Y" : gridrow.Cells("_20M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N20 += 1 : gridrow.Cells("_20M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y20 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_20M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_20M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_20M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y20 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_20M").Tag = "Y"
                                                ' With paper only, a 20m cell is LightGreen or
                                                ' OrangeRed, never Yellow. If no other cell of the
                                                ' row is Yellow, LoadMaps1's TRIPLE_PLAY_WAS count
                                                ' can only make that row rosso or bianco.
                                                gridrow.Cells("_20M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N20 += 1 : gridrow.Cells("_20M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' The N/I branch raises only N20, never Y20 or Acc20,
                                            ' and sets no Tag. After such a pass every Y and Acc
                                            ' counter still holds the value the caller passed in.
                                            ParBand.N20 += 1 : gridrow.Cells("_20M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 17m uses _17M, ID17, Acc17, Y17 and N17. A 17m row whose country
                            ' code matches no grid row is never read, because log rows are reached
                            ' only through a matching grid row.
                            Case "17m"
                                ' Select Case compares the band text with VB's default binary
                                ' comparison, so a log band written "17M" in capitals never
                                ' reaches this block. Its rows match the country but fill no cell.
                                If gridrow.Cells("_17M").Value = String.Empty Then
                                    gridrow.Cells("ID17").Value = rowlog("ID")
                                    gridrow.Cells("_17M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ' Example for 17m: a field holding "A " with a
                                            ' trailing space matches neither "A" nor "P", so the
                                            ' cell gets no Cyan or Plum and Acc17 is unchanged.
                                            ' Confirmation still adds the row to Y17 or N17.
                                            ParBand.Acc17 += 1 : gridrow.Cells("_17M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_17M").Style.BackColor = Color.Plum
                                        End If
                                        ' The A/P branch never writes OrangeRed, LightGreen or
                                        ' Yellow, so Cyan is the only colour from it that
                                        ' LoadMaps1's WAZ scan recognises. A country whose cells
                                        ' are only Plum yields no WAZ key there.
                                        If confirmed Then ParBand.Y17 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_17M").Tag = "Y" Else ParBand.N17 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y17 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_17M").Tag = "Y" : gridrow.Cells("_17M").Style.BackColor = Color.Yellow
                                                Else
                                                    ' Example for 17m with electronic-only chosen and
                                                    ' QslLeft naming a paper column: five confirmed and
                                                    ' two unconfirmed countries give N17 = 7, Y17 = 0
                                                    ' and seven OrangeRed cells.
                                                    ParBand.N17 += 1 : gridrow.Cells("_17M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y17 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_17M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_17M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_17M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y17 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_17M").Tag = "Y"
                                                gridrow.Cells("_17M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N17 += 1 : gridrow.Cells("_17M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 17m: if every 17m row carries "I", N17
                                            ' ends equal to the number of countries worked on 17m,
                                            ' all LightGray. LoadMaps1's WAZ scan then finds none
                                            ' of its four colours in those cells.
                                            ParBand.N17 += 1 : gridrow.Cells("_17M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 15m uses _15M, ID15, Acc15, Y15 and N15. In the N/I branch a 15m row
                            ' marked "Y" takes the cell uncoloured, and later "N" rows for that
                            ' country on 15m are not counted.
                            Case "15m"
                                ' Cells("_15M") looks the column up by name on every access, and
                                ' this block repeats that name in each statement. A renamed 15m
                                ' column must therefore be changed in every line of the block.
                                If gridrow.Cells("_15M").Value = String.Empty Then
                                    gridrow.Cells("ID15").Value = rowlog("ID")
                                    gridrow.Cells("_15M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ' Cyan from an "A" row is the first colour LoadMaps1's
                                            ' WAZ scan accepts. A 15m "A" cell therefore outranks
                                            ' any LightGreen, Yellow or OrangeRed cell of the same
                                            ' row on that map.
                                            ParBand.Acc15 += 1 : gridrow.Cells("_15M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_15M").Style.BackColor = Color.Plum
                                        End If
                                        If confirmed Then ParBand.Y15 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_15M").Tag = "Y" Else ParBand.N15 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ' Example for 15m with electronic-only chosen and
                                                    ' "eqslr": 9 confirmed countries and 3 unconfirmed
                                                    ' give Y15 = 9, N15 = 3, nine Yellow cells and three
                                                    ' OrangeRed cells.
                                                    ParBand.Y15 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_15M").Tag = "Y" : gridrow.Cells("_15M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N15 += 1 : gridrow.Cells("_15M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y15 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_15M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_15M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_15M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y15 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_15M").Tag = "Y"
                                                ' Example for 15m with paper only, before LoadMaps1
                                                ' runs its TRIPLE_PLAY_WAS count: a row with
                                                ' LightGreen 15m and 20m cells and one OrangeRed 40m
                                                ' cell comes out rosso there, since only the red
                                                ' cell is counted.
                                                gridrow.Cells("_15M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N15 += 1 : gridrow.Cells("_15M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 15m in the N/I branch: countries with
                                            ' "N", "Y" and "I" give N15 = 2, one OrangeRed cell,
                                            ' one LightGray cell and one uncoloured cell holding
                                            ' the "Y" row's callsign.
                                            ParBand.N15 += 1 : gridrow.Cells("_15M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 12m uses _12M, ID12, Acc12, Y12 and N12. This is a separate column
                            ' and counter set from 12mm, which uses _12MM, ID1200 and the 1200
                            ' counters.
                            Case "12m"
                                ' _12M and _12MM are different columns. A band text of "12m" lands
                                ' here and "12mm" lands in its own Case, so the two never share a
                                ' cell, even for the same country.
                                If gridrow.Cells("_12M").Value = String.Empty Then
                                    gridrow.Cells("ID12").Value = rowlog("ID")
                                    gridrow.Cells("_12M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc12 += 1 : gridrow.Cells("_12M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_12M").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 12m: 8 countries, all with "P" and all
                                        ' confirmed, give Acc12 = 0, Y12 = 8, eight Plum cells and
                                        ' eight Tags. Plum separates "P" from "A" but says nothing
                                        ' about confirmation.
                                        If confirmed Then ParBand.Y12 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_12M").Tag = "Y" Else ParBand.N12 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y12 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_12M").Tag = "Y" : gridrow.Cells("_12M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N12 += 1 : gridrow.Cells("_12M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y12 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_12M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_12M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_12M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y12 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_12M").Tag = "Y"
                                                ' Every confirmed 12m cell raises Y12 under paper
                                                ' only, just as under both sources. For the same log
                                                ' the two options give the same Y12; only the
                                                ' colours differ.
                                                gridrow.Cells("_12M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N12 += 1 : gridrow.Cells("_12M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' The N/I branch counts a 12m row by its letter alone,
                                            ' without QsoIsConfirmed. A row marked "N" counts in
                                            ' N12 even if QsoIsConfirmed would report it
                                            ' confirmed.
                                            ParBand.N12 += 1 : gridrow.Cells("_12M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 10m uses _10M, ID10, Acc10, Y10 and N10. With both sources chosen, a
                            ' confirmed 10m contact from "eqslr" is Yellow and one from paper is
                            ' LightGreen; both add 1 to Y10.
                            Case "10m"
                                ' The grid must hold both a _10M and an ID10 column. A grid built
                                ' with a different set of band columns throws on the first 10m row
                                ' that matches a country, and the Catch stops the pass there.
                                If gridrow.Cells("_10M").Value = String.Empty Then
                                    gridrow.Cells("ID10").Value = rowlog("ID")
                                    gridrow.Cells("_10M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc10 += 1 : gridrow.Cells("_10M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_10M").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 10m in the A/P branch: of 20 countries, 5
                                        ' "A" confirmed, 5 "A" unconfirmed and 10 blank
                                        ' unconfirmed give Acc10 = 10, Y10 = 5, N10 = 15 and ten
                                        ' Cyan cells.
                                        If confirmed Then ParBand.Y10 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_10M").Tag = "Y" Else ParBand.N10 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y10 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_10M").Tag = "Y" : gridrow.Cells("_10M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N10 += 1 : gridrow.Cells("_10M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y10 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_10M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    ' Yellow is written here only after Y10 has already
                                                    ' risen on the line above. Under both sources a
                                                    ' Yellow 10m cell therefore always stands for a
                                                    ' counted confirmation.
                                                    gridrow.Cells("_10M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_10M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y10 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_10M").Tag = "Y"
                                                gridrow.Cells("_10M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N10 += 1 : gridrow.Cells("_10M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 10m: after an N/I pass, LoadMaps1's
                                            ' TRIPLE_PLAY_WAS count sees OrangeRed "N" cells but
                                            ' not LightGray "I" cells. A row whose only coloured
                                            ' cells are "I" comes out bianco, and one with an "N"
                                            ' cell comes out rosso.
                                            ParBand.N10 += 1 : gridrow.Cells("_10M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 8m uses _8M, ID8, Acc8, Y8 and N8. The band text must be "8m"
                            ' exactly as in the Case label, or the row counts nowhere.
                            Case "8m"
                                ' A grid row whose country matches no log row keeps every band
                                ' cell as the caller left it, 8m included. No counter rises for
                                ' it, so countries never worked add nothing to N8.
                                If gridrow.Cells("_8M").Value = String.Empty Then
                                    gridrow.Cells("ID8").Value = rowlog("ID")
                                    gridrow.Cells("_8M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc8 += 1 : gridrow.Cells("_8M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_8M").Style.BackColor = Color.Plum
                                        End If
                                        ' In the A/P branch the sum of all Y and N counters across
                                        ' bands equals the number of band cells filled in the
                                        ' pass. Example: a country worked on 8m, 6m and 2m adds 3
                                        ' to that sum.
                                        If confirmed Then ParBand.Y8 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_8M").Tag = "Y" Else ParBand.N8 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y8 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_8M").Tag = "Y" : gridrow.Cells("_8M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N8 += 1 : gridrow.Cells("_8M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y8 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_8M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_8M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_8M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y8 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_8M").Tag = "Y"
                                                gridrow.Cells("_8M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ' Example for 8m: with OpteQslAndQsl checked, only
                                            ' unconfirmed rows reach this line, so N8 counts
                                            ' exactly the unconfirmed first 8m contacts. With
                                            ' OptOnlyeQsl checked, N8 also includes confirmed
                                            ' contacts from other sources.
                                            ParBand.N8 += 1 : gridrow.Cells("_8M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ParBand.N8 += 1 : gridrow.Cells("_8M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 6m uses _6M, ID6, Acc6, Y6 and N6. 6cm uses ID600 and the 600
                            ' counters, and 6mm uses ID6000 and the 6000 counters; the three must
                            ' not be mixed when editing.
                            Case "6m"
                                ' Example for 6m: a country worked on 6m, 6cm and 6mm fills _6M
                                ' with ID6, _6CM with ID600 and _6MM with ID6000, and raises one
                                ' counter in each of the three sets.
                                If gridrow.Cells("_6M").Value = String.Empty Then
                                    gridrow.Cells("ID6").Value = rowlog("ID")
                                    gridrow.Cells("_6M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc6 += 1 : gridrow.Cells("_6M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_6M").Style.BackColor = Color.Plum
                                        End If
                                        ' In the A/P branch Y6 + N6 equals the number of countries
                                        ' whose 6m cell this pass filled. Comparing it with the
                                        ' count of non-empty _6M cells shows whether those cells
                                        ' were empty beforehand.
                                        If confirmed Then ParBand.Y6 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6M").Tag = "Y" Else ParBand.N6 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y6 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6M").Tag = "Y" : gridrow.Cells("_6M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N6 += 1 : gridrow.Cells("_6M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y6 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_6M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_6M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y6 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6M").Tag = "Y"
                                                gridrow.Cells("_6M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N6 += 1 : gridrow.Cells("_6M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 6m in the N/I branch: 12 countries with
                                            ' "N" and 3 with "I" give N6 = 15; Y6 and Acc6 are
                                            ' left untouched.
                                            ParBand.N6 += 1 : gridrow.Cells("_6M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 4m uses _4M, ID4, Acc4, Y4 and N4. This is separate from 4mm, which
                            ' uses _4MM, ID4000 and the 4000 counters.
                            Case "4m"
                                ' Each 4m row costs one Cells lookup here even when the country's
                                ' _4M cell is already filled. The rest of the block is skipped
                                ' then, so later rows are cheap but not free.
                                If gridrow.Cells("_4M").Value = String.Empty Then
                                    gridrow.Cells("ID4").Value = rowlog("ID")
                                    gridrow.Cells("_4M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc4 += 1 : gridrow.Cells("_4M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_4M").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 4m: a confirmed "P" row gives Y4 + 1 and a
                                        ' Plum cell, not Cyan. Acc4 counts only "A" rows, and a
                                        ' Plum cell with Tag "Y" is a confirmed "P" contact.
                                        If confirmed Then ParBand.Y4 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_4M").Tag = "Y" Else ParBand.N4 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y4 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_4M").Tag = "Y" : gridrow.Cells("_4M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N4 += 1 : gridrow.Cells("_4M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y4 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_4M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_4M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_4M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y4 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_4M").Tag = "Y"
                                                gridrow.Cells("_4M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N4 += 1 : gridrow.Cells("_4M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 4m: an "N" row turns the cell OrangeRed
                                            ' here. LoadMaps1's WAZ scan reads that as rosso only
                                            ' when the row has no visible Cyan, LightGreen or
                                            ' Yellow cell.
                                            ParBand.N4 += 1 : gridrow.Cells("_4M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 2m uses _2M, ID2, Acc2, Y2 and N2. This is separate from 2mm, which
                            ' uses _2MM, ID2000 and the 2000 counters, and from 2190m, which uses
                            ' the 2190 counters.
                            Case "2m"
                                ' Only the band text "2m" reaches this Case. The comparison is on
                                ' the whole string, so "2m" never matches "2mm" or "2190m".
                                If gridrow.Cells("_2M").Value = String.Empty Then
                                    gridrow.Cells("ID2").Value = rowlog("ID")
                                    gridrow.Cells("_2M").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc2 += 1 : gridrow.Cells("_2M").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_2M").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 2m over two passes: if the caller clears the
                                        ' _2M cells but not ParBand, a second identical A/P pass
                                        ' doubles Y2 and N2, while the cells look the same as
                                        ' after the first pass.
                                        If confirmed Then ParBand.Y2 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2M").Tag = "Y" Else ParBand.N2 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y2 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2M").Tag = "Y" : gridrow.Cells("_2M").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N2 += 1 : gridrow.Cells("_2M").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y2 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2M").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_2M").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_2M").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y2 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2M").Tag = "Y"
                                                gridrow.Cells("_2M").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N2 += 1 : gridrow.Cells("_2M").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 2m: in an N/I pass over a log where
                                            ' every 2m row is marked "Y", N2 does not change and
                                            ' every filled _2M cell stays uncoloured.
                                            ParBand.N2 += 1 : gridrow.Cells("_2M").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 125cm uses _125CM, ID125, Acc125, Y125 and N125. Here the number in
                            ' the names is the band figure itself, unlike the other centimetre
                            ' bands that follow.
                            Case "125cm"
                                ' The "125cm" names keep the figure as it is: _125CM, ID125 and
                                ' the 125 counters. A typo such as ID1250 would make Cells throw
                                ' on the first 125cm row and stop the pass.
                                If gridrow.Cells("_125CM").Value = String.Empty Then
                                    gridrow.Cells("ID125").Value = rowlog("ID")
                                    gridrow.Cells("_125CM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc125 += 1 : gridrow.Cells("_125CM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_125CM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 125cm: 2 confirmed "A" rows and 1
                                        ' unconfirmed "P" row give Acc125 = 2, Y125 = 2, N125 = 1,
                                        ' two Cyan cells and one Plum cell.
                                        If confirmed Then ParBand.Y125 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_125CM").Tag = "Y" Else ParBand.N125 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y125 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_125CM").Tag = "Y" : gridrow.Cells("_125CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N125 += 1 : gridrow.Cells("_125CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y125 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_125CM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_125CM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_125CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y125 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_125CM").Tag = "Y"
                                                gridrow.Cells("_125CM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N125 += 1 : gridrow.Cells("_125CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' As on every band, the IIf here decides only the
                                            ' colour. N125 rises by one whenever the letter test
                                            ' above passes.
                                            ParBand.N125 += 1 : gridrow.Cells("_125CM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 70cm uses _70CM with ID700, Acc700, Y700 and N700. The numeric part
                            ' of the names does not match the band label, so these names must be
                            ' copied exactly.
                            Case "70cm"
                                ' If the _70CM column is missing, this guard throws before ID700
                                ' is written. A country's 70cm cell is therefore either written as
                                ' a pair with its ID or not touched at all.
                                If gridrow.Cells("_70CM").Value = String.Empty Then
                                    ' The ID column for 70cm is ID700, not ID70. Writing the ID to
                                    ' a column name that does not exist throws, and the catch ends
                                    ' the whole pass.
                                    gridrow.Cells("ID700").Value = rowlog("ID")
                                    gridrow.Cells("_70CM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc700 += 1 : gridrow.Cells("_70CM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_70CM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 70cm: every filled 70cm cell in the A/P
                                        ' branch adds 1 to Y700 or N700. With 25 countries worked
                                        ' on 70cm, Y700 + N700 = 25, however Acc700 splits.
                                        If confirmed Then ParBand.Y700 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_70CM").Tag = "Y" Else ParBand.N700 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y700 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_70CM").Tag = "Y" : gridrow.Cells("_70CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N700 += 1 : gridrow.Cells("_70CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y700 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_70CM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_70CM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_70CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y700 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_70CM").Tag = "Y"
                                                gridrow.Cells("_70CM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N700 += 1 : gridrow.Cells("_70CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 70cm: "I" rows in two countries give
                                            ' N700 = 2 and two LightGray cells. The N/I branch
                                            ' sets no codedxcc Tag, so those countries keep
                                            ' whatever Tag other bands or earlier passes gave
                                            ' them.
                                            ParBand.N700 += 1 : gridrow.Cells("_70CM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If
                            ' 33cm uses _33CM with ID330, Acc330, Y330 and N330, following the
                            ' same trailing-zero naming as 70cm.
                            Case "33cm"
                                ' A log row with an empty or DBNull codedxcc becomes "" through
                                ' ToString. It matches only grid rows whose code is also empty, so
                                ' its 33cm contact never reaches a country with a real code.
                                If gridrow.Cells("_33CM").Value = String.Empty Then
                                    gridrow.Cells("ID330").Value = rowlog("ID")
                                    gridrow.Cells("_33CM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc330 += 1 : gridrow.Cells("_33CM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_33CM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 33cm: a single confirmed 33cm row with no
                                        ' letter gives Y330 = 1 and both Tags "Y", but no colour.
                                        ' The cell shows the callsign uncoloured even though it is
                                        ' counted as confirmed.
                                        If confirmed Then ParBand.Y330 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_33CM").Tag = "Y" Else ParBand.N330 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y330 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_33CM").Tag = "Y" : gridrow.Cells("_33CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N330 += 1 : gridrow.Cells("_33CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y330 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_33CM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_33CM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_33CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y330 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_33CM").Tag = "Y"
                                                gridrow.Cells("_33CM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N330 += 1 : gridrow.Cells("_33CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 33cm in the N/I branch: "N" in two
                                            ' countries gives N330 = 2 and two OrangeRed cells. In
                                            ' LoadMaps1's WAZ scan those rows read rosso unless
                                            ' another visible cell of the row is Cyan, LightGreen
                                            ' or Yellow.
                                            ParBand.N330 += 1 : gridrow.Cells("_33CM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 23cm uses _23CM with ID230, Acc230, Y230 and N230. Example in the
                            ' A/P branch: an "A" row that is not confirmed turns Cyan and adds 1
                            ' each to Acc230 and N230.
                            Case "23cm"
                                ' ID230 and _23CM are written from the same log row. The ID next
                                ' to the callsign always identifies the exact contact that filled
                                ' the 23cm cell.
                                If gridrow.Cells("_23CM").Value = String.Empty Then
                                    gridrow.Cells("ID230").Value = rowlog("ID")
                                    gridrow.Cells("_23CM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc230 += 1 : gridrow.Cells("_23CM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_23CM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 23cm with ParBand starting at zero: 4
                                        ' confirmed and 6 unconfirmed countries give Y230 = 4 and
                                        ' N230 = 6. An Acc230 of 3 then means three of those ten
                                        ' carried "A".
                                        If confirmed Then ParBand.Y230 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_23CM").Tag = "Y" Else ParBand.N230 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y230 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_23CM").Tag = "Y" : gridrow.Cells("_23CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N230 += 1 : gridrow.Cells("_23CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y230 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_23CM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_23CM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_23CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y230 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_23CM").Tag = "Y"
                                                gridrow.Cells("_23CM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N230 += 1 : gridrow.Cells("_23CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 23cm: the N/I branch never writes Cyan,
                                            ' Plum, Yellow or LightGreen. After such a pass, _23CM
                                            ' cells are OrangeRed, LightGray or uncoloured, unless
                                            ' an earlier colour was left in place.
                                            ParBand.N230 += 1 : gridrow.Cells("_23CM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 13cm uses _13CM with ID130, Acc130, Y130 and N130. The Y/D and N/I
                            ' rules are the same as on every other band.
                            Case "13cm"
                                ' Example for 13cm with the eqslr filter on: a country whose 13cm
                                ' rows all have own calls missing from ListEqslAG keeps _13CM
                                ' empty, and no 13cm counter rises for it.
                                If gridrow.Cells("_13CM").Value = String.Empty Then
                                    gridrow.Cells("ID130").Value = rowlog("ID")
                                    gridrow.Cells("_13CM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc130 += 1 : gridrow.Cells("_13CM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_13CM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 13cm: the Tag "Y" on _13CM comes only from
                                        ' confirmation, never from the letter "A". An unconfirmed
                                        ' "A" cell is Cyan without a Tag.
                                        If confirmed Then ParBand.Y130 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_13CM").Tag = "Y" Else ParBand.N130 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y130 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_13CM").Tag = "Y" : gridrow.Cells("_13CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N130 += 1 : gridrow.Cells("_13CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y130 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_13CM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_13CM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_13CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y130 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_13CM").Tag = "Y"
                                                gridrow.Cells("_13CM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N130 += 1 : gridrow.Cells("_13CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 13cm: rows with "I", "N" and "N" in
                                            ' three countries give N130 = 3, one LightGray cell
                                            ' and two OrangeRed cells. Y130 and Acc130 keep their
                                            ' starting values.
                                            ParBand.N130 += 1 : gridrow.Cells("_13CM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 9cm uses _9CM with ID900, Acc900, Y900 and N900. Only the first 9cm
                            ' row per country in ParTable order is looked at.
                            Case "9cm"
                                ' ID900 is written before _9CM. If the ID write throws, the
                                ' callsign is never written and the cell stays open, but the Catch
                                ' ends the pass anyway.
                                If gridrow.Cells("_9CM").Value = String.Empty Then
                                    gridrow.Cells("ID900").Value = rowlog("ID")
                                    gridrow.Cells("_9CM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc900 += 1 : gridrow.Cells("_9CM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_9CM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 9cm: one unconfirmed "A" row and one
                                        ' confirmed "A" row give Acc900 = 2, Y900 = 1 and N900 =
                                        ' 1. Both cells are Cyan, and only the confirmed one
                                        ' carries Tag "Y".
                                        If confirmed Then ParBand.Y900 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_9CM").Tag = "Y" Else ParBand.N900 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y900 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_9CM").Tag = "Y" : gridrow.Cells("_9CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N900 += 1 : gridrow.Cells("_9CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y900 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_9CM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_9CM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_9CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y900 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_9CM").Tag = "Y"
                                                gridrow.Cells("_9CM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N900 += 1 : gridrow.Cells("_9CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 9cm in the N/I branch: a single "I" row
                                            ' gives N900 = 1 and a LightGray cell. LoadMaps1's WAZ
                                            ' scan ignores LightGray, so a country whose only
                                            ' coloured cell is this one produces no WAZ key.
                                            ParBand.N900 += 1 : gridrow.Cells("_9CM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If
                            ' 6cm uses _6CM with ID600, Acc600, Y600 and N600, distinct from 6m
                            ' (ID6) and 6mm (ID6000).
                            Case "6cm"
                                ' 6cm shares the figure 6 with 6m and 6mm but not their names. The
                                ' band text "6cm" reaches only this Case, so its counters stay
                                ' apart from Y6 and Y6000.
                                If gridrow.Cells("_6CM").Value = String.Empty Then
                                    gridrow.Cells("ID600").Value = rowlog("ID")
                                    gridrow.Cells("_6CM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc600 += 1 : gridrow.Cells("_6CM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_6CM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 6cm: a country worked on 6cm by a confirmed
                                        ' "P" row and on 6m by an unconfirmed "A" row gives Y600 =
                                        ' 1, Acc6 = 1 and N6 = 1, and its codedxcc Tag becomes
                                        ' "Y".
                                        If confirmed Then ParBand.Y600 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6CM").Tag = "Y" Else ParBand.N600 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y600 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6CM").Tag = "Y" : gridrow.Cells("_6CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N600 += 1 : gridrow.Cells("_6CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y600 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6CM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_6CM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_6CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y600 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6CM").Tag = "Y"
                                                gridrow.Cells("_6CM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N600 += 1 : gridrow.Cells("_6CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 6cm: an N/I pass in which 5 countries
                                            ' have "I" on 6cm gives N600 = 5 and five LightGray
                                            ' cells. LoadMaps1's TRIPLE_PLAY_WAS count would count
                                            ' none of them.
                                            ParBand.N600 += 1 : gridrow.Cells("_6CM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 3cm uses _3CM with ID300, Acc300, Y300 and N300. Example in the Y/D
                            ' branch with only paper chosen: a confirmed 3cm contact read from
                            ' "eqslr" still turns LightGreen and adds 1 to Y300.
                            Case "3cm"
                                ' "3cm" and "13cm" are different Case labels. A 13cm row never
                                ' fills _3CM or ID300.
                                If gridrow.Cells("_3CM").Value = String.Empty Then
                                    gridrow.Cells("ID300").Value = rowlog("ID")
                                    gridrow.Cells("_3CM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc300 += 1 : gridrow.Cells("_3CM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_3CM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 3cm: a confirmed row whose letter is neither
                                        ' "A" nor "P" gives Y300 + 1 and both Tags, but no colour,
                                        ' since only those two letters colour cells in this
                                        ' branch.
                                        If confirmed Then ParBand.Y300 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_3CM").Tag = "Y" Else ParBand.N300 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y300 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_3CM").Tag = "Y" : gridrow.Cells("_3CM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N300 += 1 : gridrow.Cells("_3CM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y300 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_3CM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_3CM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_3CM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y300 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_3CM").Tag = "Y"
                                                gridrow.Cells("_3CM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N300 += 1 : gridrow.Cells("_3CM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 3cm: with Qslvalue1 "N" and a Qslvalue2
                                            ' that matches neither "P" nor "D", the N/I branch
                                            ' runs. An "I" row then turns the cell LightGray and
                                            ' adds 1 to N300.
                                            ParBand.N300 += 1 : gridrow.Cells("_3CM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If
                            ' 12mm uses _12MM with ID1200, Acc1200, Y1200 and N1200, distinct from
                            ' 12m, which uses the 12 counters.
                            Case "12mm"
                                ' Example for 12mm: with three 12mm rows for one country, the
                                ' first decides _12MM and ID1200. The second and third only cost
                                ' the guard test and change nothing.
                                If gridrow.Cells("_12MM").Value = String.Empty Then
                                    gridrow.Cells("ID1200").Value = rowlog("ID")
                                    gridrow.Cells("_12MM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc1200 += 1 : gridrow.Cells("_12MM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_12MM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 12mm: confirmed rows in two countries, one
                                        ' "A" and one "P", give Acc1200 = 1, Y1200 = 2 and N1200 =
                                        ' 0, with one Cyan and one Plum cell.
                                        If confirmed Then ParBand.Y1200 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_12MM").Tag = "Y" Else ParBand.N1200 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y1200 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_12MM").Tag = "Y" : gridrow.Cells("_12MM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N1200 += 1 : gridrow.Cells("_12MM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y1200 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_12MM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_12MM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_12MM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y1200 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_12MM").Tag = "Y"
                                                gridrow.Cells("_12MM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N1200 += 1 : gridrow.Cells("_12MM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 12mm: an "N" row in one country and a
                                            ' DBNull QSL field in another give N1200 = 1. The
                                            ' second cell holds its callsign but stays uncoloured.
                                            ParBand.N1200 += 1 : gridrow.Cells("_12MM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If
                            ' 6mm uses _6MM with ID6000, Acc6000, Y6000 and N6000. The millimetre
                            ' bands add three zeros to the figure in the counter names.
                            Case "6mm"
                                ' This method never clears a colour. If _6MM was coloured by an
                                ' earlier pass and only its Value was cleared, a row that sets no
                                ' colour, such as a row with no letter in the A/P branch, leaves
                                ' the old colour in place.
                                If gridrow.Cells("_6MM").Value = String.Empty Then
                                    gridrow.Cells("ID6000").Value = rowlog("ID")
                                    gridrow.Cells("_6MM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc6000 += 1 : gridrow.Cells("_6MM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_6MM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 6mm: Acc6000 = 3, Y6000 = 5 and N6000 = 2 is
                                        ' a consistent A/P result for seven filled cells, three of
                                        ' them "A" and five of them confirmed.
                                        If confirmed Then ParBand.Y6000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6MM").Tag = "Y" Else ParBand.N6000 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y6000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6MM").Tag = "Y" : gridrow.Cells("_6MM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N6000 += 1 : gridrow.Cells("_6MM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y6000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6MM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_6MM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_6MM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y6000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_6MM").Tag = "Y"
                                                gridrow.Cells("_6MM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N6000 += 1 : gridrow.Cells("_6MM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 6mm: under the default binary
                                            ' comparison, rows with "i" and "N" in two countries
                                            ' give N6000 = 1. The "i" cell is filled but stays
                                            ' uncoloured.
                                            ParBand.N6000 += 1 : gridrow.Cells("_6MM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If
                            ' 4mm uses _4MM with ID4000, Acc4000, Y4000 and N4000, distinct from
                            ' 4m, which uses the 4 counters.
                            Case "4mm"
                                ' This guard is what limits counting to one per country. Without
                                ' it, every matching 4mm row would add to Y4000 or N4000, and
                                ' those counters would count contacts instead of countries.
                                If gridrow.Cells("_4MM").Value = String.Empty Then
                                    gridrow.Cells("ID4000").Value = rowlog("ID")
                                    gridrow.Cells("_4MM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc4000 += 1 : gridrow.Cells("_4MM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_4MM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 4mm: two unconfirmed "P" rows in two
                                        ' countries give Acc4000 = 0, Y4000 = 0 and N4000 = 2,
                                        ' with two Plum cells and no Tags.
                                        If confirmed Then ParBand.Y4000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_4MM").Tag = "Y" Else ParBand.N4000 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y4000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_4MM").Tag = "Y" : gridrow.Cells("_4MM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N4000 += 1 : gridrow.Cells("_4MM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y4000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_4MM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_4MM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_4MM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y4000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_4MM").Tag = "Y"
                                                gridrow.Cells("_4MM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N4000 += 1 : gridrow.Cells("_4MM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 4mm: an N/I pass and an A/P pass over
                                            ' the same log can raise N4000 by different amounts.
                                            ' The first counts letters, while the second counts
                                            ' failed confirmations.
                                            ParBand.N4000 += 1 : gridrow.Cells("_4MM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If
                            ' 2mm uses _2MM with ID2000, Acc2000, Y2000 and N2000, distinct from
                            ' 2m (ID2) and 2190m (ID2190).
                            Case "2mm"
                                ' If the grid holds two rows with the same codedxcc, a 2mm contact
                                ' matches both. It fills the _2MM cell in each row and is counted
                                ' twice.
                                If gridrow.Cells("_2MM").Value = String.Empty Then
                                    gridrow.Cells("ID2000").Value = rowlog("ID")
                                    gridrow.Cells("_2MM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc2000 += 1 : gridrow.Cells("_2MM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_2MM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 2mm: one confirmed "A" row gives Acc2000 = 1
                                        ' and Y2000 = 1 and sets both Tags, so the country's
                                        ' codedxcc Tag becomes "Y" from a millimetre band alone.
                                        If confirmed Then ParBand.Y2000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2MM").Tag = "Y" Else ParBand.N2000 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y2000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2MM").Tag = "Y" : gridrow.Cells("_2MM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N2000 += 1 : gridrow.Cells("_2MM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y2000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2MM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_2MM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_2MM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y2000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_2MM").Tag = "Y"
                                                gridrow.Cells("_2MM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N2000 += 1 : gridrow.Cells("_2MM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 2mm: with Qslvalue1 "Z" and Qslvalue2
                                            ' "I", neither earlier test matches, so the N/I branch
                                            ' runs. A single "N" row then gives N2000 = 1 and an
                                            ' OrangeRed cell.
                                            ParBand.N2000 += 1 : gridrow.Cells("_2MM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If

                                End If
                            ' 1mm uses _1MM with ID1000, Acc1000, Y1000 and N1000. It is the last
                            ' Case, and a band text matching none of the labels falls out of the
                            ' Select with no effect.
                            Case "1mm"
                                ' Example for 1mm: a _1MM cell that holds any text before the
                                ' pass, even a single space, does not equal String.Empty. No 1mm
                                ' row changes it or any 1mm counter.
                                If gridrow.Cells("_1MM").Value = String.Empty Then
                                    gridrow.Cells("ID1000").Value = rowlog("ID")
                                    gridrow.Cells("_1MM").Value = rowlog("callsign")
                                    If Qslvalue1 = "A" Or Qslvalue2 = "P" Then
                                        Dim confirmed As Boolean = QsoIsConfirmed(rowlog)
                                        If rowlog(QslLeft) & "" = "A" Then
                                            ParBand.Acc1000 += 1 : gridrow.Cells("_1MM").Style.BackColor = Color.Cyan
                                        ElseIf rowlog(QslLeft) & "" = "P" Then
                                            gridrow.Cells("_1MM").Style.BackColor = Color.Plum
                                        End If
                                        ' Example for 1mm: a confirmed "A" row gives a Cyan cell
                                        ' with Tag "Y", and an unconfirmed "P" row gives a Plum
                                        ' cell without a Tag. Acc1000 counts only the first, and
                                        ' the two add 1 each to Y1000 and N1000.
                                        If confirmed Then ParBand.Y1000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_1MM").Tag = "Y" Else ParBand.N1000 += 1
                                    ElseIf Qslvalue1 = "Y" Or Qslvalue2 = "D" Then
                                        If QsoIsConfirmed(rowlog) Then
                                            If OptOnlyeQsl.Checked Then
                                                If QslLeft = "eqslr" Then
                                                    ParBand.Y1000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_1MM").Tag = "Y" : gridrow.Cells("_1MM").Style.BackColor = Color.Yellow
                                                Else
                                                    ParBand.N1000 += 1 : gridrow.Cells("_1MM").Style.BackColor = Color.OrangeRed
                                                End If
                                            ElseIf OpteQslAndQsl.Checked Then
                                                ParBand.Y1000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_1MM").Tag = "Y"
                                                If QslLeft = "eqslr" Then
                                                    gridrow.Cells("_1MM").Style.BackColor = Color.Yellow
                                                Else
                                                    gridrow.Cells("_1MM").Style.BackColor = Color.LightGreen
                                                End If
                                            ElseIf OptOnlyQsl.Checked Then
                                                ParBand.Y1000 += 1 : gridrow.Cells("codedxcc").Tag = "Y" : gridrow.Cells("_1MM").Tag = "Y"
                                                gridrow.Cells("_1MM").Style.BackColor = Color.LightGreen
                                            End If
                                        Else
                                            ParBand.N1000 += 1 : gridrow.Cells("_1MM").Style.BackColor = Color.OrangeRed
                                        End If
                                    ElseIf Qslvalue1 = "N" Or Qslvalue2 = "I" Then
                                        If rowlog(QslLeft) & "" = "N" Or rowlog(QslLeft) & "" = "I" Then
                                            ' Example for 1mm: after an N/I pass, LoadMaps1's WAZ
                                            ' scan reads OrangeRed 1mm cells as rosso and skips
                                            ' LightGray ones. Nothing written in this branch can
                                            ' make a row verde or giallo there.
                                            ParBand.N1000 += 1 : gridrow.Cells("_1MM").Style.BackColor = IIf(rowlog(QslLeft) & "" = "I", Color.LightGray, Color.OrangeRed)
                                        End If
                                    End If
                                End If

                        End Select
                    End If
                Next
            Next
        Catch ex As Exception
            ' The message box is modal and is shown from inside the pass, so the form handles
            ' nothing else until it is closed. The method then returns normally, and the caller
            ' gets no sign that cells and counters are incomplete beyond what the user read.
            MessageBox.Show("Award calculation stopped before completion; counters and cells are incomplete." & Environment.NewLine & ex.Message, "Award", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub


End Class
