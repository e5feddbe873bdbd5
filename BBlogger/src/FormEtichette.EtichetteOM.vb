' Turns the printed QSO rows of GridQsl into QSL card controls for mDoc, handling one station call
' at a time. CreaEtichetteOM finds the distinct station calls of printed rows. When multi-call
' mode is on, it also finds the callsigns that occur more than once under each station call. For
' each station call it then runs Elabora_MULTI_CALLS, Elabora_SINGLE_CALLS and Elabora_SWL_CALLS,
' in that order. The first two share mDoc.listQso as the record of QSO ids already on a card, and
' each card they keep is appended to mDoc.Etichette, passed to AddNewQso and counted in
' LabelCreate.
Imports System.Net.Mail
Imports MailKit
Imports MimeKit
Imports MailKit.Net
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing

Partial Public Class FormEtichette
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the cards for the whole grid. An exception raised directly here, for example in the
    ''' repeated-callsign scan, shows its message and skips every station call not yet handled.
    ''' </summary>
    Private Sub CreaEtichetteOM()

        Try

            ' Without a document there is nowhere to store cards or the list of placed QSO ids, so
            ' nothing else runs.
            If mDoc Is Nothing Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            ' Maps each callsign to the first row index seen for it. It exists only so that
            ' Hashtable.Add throws on a repeated callsign, which is how repeats are detected
            ' below.
            Dim ElencoCallMulticall As Hashtable = New Hashtable
            ' Holds the distinct station calls (mycall) of printed rows, each mapped to a row
            ' index. Hashtable enumeration order, not grid order, decides which station call is
            ' processed first.
            Dim ElencoChiaviDiCallLog As Hashtable = New Hashtable
            Dim Callsign As String = ""
            ' Holds the callsigns worked more than once under the current station call. It is
            ' rebuilt for each station call and handed to both card builders.
            Dim ArrayCalls As ArrayList = New ArrayList
            ' Walks the rows bottom-up, so the index kept for each station call is the highest row
            ' index that carries it.
            For j As Integer = GridQsl.RowCount - 1 To 0 Step -1
                Try
                    ' DoEvents lets the form handle pending messages during the scan, so the
                    ' window keeps repainting on long grids.
                    Application.DoEvents()
                    ' Hashtable.Add throws on a station call that is already present, and the
                    ' empty Catch swallows that, leaving one entry per station call. Any other
                    ' exception for the row is swallowed too, so that row simply contributes no
                    ' station call.
                    If GridQsl.Rows(j).Cells("QSLprinted").Value = True Then
                        ElencoChiaviDiCallLog.Add(GridQsl.Rows(j).Cells("mycall").Value, j)
                    End If
                Catch ex As Exception

                End Try
            Next

            ' The multi pass must come before the single pass. It fills mDoc.listQso, which the
            ' single pass checks so that no QSO gets a second card.
            For Each Entry As DictionaryEntry In ElencoChiaviDiCallLog

                ' Cleared for each station call so that the repeats of one station call do not
                ' steer the passes of the next.
                ArrayCalls.Clear()

                ' With multi-call off, ArrayCalls stays empty. Elabora_MULTI_CALLS then does
                ' nothing, and Elabora_SINGLE_CALLS makes one card per QSO.
                If CheckMulticall.Checked = True Then

                    For j As Integer = GridQsl.RowCount - 1 To 0 Step -1
                        ' Unlike the first scan, this loop has no per-row Try. A row whose cells
                        ' cannot be compared sends control to the outer Catch and ends the build.
                        If GridQsl.Rows(j).Cells("QSLprinted").Value = True Then
                            If GridQsl.Rows(j).Cells("mycall").Value = Entry.Key.ToString Then

                                Callsign = GridQsl.Rows(j).Cells("callsign").Value.ToString

                                Try
                                    ' The first row of a callsign adds it; a later row makes Add
                                    ' throw, and the Catch records the callsign as repeated.
                                    ' Example with X not yet in ElencoCallMulticall and rows for X
                                    ' at indices 7, 4 and 2: index 7 is added, 4 throws and puts X
                                    ' in ArrayCalls, and 2 throws but Contains stops X from being
                                    ' listed twice.
                                    ElencoCallMulticall.Add(Callsign, j)
                                Catch ex As Exception
                                    If ArrayCalls.Contains(Callsign) = False Then
                                        ArrayCalls.Add(Callsign)
                                    End If
                                End Try


                            End If
                        End If
                    Next

                End If

                ' ********************************************************************************************************************
                Elabora_MULTI_CALLS(ArrayCalls, Entry.Key)
                ' ********************************************************************************************************************
                Elabora_SINGLE_CALLS(ArrayCalls, Entry.Key)

                ' ********************************************************************************************************************
                Elabora_SWL_CALLS()
                ' ********************************************************************************************************************

            Next


        Catch ex As Exception
            ' Only the message is shown; station calls after the failing one get no cards in this
            ' run.
            MessageBox.Show(ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Builds cards that group up to six QSOs with one callsign under station call CallLog. Every
    ''' placed QSO id is added to mDoc.listQso, and LabelCreate counts the cards kept. Any exception
    ''' ends the pass and its message is shown.
    ''' </summary>
    Private Sub Elabora_MULTI_CALLS(ByVal ListOfQsoCalls As ArrayList, ByVal CallLog As String)

        Try
            Dim etich As UClabelCustom

            Dim CallsignSearch As String = ""
            ' QSOID holds the view row being considered. QSOID1 to QSOID6 hold the id placed in
            ' each slot of the current card, 0 for an empty slot, and go to AddNewQso in slot
            ' order.
            Dim QSOID As Integer = 0
            Dim QSOID1 As Integer = 0
            Dim QSOID2 As Integer = 0
            Dim QSOID3 As Integer = 0
            Dim QSOID4 As Integer = 0
            Dim QSOID5 As Integer = 0
            Dim QSOID6 As Integer = 0
            ' Counts the date-slot labels on the card layout in PanelLabel. Filling a card stops
            ' once this many slots are used.
            Dim numeroDati As Short = 0
            ' Goes False when any QSO on the card has qslr "N", and that choice picks the footer
            ' text.
            Dim qsl_verificata As Boolean = False

            ' Counts by control name, ignoring case, over every child of PanelLabel named
            ' uclabelcustom, so two such children would add their counts together. With no such
            ' child, numeroDati stays 0 and only the slots' visibility and free state limit the
            ' filling.
            For Each ctrl As Control In PanelLabel.Controls
                If ctrl.Name.ToLower = "uclabelcustom" Then
                    For Each ctrl1 As Control In ctrl.Controls
                        If ctrl1.Name.ToLower = "lbldata1" Then
                            numeroDati = numeroDati + 1
                        ElseIf ctrl1.Name.ToLower = "lbldata2" Then
                            numeroDati = numeroDati + 1
                        ElseIf ctrl1.Name.ToLower = "lbldata3" Then
                            numeroDati = numeroDati + 1
                        ElseIf ctrl1.Name.ToLower = "lbldata4" Then
                            numeroDati = numeroDati + 1
                        ElseIf ctrl1.Name.ToLower = "lbldata5" Then
                            numeroDati = numeroDati + 1
                        ElseIf ctrl1.Name.ToLower = "lbldata6" Then
                            numeroDati = numeroDati + 1
                        End If
                    Next
                End If
            Next

            ' Only callsigns flagged as repeated get multi-QSO cards; an empty list makes this
            ' pass a no-op.
            If ListOfQsoCalls.Count > 0 Then

                ' A card is attempted once per grid row of a repeated callsign, not once per
                ' callsign, and slots skip QSOs already in mDoc.listQso. Example with six slots
                ' and 8 printed QSOs for X: the first X row gives a card with 6 QSOs, the second a
                ' card with the remaining 2, and each later X row gives a card with no date in
                ' slot 1, which is dropped below.
                For i As Integer = 0 To GridQsl.RowCount - 1             ' WHILE NON FINITE LE RIGHE DEL GRID

                    Application.DoEvents()

                    ' And, unlike AndAlso, reads both cells for every row. A row qualifies only if
                    ' its printed flag is True and its station call equals CallLog.
                    If GridQsl.Rows(i).Cells("QSLprinted").Value = True And GridQsl.Rows(i).Cells("mycall").Value = CallLog Then
                        CallsignSearch = GridQsl.Rows(i).Cells("callsign").Value


                        If ListOfQsoCalls.Contains(CallsignSearch) Then


                            Dim ViewCallsigne As DataView
                            ViewCallsigne = New DataView
                            ' Built over the DataTable behind the grid, so it sees every QSO of
                            ' the callsign and station-call pair, printed or not, whatever the
                            ' grid's own sorting.
                            ViewCallsigne.Table = GridQsl.DataSource
                            ' Narrows the view to all QSOs between this callsign and this station
                            ' call. Unprinted ones stay in the view and are skipped in the slot
                            ' loop.
                            ViewCallsigne.RowFilter = "CALLSIGN ='" & CallsignSearch & "' and mycall ='" & CallLog & "'"

                            If ViewCallsigne.Count > 0 Then
                                ' Slots fill in view order, so OptASC decides whether slot 1 gets
                                ' the oldest or the newest QSO.
                                If OptASC.Checked = True Then
                                    ViewCallsigne.Sort = "datautc asc"
                                Else
                                    ViewCallsigne.Sort = "datautc desc"
                                End If
                            End If

                            ' Only rows whose swl cell equals an empty string get a card in this
                            ' pass.
                            If GridQsl.Rows(i).Cells("swl").Value = String.Empty Then
                                ' CREA ETICHETTA MULTIPLA

                                etich = New UClabelCustom(False)
                                ' The Visible checks below read the state the card has after
                                ' CloneLabelCustom, and that state decides which fields and slots
                                ' get data.
                                CloneLabelCustom(etich)

                                With etich
                                    If .LblQslYourcall.Visible Then
                                        .LblQslYourcall.Text = CallsignSearch
                                    End If
                                    If .LblQslMycall.Visible Then
                                        .LblQslMycall.Text = GridQsl.Rows(i).Cells("mycall").Value
                                    End If

                                    ' When a manager is present, its text is set and the two
                                    ' visibility assignments leave both labels as they already
                                    ' were. Without a manager, both the manager and "via" labels
                                    ' are hidden.
                                    If GridQsl.Rows(i).Cells("qsl_manager").Value <> String.Empty Then
                                        .LblQslYourManager.Text = GridQsl.Rows(i).Cells("qsl_manager").Value
                                        If .LblQslYourManager.Visible = True Then
                                            .LblQslYourManager.Visible = True
                                        End If
                                        If .LblVia.Visible = True Then
                                            .LblVia.Visible = True
                                        End If
                                    Else
                                        .LblQslYourManager.Visible = False
                                        .LblVia.Visible = False

                                    End If

                                    ' The locator line is written only when the free-text field is
                                    ' shown and CheckGrid is ticked; otherwise TextFree keeps its
                                    ' current text.
                                    If .TextFree.Visible = True Then
                                        If CheckGrid.Checked Then
                                            .TextFree.Text = "LOC : " & VistaLogOM.LOCATOR
                                        End If
                                    End If

                                    ' All six comments are blanked because this method never hides
                                    ' comment labels, so unused slots must print nothing.
                                    .Lblcomment1.Text = ""
                                    .Lblcomment2.Text = ""
                                    .Lblcomment3.Text = ""
                                    .Lblcomment4.Text = ""
                                    .Lblcomment5.Text = ""
                                    .Lblcomment6.Text = ""

                                    ' Reset for each card so that AddNewQso gets 0 for any slot
                                    ' this card leaves empty.
                                    QSOID1 = 0
                                    QSOID2 = 0
                                    QSOID3 = 0
                                    QSOID4 = 0
                                    QSOID5 = 0
                                    QSOID6 = 0

                                    ' Starts True for each card; one unconfirmed QSO is enough to
                                    ' switch the footer to the request text.
                                    qsl_verificata = True

                                    ' Walks the sorted view, putting each printed QSO that is not
                                    ' yet placed into the first free slot.
                                    For j As Short = 0 To ViewCallsigne.Count - 1

                                        If ViewCallsigne(j)("QSLprinted") Then
                                            ' Column 0 of the table is taken as the QSO id.
                                            QSOID = ViewCallsigne(j)(0)

                                            ' Ids already in mDoc.listQso sit on an earlier card,
                                            ' perhaps one built from another row of this callsign,
                                            ' and are skipped.
                                            If mDoc.listQso.Contains(QSOID) = True Then
                                            Else

                                                ' A slot is free when its date label is visible and
                                                ' its text does not parse as a date. The ElseIf
                                                ' chain therefore puts each QSO in the lowest free
                                                ' slot, and a QSO that finds no free slot is neither
                                                ' placed nor recorded.
                                                If Not IsDate(.LblData1.Text) And .LblData1.Visible = True Then
                                                    QSOID1 = QSOID
                                                    ' The id is recorded before the labels are filled,
                                                    ' so an exception while formatting below still
                                                    ' leaves it marked as placed.
                                                    mDoc.listQso.Add(QSOID1)
                                                    ' The Tag on the UTC label carries the QSO id along
                                                    ' with the card.
                                                    .LblUtc1.Tag = QSOID1
                                                    ' datautc is converted through its string form with
                                                    ' CDate. It is then printed as day, month and
                                                    ' two-digit year joined by dashes, and as 24-hour
                                                    ' hours and minutes.
                                                    .LblData1.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("dd-MM-yy")
                                                    .LblUtc1.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("HH:mm")
                                                    .lblModo1.Text = ViewCallsigne(j)("modo").ToString
                                                    .LblBand1.Text = ViewCallsigne(j)("banda").ToString
                                                    ' Comments are copied only when CheckComment is
                                                    ' ticked. CheckParentesi prefixes the slot number so
                                                    ' that each comment can be matched to its QSO line.
                                                    If CheckComment.Checked = True Then
                                                        If CheckParentesi.Checked = True Then
                                                            .Lblcomment1.Text = "1) " & ViewCallsigne(j)("comment").ToString
                                                        Else
                                                            .Lblcomment1.Text = ViewCallsigne(j)("comment").ToString
                                                        End If

                                                    End If
                                                    .Lblrst1.Text = ViewCallsigne(j)("rst").ToString
                                                    ' A qslr of "N" adds an asterisk to the RST and
                                                    ' clears qsl_verificata; any other value, including
                                                    ' empty, counts as confirmed.
                                                    If ViewCallsigne(j)("qslr").ToString = "N" Then
                                                        .Lblrst1.Text += "*"
                                                        qsl_verificata = False
                                                    End If

                                                    ' Stops the view loop once the slot count read from
                                                    ' the layout is reached. Each later slot makes the
                                                    ' same check against its own number.
                                                    If numeroDati = 1 Then
                                                        Exit For
                                                    End If

                                                ElseIf Not IsDate(.Lbldata2.Text) And .Lbldata2.Visible = True Then
                                                    ' Slots 2 to 6 repeat the slot 1 logic with their
                                                    ' own labels, comment prefix and stop number.
                                                    QSOID2 = QSOID
                                                    .LblUtc2.Tag = QSOID2
                                                    mDoc.listQso.Add(QSOID2)
                                                    .Lbldata2.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("dd-MM-yy")
                                                    .LblUtc2.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("HH:mm")
                                                    .LblModo2.Text = ViewCallsigne(j)("modo").ToString
                                                    .LblBand2.Text = ViewCallsigne(j)("banda").ToString
                                                    If CheckComment.Checked = True Then
                                                        If CheckParentesi.Checked = True Then
                                                            .Lblcomment2.Text = "2) " & ViewCallsigne(j)("comment").ToString
                                                        Else
                                                            .Lblcomment2.Text = ViewCallsigne(j)("comment").ToString
                                                        End If
                                                    End If
                                                    .Lblrst2.Text = ViewCallsigne(j)("rst").ToString
                                                    If ViewCallsigne(j)("qslr").ToString = "N" Then
                                                        .Lblrst2.Text += "*"
                                                        qsl_verificata = False
                                                    End If

                                                    If numeroDati = 2 Then
                                                        Exit For
                                                    End If

                                                ElseIf Not IsDate(.Lbldata3.Text) And .Lbldata3.Visible = True Then
                                                    QSOID3 = QSOID
                                                    mDoc.listQso.Add(QSOID3)
                                                    .LblUtc3.Tag = QSOID3
                                                    .Lbldata3.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("dd-MM-yy")
                                                    .LblUtc3.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("HH:mm")
                                                    .LblModo3.Text = ViewCallsigne(j)("modo").ToString
                                                    .LblBand3.Text = ViewCallsigne(j)("banda").ToString
                                                    If CheckComment.Checked = True Then
                                                        If CheckParentesi.Checked = True Then
                                                            .Lblcomment3.Text = "3) " & ViewCallsigne(j)("comment").ToString
                                                        Else
                                                            .Lblcomment3.Text = ViewCallsigne(j)("comment").ToString
                                                        End If

                                                    End If
                                                    .Lblrst3.Text = ViewCallsigne(j)("rst").ToString
                                                    If ViewCallsigne(j)("qslr").ToString = "N" Then
                                                        .Lblrst3.Text += "*"
                                                        qsl_verificata = False
                                                    End If

                                                    If numeroDati = 3 Then
                                                        Exit For
                                                    End If

                                                ElseIf Not IsDate(.Lbldata4.Text) And .Lbldata4.Visible = True Then
                                                    QSOID4 = QSOID
                                                    mDoc.listQso.Add(QSOID4)
                                                    .LblUtc4.Tag = QSOID4
                                                    .Lbldata4.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("dd-MM-yy")
                                                    .LblUtc4.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("HH:mm")
                                                    .LblModo4.Text = ViewCallsigne(j)("modo").ToString
                                                    .LblBand4.Text = ViewCallsigne(j)("banda").ToString
                                                    If CheckComment.Checked = True Then
                                                        If CheckParentesi.Checked = True Then
                                                            .Lblcomment4.Text = "4) " & ViewCallsigne(j)("comment").ToString
                                                        Else
                                                            .Lblcomment4.Text = ViewCallsigne(j)("comment").ToString
                                                        End If
                                                    End If
                                                    .Lblrst4.Text = ViewCallsigne(j)("rst").ToString
                                                    If ViewCallsigne(j)("qslr").ToString = "N" Then
                                                        .Lblrst4.Text += "*"
                                                        qsl_verificata = False
                                                    End If

                                                    If numeroDati = 4 Then
                                                        Exit For
                                                    End If

                                                ElseIf Not IsDate(.Lbldata5.Text) And .Lbldata5.Visible = True Then
                                                    QSOID5 = QSOID
                                                    mDoc.listQso.Add(QSOID5)
                                                    .LblUtc5.Tag = QSOID5
                                                    .Lbldata5.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("dd-MM-yy")
                                                    .LblUtc5.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("HH:mm")
                                                    .LblModo5.Text = ViewCallsigne(j)("modo").ToString
                                                    .LblBand5.Text = ViewCallsigne(j)("banda").ToString
                                                    If CheckComment.Checked = True Then
                                                        If CheckParentesi.Checked = True Then
                                                            .Lblcomment5.Text = "5) " & ViewCallsigne(j)("comment").ToString
                                                        Else
                                                            .Lblcomment5.Text = ViewCallsigne(j)("comment").ToString
                                                        End If
                                                    End If
                                                    .Lblrst5.Text = ViewCallsigne(j)("rst").ToString
                                                    If ViewCallsigne(j)("qslr").ToString = "N" Then
                                                        .Lblrst5.Text += "*"
                                                        qsl_verificata = False
                                                    End If

                                                    If numeroDati = 5 Then
                                                        Exit For
                                                    End If


                                                ElseIf Not IsDate(.Lbldata6.Text) And .Lbldata6.Visible = True Then
                                                    QSOID6 = QSOID
                                                    mDoc.listQso.Add(QSOID6)
                                                    .LblUtc6.Tag = QSOID6
                                                    .Lbldata6.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("dd-MM-yy")
                                                    .LblUtc6.Text = CDate(ViewCallsigne(j)("datautc").ToString).ToString("HH:mm")
                                                    .LblModo6.Text = ViewCallsigne(j)("modo").ToString
                                                    .LblBand6.Text = ViewCallsigne(j)("banda").ToString
                                                    If CheckComment.Checked = True Then
                                                        If CheckParentesi.Checked = True Then
                                                            .Lblcomment6.Text = "6) " & ViewCallsigne(j)("comment").ToString
                                                        Else
                                                            .Lblcomment6.Text = ViewCallsigne(j)("comment").ToString
                                                        End If
                                                    End If
                                                    .Lblrst6.Text = ViewCallsigne(j)("rst").ToString
                                                    If ViewCallsigne(j)("qslr").ToString = "N" Then
                                                        .Lblrst6.Text += "*"
                                                        qsl_verificata = False
                                                    End If

                                                    ' When numeroDati is not 6, the loop runs on after
                                                    ' slot 6, but no later QSO finds a free slot. Those
                                                    ' QSOs are left for the card built from the
                                                    ' callsign's next grid row.
                                                    If numeroDati = 6 Then
                                                        Exit For
                                                    End If

                                                End If

                                            End If
                                        End If
                                    Next


                                    ' The asterisk in the footer refers to the starred RST values
                                    ' on this card.
                                    If qsl_verificata = False Then
                                        .LblPseTnx.Text = "*= Pse Qsl"
                                    Else
                                        .LblPseTnx.Text = "Tnx Qsl"
                                    End If

                                    ' Slots 2 to 6 left without a date are hidden entirely, so the
                                    ' card shows only filled lines. Slot 1 is not hidden, because
                                    ' a card without a date in slot 1 is dropped below.
                                    If Not IsDate(.Lbldata2.Text) Then
                                        .Lbldata2.Visible = False
                                        .LblUtc2.Visible = False
                                        .LblModo2.Visible = False
                                        .LblBand2.Visible = False
                                        .Lblrst2.Visible = False
                                        .Lblqso2.Visible = False
                                    End If
                                    If Not IsDate(.Lbldata3.Text) Then
                                        .Lbldata3.Visible = False
                                        .LblUtc3.Visible = False
                                        .LblModo3.Visible = False
                                        .LblBand3.Visible = False
                                        .Lblrst3.Visible = False
                                        .Lblqso3.Visible = False
                                    End If
                                    If Not IsDate(.Lbldata4.Text) Then
                                        .Lbldata4.Visible = False
                                        .LblUtc4.Visible = False
                                        .LblModo4.Visible = False
                                        .LblBand4.Visible = False
                                        .Lblrst4.Visible = False
                                        .Lblqso4.Visible = False
                                    End If
                                    If Not IsDate(.Lbldata5.Text) Then
                                        .Lbldata5.Visible = False
                                        .LblUtc5.Visible = False
                                        .LblModo5.Visible = False
                                        .LblBand5.Visible = False
                                        .Lblrst5.Visible = False
                                        .Lblqso5.Visible = False
                                    End If
                                    If Not IsDate(.Lbldata6.Text) Then
                                        .Lbldata6.Visible = False
                                        .LblUtc6.Visible = False
                                        .LblModo6.Visible = False
                                        .LblBand6.Visible = False
                                        .Lblrst6.Visible = False
                                        .Lblqso6.Visible = False
                                    End If

                                    ' A card is kept only when slot 1 holds a date. AddNewQso then
                                    ' receives the six slot ids in order, with 0 for unused slots.
                                    If IsDate(.LblData1.Text) Then
                                        mDoc.Etichette.Add(etich)
                                        AddNewQso(QSOID1, QSOID2, QSOID3, QSOID4, QSOID5, QSOID6)
                                        LabelCreate += 1

                                    End If

                                End With

                            End If

                            ' Disposed for each matching grid row; a fresh view is built for the
                            ' next row of the same callsign.
                            ViewCallsigne.Dispose()

                        End If

                    End If

                Next

            End If

        Catch ex As Exception
            ' Showing the message ends this pass for the current station call, and CreaEtichetteOM
            ' then goes on with the single pass.
            MessageBox.Show(ex.Message)

        End Try

        ' ****************************************************************************************************************************************************************************
        ' EMISSIONE DEI SINGOLI CALL 
        ' ****************************************************************************************************************************************************************************
    End Sub
    ''' <summary>
    ''' Builds one-QSO cards for printed rows under CallLog whose callsign is not in ListOfQsoCalls.
    ''' Any exception ends the pass and its message is shown.
    ''' </summary>
    Private Sub Elabora_SINGLE_CALLS(ByVal ListOfQsoCalls As ArrayList, ByVal CallLog As String)

        Try

            Dim etich As UClabelCustom
            Dim CallsignSearch As String = ""

            Dim QSOID As Integer = 0

            ' Tries one card per printed row of this station call, in grid order.
            For i As Integer = 0 To GridQsl.RowCount - 1             ' WHILE NON FINITE LE RIGHE DEL GRID

                Application.DoEvents()

                ' The station call is read by column index 1 here, where the multi pass reads the
                ' mycall column by name.
                If GridQsl.Rows(i).Cells("QSLprinted").Value = True And GridQsl.Rows(i).Cells(1).Value = CallLog Then
                    CallsignSearch = GridQsl.Rows(i).Cells("callsign").Value

                    ' Callsigns in the repeated list are left wholly to Elabora_MULTI_CALLS. With
                    ' multi-call off the list is empty, so every row qualifies.
                    If ListOfQsoCalls.Contains(CallsignSearch) = False Then

                        If GridQsl.Rows(i).Cells("swl").Value = String.Empty Then
                            ' CREA ETICHETTA SINGOLA
                            QSOID = GridQsl.Rows(i).Cells(0).Value

                            If mDoc.listQso.Contains(QSOID) = True Then
                                ' il QSO è stato già processato in una multiqso
                                ' quindi non bisogna ri-processarlo
                            Else

                                ' The id is recorded before the card is built, so no later row or
                                ' pass that meets the same id makes a second card.
                                mDoc.listQso.Add(QSOID)

                                etich = New UClabelCustom(False)
                                CloneLabelCustom(etich)

                                With etich

                                    If .LblQslYourcall.Visible Then
                                        .LblQslYourcall.Text = CallsignSearch
                                    End If
                                    If .LblQslMycall.Visible Then
                                        .LblQslMycall.Text = GridQsl.Rows(i).Cells("mycall").Value
                                    End If

                                    If .TextFree.Visible = True Then
                                        If CheckGrid.Checked Then
                                            .TextFree.Text = "LOC : " & VistaLogOM.LOCATOR
                                        End If
                                    End If

                                    ' The Tag carries the id, as slot 1 does on a multi card.
                                    .LblUtc1.Tag = QSOID

                                    ' All six comments are blanked and slots 2 to 6 are hidden,
                                    ' comment labels included, leaving a one-line card.
                                    .Lblcomment1.Text = ""
                                    .Lblcomment2.Text = ""
                                    .Lblcomment3.Text = ""
                                    .Lblcomment4.Text = ""
                                    .Lblcomment5.Text = ""
                                    .Lblcomment6.Text = ""

                                    .Lbldata2.Visible = False
                                    .Lbldata3.Visible = False
                                    .Lbldata4.Visible = False
                                    .Lbldata5.Visible = False
                                    .Lbldata6.Visible = False

                                    .LblUtc2.Visible = False
                                    .LblUtc3.Visible = False
                                    .LblUtc4.Visible = False
                                    .LblUtc5.Visible = False
                                    .LblUtc6.Visible = False

                                    .LblModo2.Visible = False
                                    .LblModo3.Visible = False
                                    .LblModo4.Visible = False
                                    .LblModo5.Visible = False
                                    .LblModo6.Visible = False

                                    .LblBand2.Visible = False
                                    .LblBand3.Visible = False
                                    .LblBand4.Visible = False
                                    .LblBand5.Visible = False
                                    .LblBand6.Visible = False

                                    .Lblrst2.Visible = False
                                    .Lblrst3.Visible = False
                                    .Lblrst4.Visible = False
                                    .Lblrst5.Visible = False
                                    .Lblrst6.Visible = False

                                    .Lblqso2.Visible = False
                                    .Lblqso3.Visible = False
                                    .Lblqso4.Visible = False
                                    .Lblqso5.Visible = False
                                    .Lblqso6.Visible = False

                                    .Lblcomment2.Visible = False
                                    .Lblcomment3.Visible = False
                                    .Lblcomment4.Visible = False
                                    .Lblcomment5.Visible = False
                                    .Lblcomment6.Visible = False

                                    ' Same manager handling as the multi pass: the text is set and
                                    ' visibility is left as it was, or both labels are hidden when
                                    ' the cell is empty.
                                    If GridQsl.Rows(i).Cells("qsl_manager").Value <> String.Empty Then
                                        .LblQslYourManager.Text = GridQsl.Rows(i).Cells("qsl_manager").Value
                                        If .LblQslYourManager.Visible = True Then
                                            .LblQslYourManager.Visible = True
                                        End If
                                        If .LblVia.Visible = True Then
                                            .LblVia.Visible = True
                                        End If
                                    Else
                                        .LblQslYourManager.Visible = False
                                        .LblVia.Visible = False
                                    End If


                                    ' Each slot 1 field is filled only if the card shows it, and a
                                    ' hidden field keeps whatever text it already had. Here
                                    ' datautc goes straight to CDate without a string step.
                                    If .LblData1.Visible = True Then .LblData1.Text = CDate(GridQsl.Rows(i).Cells("datautc").Value).ToString("dd-MM-yy")
                                    If .LblUtc1.Visible = True Then .LblUtc1.Text = CDate(GridQsl.Rows(i).Cells("datautc").Value).ToString("HH:mm")
                                    If .lblModo1.Visible = True Then .lblModo1.Text = GridQsl.Rows(i).Cells("modo").Value
                                    If .LblBand1.Visible = True Then .LblBand1.Text = GridQsl.Rows(i).Cells("banda").Value
                                    ' The comment is trimmed and never numbered, unlike the
                                    ' comments on multi cards.
                                    If CheckComment.Checked = True Then
                                        .Lblcomment1.Text = GridQsl.Rows(i).Cells("comment").Value.ToString.Trim
                                    End If
                                    ' The RST gets no asterisk on single cards; the footer alone
                                    ' carries the request.
                                    If .Lblrst1.Visible = True Then .Lblrst1.Text = GridQsl.Rows(i).Cells("rst").Value
                                    ' The footer is set only when its label is visible, and it
                                    ' reads "Pse Qsl" without the asterisk legend used on multi
                                    ' cards.
                                    If .LblPseTnx.Visible Then
                                        If GridQsl.Rows(i).Cells("qslr").Value = "N" Then
                                            .LblPseTnx.Text = "Pse Qsl"
                                        Else
                                            .LblPseTnx.Text = "Tnx Qsl"
                                        End If
                                    End If
                                End With

                                ' Unlike in the multi pass, the card is kept unconditionally, with
                                ' 0 passed for the five unused slot ids.
                                mDoc.Etichette.Add(etich)
                                AddNewQso(QSOID, 0, 0, 0, 0, 0)
                                LabelCreate += 1

                            End If
                        End If

                    End If

                End If

            Next

        Catch ex As Exception
            ' Showing the message ends this pass, so the remaining rows of this station call get
            ' no single card in this run.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

End Class
