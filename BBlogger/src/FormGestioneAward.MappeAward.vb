' Turns the award grid into a list of region codes tagged with a status and hands that list to a
' map control shown on the maps tab. Both methods follow one path: add TabMaps to TabControl1,
' walk the rows of gAW.GridAward reading each row's reference text and the back colour of its
' callsign cell, build one string per entry in mG, create the map control that matches MyAward,
' dock it into TabMaps and pass it mG through LoadMaps. LoadMaps2 covers the award types drawn by
' BBMaps2, LoadMaps3 those drawn by BBMaps3. In most branches Cyan, LightGreen and Yellow give a
' "verde", "_V" or "_C" suffix and OrangeRed a "rosso" or "_R" suffix, while POLSKA first groups
' rows by reference and can also produce "giallo". Any exception ends the method silently through
' its outer Catch.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "MAPPE award"
    ''' <summary>
    ''' Handles the POLSKA, SPPA and IDCA awards; for any other MyAward value no entries are built
    ''' and Mappa is not replaced, so whatever Mappa already holds is docked and loaded with an
    ''' empty list.
    ''' </summary>
    Private Sub LoadMaps2()
        Try
            Dim mG As New ArrayList
            Dim esito As String = String.Empty
            Dim item As DataGridViewRow
            ' The tab is attached first, so a failure later in the method still leaves TabMaps in
            ' the control, just without a new map.
            TabControl1.TabPages.Add(TabMaps)
            Select Case MyAward
                Case ClassAward.tipoAward.POLSKA
                    ' mRef2 keeps one colour per distinct reference, and mREFColor receives the
                    ' final colour decided for each reference.
                    Dim mRef2 As New Hashtable
                    Dim _value As String = String.Empty
                    Dim _clrbackFinale As Color = Nothing
                    Dim _itemDataRow As DictionaryEntry = Nothing
                    Dim mREFColor As New Hashtable
                    ' dTableCount holds every grid row, duplicates included, so the DataView below
                    ' can count how often each reference occurs.
                    Dim dTableCount As DataTable = New DataTable
                    dTableCount.Columns.Add("R", GetType(System.String))
                    dTableCount.Columns.Add("C", GetType(System.Drawing.Color))
                    Dim RS As DataRow
                    For Each item In gAW.GridAward.Rows
                        Try
                            _clrbackFinale = item.Cells("callsign").Style.BackColor
                            ' Hashtable.Add raises on a duplicate key and the empty Catch swallows
                            ' it, so each reference keeps the colour of its first row; a row whose
                            ' ref value is Nothing is skipped the same way.
                            mRef2.Add(item.Cells("ref").Value.ToString, _clrbackFinale)
                        Catch ex As Exception
                        End Try
                    Next

                    ' This pass has no inner Try, so a row whose ref value is Nothing ends the
                    ' whole method through the outer Catch.
                    For Each item In gAW.GridAward.Rows
                        RS = dTableCount.NewRow()
                        RS("R") = item.Cells("ref").Value.ToString()
                        RS("C") = item.Cells("callsign").Style.BackColor
                        dTableCount.Rows.Add(RS)
                    Next
                    Dim myDataView = New DataView(dTableCount)


                    For Each _itemDataRow In mRef2
                        'conto quante volte è presente nella Grid
                        myDataView.RowFilter = ""
                        ' The reference passes through CTsql before going into the filter
                        ' expression; Item(1) of a filtered row is column C, that row's colour.
                        myDataView.RowFilter = "R=" & CTsql(_itemDataRow.Key.ToString()) & ""
                        ' The level chosen in CmbAward fixes how many rows a reference needs: 1
                        ' for BASIC, 3 for BRONZE, 7 for SILVER, 12 for GOLD; a count that does
                        ' not match the chosen level falls through to the check after this block.
                        If myDataView.Count = 1 And CmbAward.Text = "POLSKA BASIC" Then
                            _clrbackFinale = _itemDataRow.Value
                            If _clrbackFinale = Color.LightGreen Then
                                ' Under BASIC only LightGreen and OrangeRed are recorded; a single
                                ' row of any other colour gets no entry and so no map code.
                                mREFColor.Add(_itemDataRow.Key.ToString, Color.LightGreen)
                            ElseIf _clrbackFinale = Color.OrangeRed Then
                                mREFColor.Add(_itemDataRow.Key.ToString, Color.OrangeRed)
                            End If
                        ElseIf myDataView.Count = 3 And CmbAward.Text = "POLSKA BRONZE" Then
                            Dim _clrbackFinale1 As Color = myDataView(0).Item(1)
                            Dim _clrbackFinale2 As Color = myDataView(1).Item(1)
                            Dim _clrbackFinale3 As Color = myDataView(2).Item(1)
                            ' Under BRONZE a reference whose three rows are LightGreen,
                            ' LightGreen, OrangeRed gets Gold; only three LightGreen rows give
                            ' LightGreen.
                            If _clrbackFinale1 = Color.LightGreen And _clrbackFinale2 = Color.LightGreen And _clrbackFinale3 = Color.LightGreen Then
                                mREFColor.Add(_itemDataRow.Key.ToString, Color.LightGreen)
                            Else
                                mREFColor.Add(_itemDataRow.Key.ToString, Color.Gold)
                            End If
                        ElseIf myDataView.Count = 7 And CmbAward.Text = "POLSKA SILVER" Then
                            Dim _clrbackFinale1 As Color = myDataView(0).Item(1)
                            Dim _clrbackFinale2 As Color = myDataView(1).Item(1)
                            Dim _clrbackFinale3 As Color = myDataView(2).Item(1)
                            Dim _clrbackFinale4 As Color = myDataView(3).Item(1)
                            Dim _clrbackFinale5 As Color = myDataView(4).Item(1)
                            Dim _clrbackFinale6 As Color = myDataView(5).Item(1)
                            Dim _clrbackFinale7 As Color = myDataView(6).Item(1)
                            If _clrbackFinale1 = Color.LightGreen And _clrbackFinale2 = Color.LightGreen And _clrbackFinale3 = Color.LightGreen And _clrbackFinale4 = Color.LightGreen And _clrbackFinale5 = Color.LightGreen And _clrbackFinale6 = Color.LightGreen And _clrbackFinale7 = Color.LightGreen Then
                                mREFColor.Add(_itemDataRow.Key.ToString, Color.LightGreen)
                            Else
                                mREFColor.Add(_itemDataRow.Key.ToString, Color.Gold)
                            End If
                        ElseIf myDataView.Count = 12 And CmbAward.Text = "POLSKA GOLD" Then
                            Dim _clrbackFinale1 As Color = myDataView(0).Item(1)
                            Dim _clrbackFinale2 As Color = myDataView(1).Item(1)
                            Dim _clrbackFinale3 As Color = myDataView(2).Item(1)
                            Dim _clrbackFinale4 As Color = myDataView(3).Item(1)
                            Dim _clrbackFinale5 As Color = myDataView(4).Item(1)
                            Dim _clrbackFinale6 As Color = myDataView(5).Item(1)
                            Dim _clrbackFinale7 As Color = myDataView(6).Item(1)
                            Dim _clrbackFinale8 As Color = myDataView(7).Item(1)
                            Dim _clrbackFinale9 As Color = myDataView(8).Item(1)
                            Dim _clrbackFinale10 As Color = myDataView(9).Item(1)
                            Dim _clrbackFinale11 As Color = myDataView(10).Item(1)
                            Dim _clrbackFinale12 As Color = myDataView(11).Item(1)

                            If _clrbackFinale1 = Color.LightGreen And _clrbackFinale2 = Color.LightGreen And _clrbackFinale3 = Color.LightGreen And _clrbackFinale4 = Color.LightGreen And _clrbackFinale5 = Color.LightGreen And _clrbackFinale6 = Color.LightGreen And
                               _clrbackFinale7 = Color.LightGreen And _clrbackFinale8 = Color.LightGreen And _clrbackFinale9 = Color.LightGreen And _clrbackFinale10 = Color.LightGreen And _clrbackFinale11 = Color.LightGreen And _clrbackFinale12 = Color.LightGreen Then
                                mREFColor.Add(_itemDataRow.Key.ToString, Color.LightGreen)
                            Else
                                mREFColor.Add(_itemDataRow.Key.ToString, Color.Gold)
                            End If
                        End If
                        ' A reference seen more than once that no level branch recorded, such as 2
                        ' rows under BRONZE or 3 rows under GOLD, is marked OrangeRed; the
                        ' Contains guard keeps Add from raising on a key already stored. A
                        ' reference seen once under a non-BASIC level gets no entry at all.
                        If myDataView.Count > 1 And Not mREFColor.Contains(_itemDataRow.Key.ToString) Then
                            mREFColor.Add(_itemDataRow.Key.ToString, Color.OrangeRed)
                        End If
                    Next

                    ' Hashtable enumeration does not follow insertion order, so the codes reach mG
                    ' in no fixed grid order.
                    For Each _itemDataRow In mREFColor
                        Dim _clrbackFinale23 As Color = _itemDataRow.Value
                        ' Takes the single character right after the first "["; for a reference
                        ' such as "X [A]" stored as LightGreen the code becomes "sp_Averde". With
                        ' no "[", IndexOf gives -1 and the first character is used.
                        _value = _itemDataRow.Key.ToString.Substring(_itemDataRow.Key.ToString.IndexOf("[") + 1, 1)

                        ' Only the three colours stored above can occur here, so esito is set
                        ' afresh on each pass.
                        If _clrbackFinale23 = Color.LightGreen Then
                            esito = "sp_" & _value & "verde"
                        ElseIf _clrbackFinale23 = Color.Gold Then
                            esito = "sp_" & _value & "giallo"
                        ElseIf _clrbackFinale23 = Color.OrangeRed Then
                            esito = "sp_" & _value & "rosso"
                        End If
                        mG.Add(esito)
                    Next
                    mRef2 = Nothing
                    Mappa = New BBMaps2.UCMap(BBMaps2.UCMap.tipoAward.polaca)
                Case ClassAward.tipoAward.SPPA
                    For Each item In gAW.GridAward.Rows
                        ' DoEvents lets the form repaint and handle input between rows while the
                        ' grid is being read.
                        Application.DoEvents()
                        esito = String.Empty
                        ' Takes the two characters after the first "["; fewer than two characters
                        ' after it make Substring raise, which aborts the method through the outer
                        ' Catch.
                        esito = "sp_" & item.Cells("ref").Value.ToString.Substring(item.Cells("ref").Value.ToString.IndexOf("[") + 1, 2)
                        ' Cyan, LightGreen and Yellow all give "verde" and OrangeRed gives
                        ' "rosso"; any other colour leaves the bare "sp_" code in the list.
                        If item.Cells("callsign").Style.BackColor = Color.Cyan Then
                            esito &= "verde"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.LightGreen Or item.Cells("callsign").Style.BackColor = Color.Yellow Then
                            esito &= "verde"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            esito &= "rosso"
                        End If
                        mG.Add(esito)
                    Next
                    Mappa = New BBMaps2.UCMap(BBMaps2.UCMap.tipoAward.SPPA)
                Case ClassAward.tipoAward.IDCA
                    For Each item In gAW.GridAward.Rows
                        Application.DoEvents()
                        esito = String.Empty
                        ' Uses the first three characters of the reference; a shorter value raises
                        ' and aborts the method.
                        esito = "_" & item.Cells("ref").Value.ToString.Substring(0, 3)
                        ' Unlike SPPA, IDCA keeps Cyan apart as "_C", with "_V" only for
                        ' LightGreen or Yellow.
                        If item.Cells("callsign").Style.BackColor = Color.Cyan Then
                            esito &= "_C"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.LightGreen Or item.Cells("callsign").Style.BackColor = Color.Yellow Then
                            esito &= "_V"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            esito &= "_R"
                        End If
                        mG.Add(esito)
                    Next
                    Mappa = New BBMaps2.UCMap(BBMaps2.UCMap.tipoAward.idca)
            End Select
            item = Nothing
            ' The control is docked and placed in TabMaps before LoadMaps receives the list.
            Mappa.Dock = DockStyle.Fill
            TabMaps.Controls.Add(Mappa)
            Mappa.LoadMaps(mG)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as LoadMaps2 for the C19D, CDM, RUSSIA, WACE, USA_CA and EURA awards, with the map
    ''' created from BBMaps3; each branch adds one string per grid row, duplicates included, since
    ''' none groups references.
    ''' </summary>
    Private Sub LoadMaps3()
        Try
            Dim mG As New ArrayList
            Dim esito As String = String.Empty
            Dim item As DataGridViewRow
            TabControl1.TabPages.Add(TabMaps)
            Select Case MyAward
                Case ClassAward.tipoAward.C19D
                    For Each item In gAW.GridAward.Rows
                        Application.DoEvents()
                        esito = String.Empty
                        ' TraslateC19D turns the reference into the code prefix, and the colour
                        ' suffix is appended to whatever it returns.
                        esito = TraslateC19D(item.Cells("ref").Value.ToString)
                        If item.Cells("callsign").Style.BackColor = Color.Cyan Then
                            esito &= "verde"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.LightGreen Or item.Cells("callsign").Style.BackColor = Color.Yellow Then
                            esito &= "verde"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            esito &= "rosso"
                        End If
                        mG.Add(esito)
                    Next

                    Mappa = New BBMaps3.UCMap(BBMaps3.UCMap.tipoAward.italy19dx)
                Case ClassAward.tipoAward.CDM
                    For Each item In gAW.GridAward.Rows
                        Application.DoEvents()
                        esito = String.Empty
                        ' Builds the code from the descr cell rather than ref, with every "/"
                        ' removed.
                        esito = "cdm_" & item.Cells("descr").Value.ToString.Replace("/", "")
                        ' Any code containing "YU" is replaced whole by "cdm_4O" before the suffix
                        ' is added, so all such rows produce the same code.
                        If esito.Contains("YU") Then esito = "cdm_4O"
                        If item.Cells("callsign").Style.BackColor = Color.Cyan Then
                            esito &= "verde"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.LightGreen Or item.Cells("callsign").Style.BackColor = Color.Yellow Then
                            esito &= "verde"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            esito &= "rosso"
                        End If
                        mG.Add(esito)
                    Next

                    Mappa = New BBMaps3.UCMap(BBMaps3.UCMap.tipoAward.CDM)
                Case ClassAward.tipoAward.RUSSIA
                    For Each item In gAW.GridAward.Rows
                        Application.DoEvents()
                        esito = String.Empty
                        ' Takes the two characters after the first "-", or the first two
                        ' characters when there is no "-"; a reference "AB-CD1" gives "ua_CD".
                        esito = "ua_" & item.Cells("ref").Value.ToString.Substring(item.Cells("ref").Value.ToString.IndexOf("-") + 1, 2)
                        If item.Cells("callsign").Style.BackColor = Color.Cyan Then
                            esito &= "verde"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.LightGreen Or item.Cells("callsign").Style.BackColor = Color.Yellow Then
                            esito &= "verde"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            esito &= "rosso"
                        End If
                        mG.Add(esito)
                    Next

                    Mappa = New BBMaps3.UCMap(BBMaps3.UCMap.tipoAward.russia)
                Case ClassAward.tipoAward.WACE
                    For Each item In gAW.GridAward.Rows
                        Application.DoEvents()
                        esito = String.Empty
                        ' TraslateWACE supplies the code prefix in the same way as TraslateC19D
                        ' above.
                        esito = TraslateWACE(item.Cells("ref").Value.ToString)
                        If item.Cells("callsign").Style.BackColor = Color.Cyan Then
                            esito &= "verde"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.LightGreen Or item.Cells("callsign").Style.BackColor = Color.Yellow Then
                            esito &= "verde"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            esito &= "rosso"
                        End If
                        mG.Add(esito)
                    Next
                    Mappa = New BBMaps3.UCMap(BBMaps3.UCMap.tipoAward.WACE)
                Case ClassAward.tipoAward.USA_CA
                    For Each item In gAW.GridAward.Rows
                        Application.DoEvents()
                        esito = String.Empty
                        ' The code comes from the Tag of the descr cell, not its Value; a Nothing
                        ' Tag concatenated with & yields just "_".
                        esito = "_" & item.Cells("descr").Tag
                        ' Here Cyan maps to "_V" like LightGreen and Yellow, not to "_C" as in
                        ' EURA and IDCA.
                        If item.Cells("callsign").Style.BackColor = Color.Cyan Then
                            esito &= "_V"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.LightGreen Or item.Cells("callsign").Style.BackColor = Color.Yellow Then
                            esito &= "_V"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            esito &= "_R"
                        End If
                        mG.Add(esito)
                    Next
                    Mappa = New BBMaps3.UCMap(BBMaps3.UCMap.tipoAward.usaca)
                Case ClassAward.tipoAward.EURA
                    For Each item In gAW.GridAward.Rows
                        Application.DoEvents()
                        esito = String.Empty
                        ' Replaces "EURA-" with "E", so "EURA-05" becomes "E05" and a LightGreen
                        ' row gives "E05_V".
                        esito = item.Cells("ref").Value.ToString.Replace("EURA-", "E")
                        If item.Cells("callsign").Style.BackColor = Color.Cyan Then
                            esito &= "_C"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.LightGreen Or item.Cells("callsign").Style.BackColor = Color.Yellow Then
                            esito &= "_V"
                        ElseIf item.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            esito &= "_R"
                        End If
                        mG.Add(esito)
                    Next
                    Mappa = New BBMaps3.UCMap(BBMaps3.UCMap.tipoAward.euracca)
            End Select
            item = Nothing
            Mappa.Dock = DockStyle.Fill
            TabMaps.Controls.Add(Mappa)
            ' LoadMaps gets the list only after the new control is in TabMaps, matching the order
            ' used in LoadMaps2.
            Mappa.LoadMaps(mG)
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
