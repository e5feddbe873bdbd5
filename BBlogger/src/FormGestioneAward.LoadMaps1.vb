' Builds a coloured map of award progress from the rows already shown in gAW.GridAward. LoadMaps1
' walks the grid once and turns each row into a string key. The key joins a region code, taken
' from the row's reference or entity text, with a colour word (verde, giallo, rosso, bianco)
' chosen from cell background colours. MyAward decides both the key format and which UCMap layout
' goes into the shared Mappa field. The keys are gathered in an ArrayList, and the map control is
' docked into TabMaps and given that list.
Imports System.Data.OleDb
Imports BBlogger.ClassAward
Imports BBMaps1
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    'DICHIARAZIONI

#Region " Maps 1 "
    ''' <summary>
    ''' The grid must already be filled and coloured before this runs, because the colours are read
    ''' back from the cell styles. MyMAP keeps the grid's row order. For each award type there is at
    ''' most one string per row.
    ''' </summary>
    Private Sub LoadMaps1()
        'HO una griglia piena di dati 
        'analizzo la griglia e capisco di che award si tratta
        'carico le info in un datatableVARI
        'invio il datatable al control carta

        Try
            'leggo il tipo di award
            Dim MyMAP As New ArrayList
            Dim myREF As String = String.Empty
            Dim row As DataGridViewRow
            Dim idEntry As Boolean = False
            ' TabMaps is added to TabControl1 each time this method runs, before the map control
            ' exists.
            TabControl1.TabPages.Add(TabMaps)
            ' Each branch ends by assigning Mappa a UCMap of the matching layout, so the steps
            ' after the Select use whichever control the branch made.
            Select Case MyAward
                Case tipoAward.WAIP
                    'Devo individuare il PAESE
                    'prendi il paese dalla reference
                    'se contiene VERDE
                    For Each row In gAW.GridAward.Rows
                        ' DoEvents on every row keeps the form responsive on large grids, but it
                        ' also lets other UI events run in the middle of the scan.
                        Application.DoEvents()
                        myREF = ""
                        ' Takes the two characters right after the first "[", so "Abc [XY]" gives
                        ' "XY". If there is no "[", IndexOf returns -1 and the first two
                        ' characters are taken instead. Text too short for the span throws.
                        myREF = row.Cells("ref").Value.ToString.Substring(row.Cells("ref").Value.ToString.IndexOf("[") + 1, 2)

                        ' In MIXED mode the ref cell Tag decides the colour: "Y" gives verde and
                        ' any other Tag gives rosso. Otherwise the callsign cell background
                        ' decides.
                        If CmbAward.Text.Contains("MIXED") Then
                            If row.Cells("ref").Tag = "Y" Then
                                myREF = myREF & "verde"
                            Else
                                myREF = myREF & "rosso"
                            End If
                        Else
                            ' LightGreen, Yellow and Cyan all count as verde here. Any other
                            ' callsign colour leaves the key with no colour word, and the key is
                            ' still added.
                            If (row.Cells("callsign").Style.BackColor = Color.LightGreen) Or (row.Cells("callsign").Style.BackColor = Color.Yellow) Then
                                myREF = myREF & "verde"
                            ElseIf row.Cells("callsign").Style.BackColor = Color.Cyan Then
                                myREF = myREF & "verde"
                            ElseIf row.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                                myREF = myREF & "rosso"
                            End If
                        End If
                        MyMAP.Add(myREF)
                    Next

                    ' WAIP keys are bare two-character codes plus a colour, which is the format
                    ' this layout gets.
                    Mappa = New UCMap(UCMap.tipoAward.WAIP)

                Case tipoAward.WAZ
                    'PAESE/ZONA
                    'verde se c'è una cella verde per paese/zona
                    'giallo
                    'rosso
                    Dim MyZone As String = String.Empty


                    For Each row In gAW.GridAward.Rows
                        Application.DoEvents()
                        myREF = ""
                        ' The zone is padded to two characters, so zone 5 becomes "05" and the key
                        ' "z05verde".
                        MyZone = row.Cells("waz").Value
                        If MyZone.Length < 2 Then
                            MyZone = "0" & MyZone
                        End If

                        'cerco se c'è una cella verde per questo cq zone
                        idEntry = False
                        ' The colour passes run in priority order: Cyan, then LightGreen, then
                        ' Yellow, then OrangeRed. Each pass looks at every visible, non-empty cell
                        ' in the row and stops at the first match, so one cyan cell outranks any
                        ' number of red ones.
                        For Each celletta As DataGridViewCell In row.Cells

                            If Not celletta.Value Is Nothing And celletta.Style.BackColor = Color.Cyan And celletta.Visible = True Then
                                idEntry = True
                                myREF = "z" & MyZone & "verde"
                                Exit For
                            End If

                        Next
                        ' LightGreen is checked only when no Cyan cell was found, and it gives the
                        ' same verde as Cyan.
                        If idEntry = False Then
                            For Each celletta As DataGridViewCell In row.Cells

                                If Not celletta.Value Is Nothing And celletta.Style.BackColor = Color.LightGreen And celletta.Visible = True Then
                                    idEntry = True
                                    myREF = "z" & MyZone & "verde"
                                    Exit For
                                End If

                            Next
                        End If
                        ' Yellow is the only colour that gives giallo for WAZ, and it is reached
                        ' only when no green-type cell is present.
                        If idEntry = False Then
                            For Each celletta As DataGridViewCell In row.Cells

                                If Not celletta.Value Is Nothing And celletta.Style.BackColor = Color.Yellow And celletta.Visible = True Then
                                    idEntry = True
                                    myREF = "z" & MyZone & "giallo"
                                    Exit For
                                End If

                            Next
                        End If
                        ' Red is reached only when none of the three earlier colours matched any
                        ' visible cell in the row.
                        If idEntry = False Then
                            For Each celletta As DataGridViewCell In row.Cells

                                If Not celletta.Value Is Nothing And celletta.Style.BackColor = Color.OrangeRed And celletta.Visible = True Then
                                    myREF = "z" & MyZone & "rosso"
                                    Exit For
                                End If

                            Next
                        End If
                        ' A row with no coloured, visible, non-empty cell adds nothing. Most other
                        ' award types add a key even when no colour word was appended.
                        If myREF <> "" Then
                            MyMAP.Add(myREF)
                        End If
                    Next

                    Mappa = New UCMap(UCMap.tipoAward.WAZ)

                Case tipoAward.WAS
                    'Devo individuare il STATO
                    'prendi lo STATO dalla reference
                    'se contiene VERDE
                    'rosso se contiene ROSSO

                    For Each row In gAW.GridAward.Rows
                        Application.DoEvents()
                        myREF = ""
                        ' WAS keys are "W_" plus the two characters after "[". Unlike WAIP, Yellow
                        ' maps to giallo here.
                        myREF = "W_" & row.Cells("ref").Value.ToString.Substring(row.Cells("ref").Value.ToString.IndexOf("[") + 1, 2)
                        ' Only the callsign cell's colour is checked, not the rest of the row.
                        If row.Cells("callsign").Style.BackColor = Color.Cyan Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.LightGreen Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.Yellow Then
                            myREF = myREF & "giallo"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            myREF = myREF & "rosso"
                        End If
                        MyMAP.Add(myREF)
                    Next

                    Mappa = New UCMap(UCMap.tipoAward.WAS)


                Case tipoAward.TRIPLE_PLAY_WAS
                    'Devo individuare il STATO
                    'prendi lo STATO dalla reference
                    'se contiene VERDE
                    'rosso se contiene ROSSO
                    'bianco se contiene solo bianco

                    Dim ContRosso As Integer = 0
                    Dim ContGiallo As Integer = 0
                    For Each row In gAW.GridAward.Rows
                        Application.DoEvents()
                        myREF = ""
                        ' Both counters are reset for each row, so every state is judged only on
                        ' its own visible cells.
                        ContRosso = 0
                        ContGiallo = 0
                        ' The state code comes from the entity column instead of ref, using the
                        ' same two-characters-after-"[" rule.
                        myREF = "W_" & row.Cells("entity").Value.ToString.Substring(row.Cells("entity").Value.ToString.IndexOf("[") + 1, 2)
                        For Each celletta As DataGridViewCell In row.Cells
                            If celletta.Visible = True Then
                                If celletta.Style.BackColor = Color.OrangeRed Then
                                    ContRosso += 1
                                ElseIf celletta.Style.BackColor = Color.Yellow Then
                                    ContGiallo += 1
                                End If
                            End If
                        Next

                        ' Worked cases: 2 red and 0 yellow gives rosso. Exactly 3 yellow gives
                        ' verde whatever the red count. 1, 2 or 4+ yellow gives giallo. No red and
                        ' no yellow gives bianco.
                        If ContRosso > 0 And ContGiallo = 0 Then
                            myREF = myREF & "rosso"
                        ElseIf ContGiallo = 3 Then
                            myREF = myREF & "verde"
                        ElseIf ContGiallo >= 1 And ContRosso >= 0 Then
                            myREF = myREF & "giallo"
                        Else
                            myREF = myREF & "bianco"
                        End If

                        MyMAP.Add(myREF)
                    Next

                    ' Triple Play reuses the WAS layout, which is why its keys use the same "W_"
                    ' prefix.
                    Mappa = New UCMap(UCMap.tipoAward.WAS)

                Case tipoAward.DPF

                    For Each row In gAW.GridAward.Rows
                        Application.DoEvents()
                        myREF = ""
                        ' TraslateDPF turns the ref text into the key prefix, and that result is
                        ' used unchanged before the colour word.
                        myREF = TraslateDPF(row.Cells("ref").Value.ToString)

                        If row.Cells("callsign").Style.BackColor = Color.Cyan Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.LightGreen Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            myREF = myREF & "rosso"
                        End If
                        MyMAP.Add(myREF)
                    Next

                    Mappa = New UCMap(UCMap.tipoAward.Districts_of_Finland)

                Case tipoAward.DDFM
                    For Each row In gAW.GridAward.Rows
                        Application.DoEvents()
                        myREF = ""
                        ' Takes up to two characters after "[" and trims a trailing "]". So "[7]"
                        ' gives "7]", then "7", then "07", and finally "_07" after the next step.
                        myREF = row.Cells("ref").Value.ToString.Substring(row.Cells("ref").Value.ToString.IndexOf("[") + 1, 2).TrimEnd("]"c)
                        ' Padding makes one- and two-digit references produce keys of the same
                        ' width.
                        If myREF.Length < 2 Then
                            myREF = "0" & myREF
                        End If
                        myREF = "_" & myREF
                        If row.Cells("callsign").Style.BackColor = Color.Cyan Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.LightGreen Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            myREF = myREF & "rosso"
                        End If
                        MyMAP.Add(myREF)
                    Next

                    ' DDFM keys in the "_NN" form are drawn on the layout chosen by
                    ' Chinese_Municipalities.
                    Mappa = New UCMap(UCMap.tipoAward.Chinese_Municipalities)

                Case tipoAward.WABRA

                    For Each row In gAW.GridAward.Rows
                        Application.DoEvents()
                        myREF = ""
                        ' TraslateWABRA supplies the key prefix, and the same
                        ' Cyan/LightGreen/OrangeRed rule then adds the colour.
                        myREF = TraslateWABRA(row.Cells("ref").Value.ToString)

                        If row.Cells("callsign").Style.BackColor = Color.Cyan Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.LightGreen Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            myREF = myREF & "rosso"
                        End If
                        MyMAP.Add(myREF)
                    Next

                    Mappa = New UCMap(UCMap.tipoAward.WABRA)

                Case tipoAward.TRA
                    For Each row In gAW.GridAward.Rows
                        Application.DoEvents()
                        myREF = ""
                        ' TRA uses the same pattern, with TraslateTRA producing the prefix from
                        ' the ref text.
                        myREF = TraslateTRA(row.Cells("ref").Value.ToString)

                        If row.Cells("callsign").Style.BackColor = Color.Cyan Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.LightGreen Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            myREF = myREF & "rosso"
                        End If
                        MyMAP.Add(myREF)
                    Next

                    Mappa = New UCMap(UCMap.tipoAward.TRA)

                Case tipoAward.WAU
                    For Each row In gAW.GridAward.Rows
                        Application.DoEvents()
                        myREF = ""
                        ' WAU keys put "ur_" in front of the whole ref text, with no bracket
                        ' extraction.
                        myREF = "ur_" & row.Cells("ref").Value.ToString

                        If row.Cells("callsign").Style.BackColor = Color.Cyan Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.LightGreen Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            ' The check runs before any colour word is appended. Only the key
                            ' "ur_VI" takes "rossa" instead of "rosso" when red.
                            If myREF = "ur_VI" Then
                                myREF = myREF & "rossa"
                            Else
                                myREF = myREF & "rosso"
                            End If
                        End If
                        MyMAP.Add(myREF)
                    Next

                    Mappa = New UCMap(UCMap.tipoAward.WAU)

                Case tipoAward.H26
                    For Each row In gAW.GridAward.Rows
                        Application.DoEvents()
                        myREF = ""
                        ' Every "H-" in the ref becomes "hb_", so "H-12" gives "hb_12" before the
                        ' colour word.
                        myREF = row.Cells("ref").Value.ToString.Replace("H-", "hb_")
                        If row.Cells("callsign").Style.BackColor = Color.Cyan Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.LightGreen Then
                            myREF = myREF & "verde"
                        ElseIf row.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            myREF = myREF & "rosso"
                        End If
                        MyMAP.Add(myREF)
                    Next

                    Mappa = New UCMap(UCMap.tipoAward.H26)

            End Select
            row = Nothing
            ' Docking with Fill makes the map take up the whole tab page.
            Mappa.Dock = DockStyle.Fill
            TabMaps.Controls.Add(Mappa)
            ' LoadMaps gets the finished list only after the control is sited in TabMaps, so the
            ' keys reach a control that is already on the form.
            Mappa.LoadMaps(MyMAP)

        Catch ex As Exception
        End Try

    End Sub
#End Region


End Class
