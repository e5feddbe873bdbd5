' Builds the award-reference editors (UCaward controls) shown in the FlowAW panel for one QSO, and
' searches the DataGridAwd grid for typed text. LoadControlAward is the entry point: it empties
' the panel and grid, stores the QSO in nQso, and adds controls chosen by the QSO's CODEDXCC
' through per-country helpers. It then adds the shared awards, wires each control's events and
' sorts the panel. The helpers read nQso instead of taking a QSO parameter, so nQso must be set
' before any of them runs. Most candidates are added only when varAward.AwardIsValid accepts the
' award name for the QSO's start date and DXCC code.
Partial Public Class UCvariAwards
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Prefix search: scans column by column and stops at the first cell whose text begins with
    ''' textSearchName, for example "ab" matches "Abc" but not "xAbc". The match is selected and
    ''' scrolled into view.
    ''' </summary>
    Private Sub CercaInGrigliaBegin()
        Try
            ' An empty grid or empty search text returns here, inside the Try, so the findInto and
            ' findBegin flags and the cursor are left unchanged.
            If DataGridAwd.RowCount = 0 Or textSearchName.Text = "" Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            Dim trovato As Boolean = False

            ' Columns are tried left to right, and the outer loop ends as soon as any column
            ' produces a match.
            For j As System.Byte = 0 To DataGridAwd.ColumnCount - 1
                ' The grid is re-sorted by each column before that column is scanned, so the first
                ' hit is the alphabetically lowest matching value in it. The grid stays sorted by
                ' the column where the search stopped, or by the last column when nothing matched.
                DataGridAwd.Sort(DataGridAwd.Columns(j), System.ComponentModel.ListSortDirection.Ascending)
                ' Row indexes here follow the order set by the sort just above, not the order the
                ' rows were loaded in.
                For i As Integer = 0 To DataGridAwd.RowCount - 1
                    ' The comparison is case-insensitive because both sides are upper-cased. A
                    ' cell with no value is read as empty text.
                    If Convert.ToString(DataGridAwd.Rows(i).Cells(j).Value).ToUpper().StartsWith(textSearchName.Text.ToUpper()) Then

                        ' Only this row is set as selected; scrolling is done separately on the
                        ' next line.
                        DataGridAwd.Rows(i).Selected = True
                        ' The grid indexer takes the column first and then the row, so this
                        ' scrolls the grid to the matching cell itself.
                        DataGridAwd.FirstDisplayedCell = DataGridAwd(j, i)
                        trovato = True
                        ' Leaves the row loop only; the trovato check below then ends the column
                        ' loop.
                        Exit For
                    End If
                Next

                ' Without this check the next column would be sorted and searched, and it could
                ' select a second row.
                If trovato Then
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

        ' Records that the last search run was the prefix search. Exceptions from the loops are
        ' swallowed above, so this reset and the cursor reset still run after a failed search.
        findInto = False
        findBegin = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Substring search: it works the same way as CercaInGrigliaBegin, but a cell matches when the
    ''' search text appears anywhere in it, for example "BC" matches "ABCD". Like the prefix search,
    ''' it ignores case because both strings are upper-cased.
    ''' </summary>
    Private Sub CercaInGrigliaInto()
        Try
            If DataGridAwd.RowCount = 0 Or textSearchName.Text = "" Then Exit Sub

            Me.Cursor = Cursors.WaitCursor

            Dim trovato As Boolean = False

            For j As System.Byte = 0 To DataGridAwd.ColumnCount - 1
                DataGridAwd.Sort(DataGridAwd.Columns(j), System.ComponentModel.ListSortDirection.Ascending)
                For i As Integer = 0 To DataGridAwd.RowCount - 1

                    ' Contains is used where the prefix search uses StartsWith, so a cell that
                    ' matches the prefix search also matches here.
                    If Convert.ToString(DataGridAwd.Rows(i).Cells(j).Value).ToUpper().Contains(textSearchName.Text.ToUpper()) Then

                        DataGridAwd.Rows(i).Selected = True
                        DataGridAwd.FirstDisplayedCell = DataGridAwd(j, i)
                        trovato = True
                        Exit For
                    End If
                Next

                If trovato Then
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

        ' Flags are the mirror image of CercaInGrigliaBegin: findInto is True and findBegin is
        ' False after a substring search.
        findInto = True
        findBegin = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebuilds the whole panel for ParQso. The order is fixed: clear, store nQso, add country
    ''' awards, add the common loaders, add the shared awards, wire events, then sort. Event
    ''' handlers are attached only to controls present when the wiring loop runs, so anything added
    ''' after it gets no handlers.
    ''' </summary>
    Public Sub LoadControlAward(ByVal ParQso As ClassBBlogger.QSOLOG)
        'Pulisce il flowpanel e la griglia
        For k As Integer = FlowAW.Controls.Count - 1 To 0 Step -1
            ' Disposing a child control removes it from its parent's Controls collection, so the
            ' loop walks from the last index down to keep the remaining indexes valid.
            FlowAW.Controls(k).Dispose()
        Next
        ' Clears anything that is still in the collection after the disposal loop.
        FlowAW.Controls.Clear()
        ' Detaches the grid from its previous data so it shows no rows from the earlier QSO.
        DataGridAwd.DataSource = Nothing

        Dim awInItaly As UCaward = Nothing

        ' Every helper below reads this field, so it has to be assigned before the Select Case and
        ' the common loaders run.
        nQso = ParQso

        ' Routes on the DXCC code. A code not listed in any Case adds no country-specific award,
        ' but the common loaders and CheckCommonRef below still run for it.
        Select Case nQso.CODEDXCC
            Case 296
                ' Code 296 gets CDM only for QSOs dated before this literal, and that award is
                ' added without asking AwardIsValid.
                If nQso.DATAUTC_ON < #1/1/2006# Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.CDM, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 13
                ' Code 13 goes to the same NORDIC loader as the codes in the later Case list and
                ' passes its own code along.
                LoadControl_NORDIC(nQso.CODEDXCC)

            Case 503 'CECO
                'CCA italiane
                If varAward.AwardIsValid("CCA_OK", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.CCA_OK, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                'Award contee Ceco
                If varAward.AwardIsValid("OK_COUNTIES_AWARD", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.OK_COUNTIES_AWARD, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 504 'CESK
                'SOMMARIA
                If varAward.AwardIsValid("SCA_OM", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.SCA_OM, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                If varAward.AwardIsValid("SLOVENSKO", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.SLOVENSKO, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 499 'CHORV
                'SOMMARIA
                If varAward.AwardIsValid("S5_WCA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.S5_WCA, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            ' These three codes get CASHOTA and then the GRAN_BRETAGNA loader. Code 245 gets
            ' CASHOTA only, and codes 122, 223 and 294 get the loader only.
            Case 106, 114, 265
                If varAward.AwardIsValid("CASHOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.CASHOTA, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                LoadControl_GRAN_BRETAGNA(nQso.CODEDXCC)

            Case 245
                If varAward.AwardIsValid("CASHOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.CASHOTA, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 230 'Germania
                LoadControl_GERMANY()

            Case 390 'TURKIYE
                If varAward.AwardIsValid("ATDA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.ATDA, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 225, 248
                LoadAward_ITALY()


            Case 497
                LoadControl_CROAZIA()


            Case 15, 54, 61, 126, 151
                LoadControl_RUSSIA()


            ' The USA loader is given the code, so it can tell apart the codes that share this
            ' Case.
            Case 1, 6, 9, 20, 43, 103, 110, 123, 134, 138, 166, 174, 182, 197, 202, 211, 252, 285, 291, 297
                LoadControl_USA(nQso.CODEDXCC)


            Case 287
                LoadControl_SWISSE()


            Case 177, 192, 339
                LoadControl_JAPAN()


            Case 269
                LoadControl_POLONIA()

            Case 144
                '19D
                If varAward.AwardIsValid("C19D", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.C19D, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 100
                'TRA
                If varAward.AwardIsValid("TRA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.TRA, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 47, 112
                'WACE
                If Not IsNumeric(nQso.CALLSIGN.Substring(3, 1)) Then
                    If varAward.AwardIsValid("WACE", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                        awInItaly = New UCaward(ClassAward.CUSTOMERaward.WACE, nQso.ID, "")
                        FlowAW.Controls.Add(awInItaly)
                    End If
                End If


            Case 108
                If varAward.AwardIsValid("WABRA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.WABRA, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If


            Case 279
                LoadControl_SCOZIA()


            Case 122, 223, 294
                LoadControl_GRAN_BRETAGNA(nQso.CODEDXCC)


            Case 288
                LoadControl_UCRAINA()

            Case 21, 29, 32, 281 'spagna
                LoadControl_SPAIN_CEUTA()


            Case 24, 118, 125, 217, 221, 259, 266, 284
                LoadControl_NORDIC(nQso.CODEDXCC)


            Case 209
                LoadControl_BELGIO()


            Case 239
                If varAward.AwardIsValid("WAHUC", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.WAHUC, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 149, 152, 256, 272
                LoadControl_PORTUGAL()

            ' Every code in this list is handled again by a Case inside LoadControl_FRANCE, which
            ' picks the awards for each group.
            Case 10, 36, 41, 63, 79, 84, 99, 124, 131, 162, 169, 175, 213, 214, 227, 276, 277, 298, 453, 508, 509, 512, 516
                LoadControl_FRANCE()

            Case 275
                If varAward.AwardIsValid("RHO", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.RHO, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                If varAward.AwardIsValid("ROMANIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.ROMANIA, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 145
                'COTA YL
                If varAward.AwardIsValid("COTA_YL", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.COTA_YL, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 238
                ' Code 238 gets TRA only when the WPX prefix begins with L, AY or AZ, and
                ' AwardIsValid must also accept it. Code 100 gets TRA without the prefix test.
                If nQso.WPX.StartsWith("L") Or nQso.WPX.StartsWith("AY") Or nQso.WPX.StartsWith("AZ") Then
                    If varAward.AwardIsValid("TRA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                        awInItaly = New UCaward(ClassAward.CUSTOMERaward.TRA, nQso.ID, "")
                        FlowAW.Controls.Add(awInItaly)
                    End If
                End If
        End Select

        ' These four loaders run for every QSO, whatever Case matched above, and each one receives
        ' the DXCC code.
        LoadControl_CCC(nQso.CODEDXCC)
        LoadControl_CDM_MIA(nQso.CODEDXCC)
        LoadControl_EURA(nQso.CODEDXCC)
        LoadControl_LIGHTHOUSE_WLOTA(nQso.CODEDXCC)

        'Aggiungo gli award comuni non ancora presenti
        CheckCommonRef()

        '' Aggancio gli eventi ai controlli
        For Each uc As UCaward In Me.FlowAW.Controls
            ' Each control raises four events, and all of them are handled by this control: the
            ' award button click, an invalid reference syntax, a changed reference and a duplicate
            ' reference.
            AddHandler uc.ButtonClick, AddressOf ButtonAwardClick
            AddHandler uc.ReferenzaNonValida, AddressOf AwardSyntaxInvalid
            AddHandler uc.RefCambiata, AddressOf VerificaDoppiaReferenza
            AddHandler uc.RefDupe, AddressOf CheckRefInLog
        Next

        'Riordino i tipi award
        OrderFlowControls()
    End Sub

    ''' <summary>
    ''' Puts the panel's controls in alphabetical order by award type name. The types are collected
    ''' as strings, sorted, and then each control is moved to the next child index in that order.
    ''' Any exception is swallowed, and the panel then keeps whatever order it had reached.
    ''' </summary>
    Private Sub OrderFlowControls()
        Try
            Dim arrTypeAward As New ArrayList
            Dim countOrd As Integer = 0

            For Each au As UCaward In Me.FlowAW.Controls
                ' ToString on the enum gives the member name, so the sort is by name and not by
                ' numeric value.
                arrTypeAward.Add(au.Type.ToString)
            Next

            ' Example: controls of type WVA, DAV and SOTA give the sorted list DAV, SOTA, WVA, so
            ' DAV goes to index 0, SOTA to 1 and WVA to 2.
            arrTypeAward.Sort()

            ' For each sorted name, the first control in current panel order with that type is
            ' moved, and countOrd gives the next free position.
            For Each t As String In arrTypeAward
                For Each au As UCaward In Me.FlowAW.Controls
                    If au.Type.ToString = t Then
                        ' SetChildIndex sets the FlowLayoutPanel's layout order, so this changes
                        ' where the control is drawn in the panel.
                        Me.FlowAW.Controls.SetChildIndex(au, countOrd)
                        countOrd += 1
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds the shared awards after the country-specific ones. It looks first at the panel, so DAV,
    ''' SOTA and WVA are not added a second time when a country loader has already placed them.
    ''' </summary>
    Private Sub CheckCommonRef()
        Dim awInItaly As UCaward = Nothing
        Dim haveWVA As Boolean = False
        Dim haveSOTA As Boolean = False
        Dim haveDav As Boolean = False

        ' Only these three types are checked for presence. WCA, WFF and WHSA below are added
        ' whenever AwardIsValid accepts them.
        For Each aw As UCaward In Me.FlowAW.Controls
            If aw.Type = ClassAward.CUSTOMERaward.WVA Then
                haveWVA = True
            ElseIf aw.Type = ClassAward.CUSTOMERaward.SOTA Then
                haveSOTA = True
            ElseIf aw.Type = ClassAward.CUSTOMERaward.DAV Then
                haveDav = True
            End If
        Next

        ' A country loader such as LoadAward_ITALY may already have added DAV; in that case this
        ' block is skipped.
        If haveDav = False Then
            If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                awInItaly = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
                FlowAW.Controls.Add(awInItaly)
            End If
        End If

        If haveSOTA = False Then
            If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                awInItaly = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
                FlowAW.Controls.Add(awInItaly)
            End If
        End If

        ' This is the only place in this class that adds WCA, WFF or WHSA, so no presence check is
        ' made for them.
        If varAward.AwardIsValid("WCA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.WCA, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        If varAward.AwardIsValid("WFF", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.WFF, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        If varAward.AwardIsValid("WHSA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.WHSA, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        ' WVA is checked last. The ordering pass that runs afterwards puts it back in its
        ' alphabetical place anyway.
        If haveWVA = False Then
            If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                awInItaly = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
                FlowAW.Controls.Add(awInItaly)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handler for each control's ReferenzaNonValida event. It shows the message from the control,
    ''' a line break and a localized resource text in a critical message box.
    ''' </summary>
    Private Sub AwardSyntaxInvalid(ByVal message As String)
        MsgBox(message & vbCr & BBL.GetResource("StrIncorrectcode"), MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Adds the awards for codes 225 and 248, each one in turn and only when AwardIsValid accepts
    ''' it. The holder variable is reused for every control created.
    ''' </summary>
    Private Sub LoadAward_ITALY()
        Dim awInItaly As UCaward = Nothing

        'ASC_AWARD
        If varAward.AwardIsValid("ASC_AWARD", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.ASC_AWARD, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'DAI
        If varAward.AwardIsValid("DAI", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DAI, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'DAV
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'Diploma DCI Province Italiane
        If varAward.AwardIsValid("DCI", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DCI, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'DIA_IT
        If varAward.AwardIsValid("DIA_IT", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DIA_IT, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'DLI
        If varAward.AwardIsValid("DLI", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DLI, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'DMI
        If varAward.AwardIsValid("DMI", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DMI, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'DPI
        If varAward.AwardIsValid("DPI", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DPI, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'Award DVR
        If varAward.AwardIsValid("DVR", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DVR, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'Diploma IFFA inserito
        If varAward.AwardIsValid("IFFA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.IFFA, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'Diploma IIA riassegnato al quadrilatero
        If nQso.DATAUTC_ON < #12/31/2012# Then
            If varAward.AwardIsValid("IIA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                awInItaly = New UCaward(ClassAward.CUSTOMERaward.IIA, nQso.ID, "")
                FlowAW.Controls.Add(awInItaly)
            End If
        Else
            'Diploma IIA riassegnato a tutte le casistiche
            If varAward.AwardIsValid("IIA_NEW", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                awInItaly = New UCaward(ClassAward.CUSTOMERaward.IIA_NEW, nQso.ID, "")
                FlowAW.Controls.Add(awInItaly)
            End If
        End If

        'Award SOTA Italy
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'WAIP
        If varAward.AwardIsValid("WAIP", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.WAIP, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'WVA Italy
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If
    End Sub

    ''' <summary>
    ''' Adds the awards for codes 149, 152, 256 and 272. DAV, DIP, PIP_PORTUGAL, SOTA and WVA are
    ''' considered for all four, and the inner Case adds the awards that depend on the code.
    ''' </summary>
    Private Sub LoadControl_PORTUGAL()
        Dim awInItaly As UCaward = Nothing

        'DAV
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        ' dcfp
        Select Case nQso.CODEDXCC
            ' Codes 256 and 272 get DCFP and DMHP; 149 gets those two plus IDES. Code 152 matches
            ' no Case here, so it gets only the shared awards of this method.
            Case 256, 272
                If varAward.AwardIsValid("DCFP", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DCFP, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                If varAward.AwardIsValid("DMHP", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DMHP, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If
            ' Because this group includes IDES, it has to be its own Case instead of being merged
            ' with the Case above.
            Case 149
                If varAward.AwardIsValid("DCFP", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DCFP, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                If varAward.AwardIsValid("DMHP", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DMHP, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                If varAward.AwardIsValid("IDES", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.IDES, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If
        End Select

        ' These awards are considered for every code routed to this method, whichever inner Case
        ' matched.
        If varAward.AwardIsValid("DIP", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DIP, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'PIP_PORTUGAL
        If varAward.AwardIsValid("PIP_PORTUGAL", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.PIP_PORTUGAL, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'Award SOTA Portugal
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'WVA Portugal
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If
    End Sub

    ''' <summary>
    ''' Adds the awards for the codes that LoadControlAward sends here. DAV, SOTA and WVA are
    ''' considered for all of them, and the inner Case adds the rest.
    ''' </summary>
    Private Sub LoadControl_FRANCE()
        Dim awInItaly As UCaward = Nothing

        'DAV
        If varAward.AwardIsValid("DAV", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.DAV, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        ' The three Cases together cover every code in the matching Case of LoadControlAward. For
        ' example, 214 gets DDFM, DFCF, DIFM, DPF and DMF; 63 gets DFCF and DIFO; and 10 gets DIFO
        ' only.
        Select Case nQso.CODEDXCC
            Case 214, 227
                If varAward.AwardIsValid("DDFM", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DDFM, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                If varAward.AwardIsValid("DFCF", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DFCF, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                If varAward.AwardIsValid("DIFM", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DIFM, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                If varAward.AwardIsValid("DPF", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DPF, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                If varAward.AwardIsValid("DMF", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DMF, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            Case 63, 79
                If varAward.AwardIsValid("DFCF", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DFCF, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

                If varAward.AwardIsValid("DIFO", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DIFO, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If

            ' The codes in this group get only DIFO from the inner Case, along with the DAV, SOTA
            ' and WVA that this method considers for every code.
            Case 10, 36, 41, 84, 99, 124, 131, 162, 169, 175, 213, 276, 277, 298, 453, 508, 509, 512, 516
                If varAward.AwardIsValid("DIFO", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
                    awInItaly = New UCaward(ClassAward.CUSTOMERaward.DIFO, nQso.ID, "")
                    FlowAW.Controls.Add(awInItaly)
                End If
        End Select

        'Award SOTA France
        If varAward.AwardIsValid("SOTA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.SOTA, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If

        'WVA France
        If varAward.AwardIsValid("WVA", nQso.DATAUTC_ON, False, nQso.CODEDXCC) Then
            awInItaly = New UCaward(ClassAward.CUSTOMERaward.WVA, nQso.ID, "")
            FlowAW.Controls.Add(awInItaly)
        End If
    End Sub

End Class
