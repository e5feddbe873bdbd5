' Builds an award map on the TabMaps page from the rows of gAW.GridAward. LoadMaps4 reads MyAward
' and turns each grid row into a string code in arrayRef. The code comes from the row's "ref" or
' "descr" cell plus the back colour of its "callsign" cell. It then creates a BBMaps4.UCMap for
' the same award type, docks it on TabMaps and hands it the list. Most awards map one row to one
' code. WASA, WABP and WAHUC first group rows by ref and merge their colours, and
' TOP_FIELDS_SQUARES appends ready-made lists instead of reading the grid; all of this relies on
' the shared state gAW, MyAward and Mappa.
Imports BBlogger.ClassAward
Imports BBlogger.ModuleGlobal


Imports BBlogger.ClassAwardTemplates.tipoTemplate
Imports BBlogger.ClassAward.tipoAward

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "Mappa EA AWARD"


    ''' <summary>
    ''' Needs gAW.GridAward rows with "ref" and "callsign" cells, and "descr" for CANADAWARD. A row
    ''' whose ref value is Nothing makes Value.ToString throw, which stops the whole load. Each
    ''' code's suffix comes from the cell's own Style.BackColor, not from the grid's default style.
    ''' </summary>
    Private Sub LoadMaps4()

        ' Every failure below is swallowed by the empty Catch at the end, such as a missing
        ' column, a ref too short for Substring or a WASA ref without "-". The method then returns
        ' silently, with the tab already shown and the map absent or only partly set up.
        Try
            ' arrayRef collects the codes handed to UCMap.LoadMaps. Duplicates are kept, so in the
            ' row-by-row branches two rows with the same ref give two entries.
            Dim arrayRef As New ArrayList
            Dim D As String = String.Empty
            Dim rowSel As DataGridViewRow
            'Uso UCMap4
            Dim colorQSO As Color
            Dim entryColorQSO As New DictionaryEntry
            ' qsoColorRef keeps, per ref, the colour of the first grid row that carried it; later
            ' rows with that ref fail Hashtable.Add and are skipped.
            Dim qsoColorRef As New Hashtable
            Dim keyValue As String = String.Empty
            ' hashQSLCbyColor holds the merged colour per ref after grouping; only LightGreen,
            ' Gold and OrangeRed are ever stored in it.
            Dim hashQSLCbyColor As New Hashtable
            ' myTable keeps one row per grid row, with the ref in R and the colour in C, so a
            ' DataView can count how many grid rows share a ref.
            Dim myTable As New DataTable
            Dim myRow As DataRow
            ' The tab is added first, so it appears even when a later step throws and no map is
            ' placed on it.
            TabControl1.TabPages.Add(TabMaps)
            ' MyAward picks both how the codes are built and which BBMaps4 award type is passed to
            ' the UCMap constructor at the end of each branch.
            Select Case MyAward
                'AWARD EA
                Case tipoAward.TPEA
                    For Each rowSel In gAW.GridAward.Rows
                        ' DoEvents lets the form repaint and handle input during long grids, which
                        ' also means other event handlers can run in the middle of this loop.
                        Application.DoEvents()
                        D = String.Empty
                        D = rowSel.Cells("ref").Value.ToString
                        ' The length given to Substring is the index of "]" minus one, which
                        ' equals the text between the brackets only when "[" is at position 0. For
                        ' example, "[12]" gives start 1 and length 2, so D becomes "EA12".
                        D = "EA" & D.Substring(D.IndexOf("[") + 1, D.IndexOf("]") - 1)
                        ' Cyan, LightGreen and Yellow all get the same suffix and OrangeRed gets
                        ' the other. Any other colour leaves the code with no suffix, and the same
                        ' three-way rule repeats in most row-by-row branches below.
                        If rowSel.Cells("callsign").Style.BackColor = Color.Cyan Then
                            D = D & "verde"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.LightGreen Or rowSel.Cells("callsign").Style.BackColor = Color.Yellow Then
                            D = D & "verde"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            D = D & "rosso"
                        End If
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.TPEA)
                    'AWARD WAJA
                Case tipoAward.WAJA
                    ' Same loop as TPEA, but the whole ref is used rather than a bracketed part.
                    For Each rowSel In gAW.GridAward.Rows
                        Application.DoEvents()
                        D = String.Empty
                        ' Hyphens become underscores and the suffix is appended with no separator,
                        ' so a ref "01-02" on a Cyan cell gives "01_02verde".
                        D = rowSel.Cells("ref").Value.ToString.Replace("-", "_")
                        If rowSel.Cells("callsign").Style.BackColor = Color.Cyan Then
                            D = D & "verde"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.LightGreen Or rowSel.Cells("callsign").Style.BackColor = Color.Yellow Then
                            D = D & "verde"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            D = D & "rosso"
                        End If
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.WAJA)

                    'AWARD CANADA
                Case tipoAward.CANADAWARD
                    For Each rowSel In gAW.GridAward.Rows
                        Application.DoEvents()
                        D = String.Empty
                        ' This branch codes from the description cell rather than the ref, so the
                        ' description text itself becomes the code before "_V" or "_R".
                        D = rowSel.Cells("descr").Value.ToString
                        If rowSel.Cells("callsign").Style.BackColor = Color.Cyan Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.LightGreen Or rowSel.Cells("callsign").Style.BackColor = Color.Yellow Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            D = D & "_R"
                        End If
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.CANADAWARD)
                Case tipoAward.WALA
                    For Each rowSel In gAW.GridAward.Rows
                        Application.DoEvents()
                        D = String.Empty
                        ' Val parses the first two characters of the trimmed ref as a number,
                        ' which drops a leading zero: "05 ..." gives "LA_5". A ref shorter than
                        ' two characters makes Substring throw.
                        D = "LA_" & Val(rowSel.Cells("ref").Value.ToString.Trim.Substring(0, 2)).ToString
                        If rowSel.Cells("callsign").Style.BackColor = Color.Cyan Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.LightGreen Or rowSel.Cells("callsign").Style.BackColor = Color.Yellow Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            D = D & "_R"
                        End If
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.WALA)

                Case tipoAward.WASA
                    ' These two columns mirror the grid's ref and callsign colour; column index 1
                    ' is read back below as the colour.
                    myTable.Columns.Add("R", GetType(System.String))
                    myTable.Columns.Add("C", GetType(System.Drawing.Color))

                    For Each rowSel In gAW.GridAward.Rows
                        ' Each row is added inside its own Try, so one duplicate ref does not stop
                        ' the loop.
                        Try
                            colorQSO = rowSel.Cells("callsign").Style.BackColor
                            qsoColorRef.Add(rowSel.Cells("ref").Value.ToString, colorQSO)
                        Catch ex As Exception
                        End Try
                    Next
                    ' Hashtable.Add throws on a repeated ref and the empty Catch skips that row,
                    ' so the counts differ only when a ref occurs more than once or a row failed.
                    ' The block below runs whenever at least one ref was read, so unique refs
                    ' also reach the map.
                    If qsoColorRef.Count > 0 Then
                        ' This second pass copies every grid row into myTable, duplicates
                        ' included, so that rows sharing a ref can be counted.
                        For Each rowSel In gAW.GridAward.Rows
                            myRow = myTable.NewRow()
                            myRow("R") = rowSel.Cells("ref").Value.ToString
                            myRow("C") = rowSel.Cells("callsign").Style.BackColor
                            myTable.Rows.Add(myRow)
                        Next
                        Dim My_Viewer As New DataView(myTable)
                        For Each entryColorQSO In qsoColorRef
                            My_Viewer.RowFilter = ""
                            ' The filter is replaced for each ref, and Count then gives how many
                            ' grid rows carry that ref.
                            My_Viewer.RowFilter = "R=" & CTsql(entryColorQSO.Key.ToString)
                            ' For a ref on one row, LightGreen becomes Gold and OrangeRed stays
                            ' OrangeRed. Any other colour, such as Cyan, Yellow or the default,
                            ' adds nothing, so that ref never reaches the map.
                            If My_Viewer.Count = 1 Then
                                colorQSO = CType(entryColorQSO.Value, Color)
                                Select Case colorQSO
                                    Case Color.LightGreen
                                        hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.Gold)
                                    Case Color.OrangeRed
                                        hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.OrangeRed)
                                End Select
                            ElseIf My_Viewer.Count = 2 Then
                                ' Item(0)(1) and Item(1)(1) read column C of the two filtered
                                ' rows, in view order.
                                Dim uno As Drawing.Color = CType(My_Viewer.Item(0)(1), Drawing.Color)
                                Dim due As Color = CType(My_Viewer.Item(1)(1), Color)
                                If uno = Color.LightGreen And due = Color.LightGreen Then
                                    hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.LightGreen)
                                Else
                                    hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.Gold)
                                End If

                            End If

                        Next
                    End If
                    ' Codes are produced in Hashtable enumeration order, not grid order.
                    For Each entryColorQSO In hashQSLCbyColor
                        colorQSO = CType(entryColorQSO.Value, Color)
                        D = String.Empty
                        ' The key needs a "-", and the text before it becomes the region, so
                        ' "12-..." gives "SM_12". Without a "-", Substring throws and the map is
                        ' not loaded. The index is taken on the trimmed key.
                        D = "SM_" & entryColorQSO.Key.ToString.Trim.Substring(0, entryColorQSO.Key.ToString.Trim.IndexOf("-"))
                        ' For example, key "12-A" with merged colour Gold gives "SM_12_G".
                        Select Case colorQSO
                            Case Color.LightGreen
                                D = D & "_V"
                            Case Color.Gold
                                D = D & "_G"
                            Case Color.OrangeRed
                                D = D & "_R"
                        End Select
                        arrayRef.Add(D)
                    Next
                    qsoColorRef = Nothing
                    ' Mappa is rebuilt on every call, so each load starts from a new control.
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.WASA)


                Case tipoAward.TOP_FIELDS_SQUARES
                    ' No grid rows are read here. fieldCfm, fieldNcfm, squaresCfm and squaresNcfm
                    ' are appended in that order, as they stand and without any colour suffix.
                    For i = 0 To fieldCfm.Count - 1
                        arrayRef.Add(fieldCfm.Item(i))
                    Next
                    For i = 0 To fieldNcfm.Count - 1
                        arrayRef.Add(fieldNcfm.Item(i))
                    Next
                    For i = 0 To squaresCfm.Count - 1
                        arrayRef.Add(squaresCfm.Item(i))
                    Next
                    For i = 0 To squaresNcfm.Count - 1
                        arrayRef.Add(squaresNcfm.Item(i))
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.TOP_FIELDS_SQUARES)
                Case tipoAward.WAB_LARGE_SQ
                    ' Every row gives "WAB_" plus its full ref with no colour suffix, so the map
                    ' receives all refs whatever their colour.
                    For Each rowSel In gAW.GridAward.Rows
                        Application.DoEvents()
                        D = String.Empty
                        D = "WAB_" & rowSel.Cells("ref").Value.ToString
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.WAB_LARGE_SQ)

                Case tipoAward.RAAG
                    For Each rowSel In gAW.GridAward.Rows
                        Application.DoEvents()
                        D = String.Empty
                        ' Only the first character of the ref is kept, so "A12" gives "RAAG_A" and
                        ' refs sharing a first character produce repeated codes.
                        D = "RAAG_" & rowSel.Cells("ref").Value.ToString.Substring(0, 1)
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.RAAG)
                Case tipoAward.WABP
                    ' Same grouping and colour merge as WASA; only the final code format differs.
                    myTable.Columns.Add("R", GetType(System.String))
                    myTable.Columns.Add("C", GetType(System.Drawing.Color))

                    For Each rowSel In gAW.GridAward.Rows
                        Try
                            colorQSO = rowSel.Cells("callsign").Style.BackColor
                            qsoColorRef.Add(rowSel.Cells("ref").Value.ToString, colorQSO)
                        Catch ex As Exception
                        End Try
                    Next

                    ' Same rule as the WASA branch: the block runs whenever at least one ref was
                    ' read.
                    If qsoColorRef.Count > 0 Then
                        For Each rowSel In gAW.GridAward.Rows
                            myRow = myTable.NewRow()
                            myRow("R") = rowSel.Cells("ref").Value.ToString
                            myRow("C") = rowSel.Cells("callsign").Style.BackColor
                            myTable.Rows.Add(myRow)
                        Next
                        Dim My_Viewer As New DataView(myTable)
                        For Each entryColorQSO In qsoColorRef
                            My_Viewer.RowFilter = ""
                            My_Viewer.RowFilter = "R=" & CTsql(entryColorQSO.Key.ToString)
                            If My_Viewer.Count = 1 Then
                                colorQSO = CType(entryColorQSO.Value, Color)
                                Select Case colorQSO
                                    Case Color.LightGreen
                                        hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.Gold)
                                    Case Color.OrangeRed
                                        hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.OrangeRed)
                                End Select
                            ElseIf My_Viewer.Count = 2 Then
                                Dim uno As Drawing.Color = CType(My_Viewer.Item(0)(1), Drawing.Color)
                                Dim due As Color = CType(My_Viewer.Item(1)(1), Color)
                                If uno = Color.LightGreen And due = Color.LightGreen Then
                                    hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.LightGreen)
                                Else
                                    hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.Gold)
                                End If
                            End If

                        Next
                    End If

                    ' D is always reassigned in this loop because every colour stored in
                    ' hashQSLCbyColor matches one of the three cases.
                    For Each entryColorQSO In hashQSLCbyColor
                        colorQSO = CType(entryColorQSO.Value, Color)
                        keyValue = entryColorQSO.Key.ToString
                        Select Case colorQSO
                            Case Color.LightGreen
                                ' Substring(1, 2) takes the second and third characters, so ref
                                ' "X12" with Gold gives "12_G". A ref shorter than three
                                ' characters throws.
                                D = keyValue.Substring(1, 2) & "_V"
                            Case Color.Gold
                                D = keyValue.Substring(1, 2) & "_G"
                            Case Color.OrangeRed
                                D = keyValue.Substring(1, 2) & "_R"
                        End Select
                        arrayRef.Add(D)
                    Next
                    qsoColorRef = Nothing
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.WABP)

                Case tipoAward.CCA
                    For Each rowSel In gAW.GridAward.Rows
                        Application.DoEvents()
                        D = String.Empty
                        ' Any ref starting with "Z" collapses to the bare code "Z". Other refs
                        ' give "_" plus their first two characters, so "AB3" on LightGreen gives
                        ' "_AB_V".
                        If rowSel.Cells("ref").Value.ToString.StartsWith("Z") Then
                            D = "Z"
                        Else
                            D = "_" & rowSel.Cells("ref").Value.ToString.Substring(0, 2)
                        End If
                        If rowSel.Cells("callsign").Style.BackColor = Color.Cyan Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.LightGreen Or rowSel.Cells("callsign").Style.BackColor = Color.Yellow Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            D = D & "_R"
                        End If
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.CCA)

                Case tipoAward.WAHUC
                    ' Same grouping and colour merge as WASA, with the code taken from the first
                    ' two characters of the ref.
                    myTable.Columns.Add("R", GetType(System.String))
                    myTable.Columns.Add("C", GetType(System.Drawing.Color))

                    For Each rowSel In gAW.GridAward.Rows
                        Try
                            colorQSO = rowSel.Cells("callsign").Style.BackColor
                            qsoColorRef.Add(rowSel.Cells("ref").Value.ToString, colorQSO)
                        Catch ex As Exception
                        End Try
                    Next
                    ' Same rule as the WASA branch: the block runs whenever at least one ref was
                    ' read.
                    If qsoColorRef.Count > 0 Then
                        For Each rowSel In gAW.GridAward.Rows
                            myRow = myTable.NewRow()
                            myRow("R") = rowSel.Cells("ref").Value.ToString
                            myRow("C") = rowSel.Cells("callsign").Style.BackColor
                            myTable.Rows.Add(myRow)
                        Next
                        Dim My_Viewer As New DataView(myTable)
                        For Each entryColorQSO In qsoColorRef
                            My_Viewer.RowFilter = ""
                            My_Viewer.RowFilter = "R=" & CTsql(entryColorQSO.Key.ToString)
                            If My_Viewer.Count = 1 Then
                                colorQSO = CType(entryColorQSO.Value, Color)
                                Select Case colorQSO
                                    Case Color.LightGreen
                                        hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.Gold)
                                    Case Color.OrangeRed
                                        hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.OrangeRed)
                                End Select
                            ElseIf My_Viewer.Count = 2 Then
                                Dim uno As Drawing.Color = CType(My_Viewer.Item(0)(1), Drawing.Color)
                                Dim due As Color = CType(My_Viewer.Item(1)(1), Color)
                                If uno = Color.LightGreen And due = Color.LightGreen Then
                                    hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.LightGreen)
                                Else
                                    hashQSLCbyColor.Add(entryColorQSO.Key.ToString, Color.Gold)
                                End If

                            End If

                        Next
                    End If

                    For Each entryColorQSO In hashQSLCbyColor

                        colorQSO = CType(entryColorQSO.Value, Color)
                        keyValue = entryColorQSO.Key.ToString
                        Select Case colorQSO
                            Case Color.LightGreen
                                ' For example, ref "AB7" with LightGreen gives "AB_V"; a ref
                                ' shorter than two characters throws.
                                D = keyValue.Substring(0, 2) & "_V"
                            Case Color.Gold
                                D = keyValue.Substring(0, 2) & "_G"
                            Case Color.OrangeRed
                                D = keyValue.Substring(0, 2) & "_R"

                        End Select
                        arrayRef.Add(D)
                    Next
                    qsoColorRef = Nothing
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.WAHUC)

                Case tipoAward.ROMANIA
                    For Each rowSel In gAW.GridAward.Rows
                        Application.DoEvents()
                        D = String.Empty
                        ' D starts empty and is set only for the four handled colours, so a row of
                        ' any other colour adds an empty string to arrayRef.
                        If rowSel.Cells("callsign").Style.BackColor = Color.Cyan Then
                            D = rowSel.Cells("ref").Value.ToString.Substring(0, 2) & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.LightGreen Or rowSel.Cells("callsign").Style.BackColor = Color.Yellow Then
                            D = rowSel.Cells("ref").Value.ToString.Substring(0, 2) & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            D = rowSel.Cells("ref").Value.ToString.Substring(0, 2) & "_R"
                        End If
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.ROMANIA)

                Case tipoAward.ATDA
                    For Each rowSel In gAW.GridAward.Rows
                        Application.DoEvents()
                        ' Val reads the leading numeric part of the ref, so "007" gives "_7" and a
                        ' ref with no leading digits gives "_0".
                        D = "_" & Val(rowSel.Cells("ref").Value.ToString)
                        If rowSel.Cells("callsign").Style.BackColor = Color.Cyan Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.LightGreen Or rowSel.Cells("callsign").Style.BackColor = Color.Yellow Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            D = D & "_R"
                        End If
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.ATDA)

                Case tipoAward.OK_COUNTIES_AWARD
                    For Each rowSel In gAW.GridAward.Rows
                        Application.DoEvents()
                        D = rowSel.Cells("ref").Value.ToString
                        ' Unlike the other row-by-row branches, Cyan gets its own "_C" suffix
                        ' instead of sharing "_V".
                        If rowSel.Cells("callsign").Style.BackColor = Color.Cyan Then
                            D = D & "_C"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.LightGreen Or rowSel.Cells("callsign").Style.BackColor = Color.Yellow Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            D = D & "_R"
                        End If
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.OK_COUNTIES_AWARD)

                Case tipoAward.SLOVENSKO
                    For Each rowSel In gAW.GridAward.Rows
                        Application.DoEvents()
                        ' The full ref is the code, followed by "_V" or "_R" under the shared
                        ' colour rule.
                        D = rowSel.Cells("ref").Value.ToString
                        If rowSel.Cells("callsign").Style.BackColor = Color.Cyan Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.LightGreen Or rowSel.Cells("callsign").Style.BackColor = Color.Yellow Then
                            D = D & "_V"
                        ElseIf rowSel.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            D = D & "_R"
                        End If
                        arrayRef.Add(D)
                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.SLOVENSKO)

            End Select
            ' If MyAward matches no case, arrayRef stays empty and Mappa is not set here, so the
            ' lines below use whatever Mappa already holds. If that is Nothing, the empty Catch
            ' ends the method.
            rowSel = Nothing
            'Qui carichiamo la mappa

            Mappa.Dock = DockStyle.Fill
            ' The control is docked and placed on TabMaps before LoadMaps receives the full code
            ' list.
            TabMaps.Controls.Add(Mappa)
            Mappa.LoadMaps(arrayRef)

        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
