' Builds the map tab of the award form from the award grid. Each of the three loaders adds TabMaps
' to TabControl1, then walks gAW.GridAward row by row. For each row it turns the "ref" cell, plus
' the background colour of the "callsign" cell, into a code string and collects the codes in an
' ArrayList. It then creates a map control in the shared field Mappa, docks it in TabMaps and only
' then hands it the list through LoadMaps. The Resize handler reads Mappa's height and image
' height to set the zoom of every map control it can cast, and TraslateDPF maps region names to
' lowercase prefixes.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "Funzioni dedicate Mappa"

    ''' <summary>
    ''' MyAward picks how each ref is reshaped and which BBMaps4.UCMap kind is built. Colour
    ''' suffixes are "_V" for Cyan, LightGreen or Yellow (Cyan gives "_C" only for
    ''' OK_COUNTIES_AWARD) and "_R" for OrangeRed. If MyAward matches none of the five cases, no new
    ''' control is made and the steps after the Select work on whatever Mappa already held.
    ''' </summary>
    Private Sub LoadMaps5()

        Try
            Dim aMuniCui As New ArrayList
            Dim sCodice As String = String.Empty
            Dim myRow As DataGridViewRow
            Dim MyProv As String = String.Empty
            Dim htProvinceCode As New Hashtable
            Dim htMyData As New Hashtable
            Dim tabella As New DataTable
            Dim MyDdI As String

            'Aggiungo le pagine
            TabControl1.TabPages.Add(TabMaps)

            ' The five branches share one loop shape and differ only in how the ref text is turned
            ' into the base code and in the map kind built afterwards.
            Select Case MyAward
                Case ClassAward.tipoAward.ROMANIA
                    For Each myRow In gAW.GridAward.Rows
                        ' DoEvents keeps the form painting during long grids, but it also lets
                        ' other events, such as Resize, run while the list is only half built.
                        System.Windows.Forms.Application.DoEvents()

                        ' The reset is needed because this branch only assigns sCodice inside the
                        ' colour tests, so a row with any other colour adds an empty string.
                        sCodice = String.Empty

                        If myRow.Cells("callsign").Style.BackColor = Color.Cyan Then
                            ' Only the first two characters of ref are kept, so "AB12" with a Cyan
                            ' callsign yields "AB_V". A ref shorter than two characters throws,
                            ' and the Catch below then aborts the whole load.
                            sCodice = myRow.Cells("ref").Value.ToString.Substring(0, 2) & "_V"
                        ElseIf myRow.Cells("callsign").Style.BackColor = Color.LightGreen Or myRow.Cells("callsign").Style.BackColor = Color.Yellow Then
                            sCodice = myRow.Cells("ref").Value.ToString.Substring(0, 2) & "_V"
                        ElseIf myRow.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            sCodice = myRow.Cells("ref").Value.ToString.Substring(0, 2) & "_R"
                        End If

                        aMuniCui.Add(sCodice)

                    Next

                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.ROMANIA)
                Case ClassAward.tipoAward.ATDA
                    For Each myRow In gAW.GridAward.Rows
                        System.Windows.Forms.Application.DoEvents()

                        ' Val reads the leading number and drops any padding, so "007" becomes
                        ' "_7". A ref with no leading digits becomes "_0".
                        sCodice = "_" & Val(myRow.Cells("ref").Value.ToString)

                        If myRow.Cells("callsign").Style.BackColor = Color.Cyan Then
                            sCodice &= "_V"
                        ElseIf myRow.Cells("callsign").Style.BackColor = Color.LightGreen Or myRow.Cells("callsign").Style.BackColor = Color.Yellow Then
                            sCodice &= "_V"
                        ElseIf myRow.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            sCodice &= "_R"
                        End If

                        aMuniCui.Add(sCodice)

                    Next

                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.ATDA)
                Case ClassAward.tipoAward.OK_COUNTIES_AWARD
                    For Each myRow In gAW.GridAward.Rows
                        System.Windows.Forms.Application.DoEvents()

                        ' Unlike the other branches, Cyan here yields "_C", so a Cyan row with ref
                        ' "XY" gives "XY_C" while a LightGreen one gives "XY_V".
                        sCodice = myRow.Cells("ref").Value.ToString

                        If myRow.Cells("callsign").Style.BackColor = Color.Cyan Then
                            sCodice &= "_C"
                        ElseIf myRow.Cells("callsign").Style.BackColor = Color.LightGreen Or myRow.Cells("callsign").Style.BackColor = Color.Yellow Then
                            sCodice &= "_V"
                        ElseIf myRow.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            sCodice &= "_R"
                        End If
                        aMuniCui.Add(sCodice)
                    Next

                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.OK_COUNTIES_AWARD)
                Case ClassAward.tipoAward.SLOVENSKO

                    For Each myRow In gAW.GridAward.Rows
                        System.Windows.Forms.Application.DoEvents()

                        ' The full ref text is used unchanged. A row whose colour matches none of
                        ' the tests adds the bare ref.
                        sCodice = myRow.Cells("ref").Value.ToString

                        If myRow.Cells("callsign").Style.BackColor = Color.Cyan Then
                            sCodice &= "_V"
                        ElseIf myRow.Cells("callsign").Style.BackColor = Color.LightGreen Or myRow.Cells("callsign").Style.BackColor = Color.Yellow Then
                            sCodice &= "_V"
                        ElseIf myRow.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            sCodice &= "_R"
                        End If

                        aMuniCui.Add(sCodice)

                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.SLOVENSKO)

                Case ClassAward.tipoAward.LDK

                    For Each myRow In gAW.GridAward.Rows
                        System.Windows.Forms.Application.DoEvents()

                        ' The square brackets are stripped, so "[AB]" with an OrangeRed callsign
                        ' becomes "AB_R".
                        sCodice = myRow.Cells("ref").Value.ToString.Replace("[", "")
                        sCodice = sCodice.Replace("]", "")

                        If myRow.Cells("callsign").Style.BackColor = Color.Cyan Then
                            sCodice &= "_V"
                        ElseIf myRow.Cells("callsign").Style.BackColor = Color.LightGreen Or myRow.Cells("callsign").Style.BackColor = Color.Yellow Then
                            sCodice &= "_V"
                        ElseIf myRow.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                            sCodice &= "_R"
                        End If

                        aMuniCui.Add(sCodice)

                    Next
                    Mappa = New BBMaps4.UCMap(BBMaps4.UCMap.tipoAward.LDK)
            End Select
            myRow = Nothing

            ' The control is docked and placed in the tab before LoadMaps receives the codes, in
            ' grid order with one entry per row.
            Mappa.Dock = DockStyle.Fill
            TabMaps.Controls.Add(Mappa)
            Mappa.LoadMaps(aMuniCui)
        Catch ex As Exception
            ' Any exception, for example a Nothing ref cell, stops the load and is reported with
            ' the form's title as the caption.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' accreditati is turned into a tier code that is appended after the per-row codes, for a
    ''' BBMaps2 IDCA map.
    ''' </summary>
    Private Sub LoadMapsIDCA(ByVal accreditati As Int16)

        Try
            Dim aMuniCui As New ArrayList
            Dim sCodice As String = String.Empty
            Dim MyDistretto As String
            Dim myRow As DataGridViewRow
            Dim MyProv As String

            'Aggiungo le pagine
            TabControl1.TabPages.Add(TabMaps)

            For Each myRow In gAW.GridAward.Rows
                System.Windows.Forms.Application.DoEvents()

                sCodice = String.Empty
                ' The code is an underscore plus the first three characters of ref, so "ABC12"
                ' becomes "_ABC". A row with an unmatched colour keeps "_ABC" with no suffix.
                sCodice = "_" & myRow.Cells("ref").Value.ToString().Substring(0, 3)

                If myRow.Cells("callsign").Style.BackColor = Color.Cyan Then
                    sCodice &= "_C"
                ElseIf myRow.Cells("callsign").Style.BackColor = Color.LightGreen Or myRow.Cells("callsign").Style.BackColor = Color.Yellow Then
                    sCodice &= "_V"
                ElseIf myRow.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                    sCodice &= "_R"
                End If

                aMuniCui.Add(sCodice)

            Next

            sCodice = String.Empty

            ' The tiers run in steps of 25 from 25 upward; for example, 130 falls in 125 To 149
            ' and appends "GOL". The values 225 to 229 give "DIA" and exactly 230 gives "HR".
            Select Case accreditati
                Case 25 To 49
                    sCodice = "BAS"
                Case 50 To 74
                    sCodice = "WOO"
                Case 75 To 99
                    sCodice = "BRO"
                Case 100 To 124
                    sCodice = "SIL"
                Case 125 To 149
                    sCodice = "GOL"
                Case 150 To 174
                    sCodice = "PLA"
                Case 175 To 199
                    sCodice = "SAF"
                Case 200 To 224
                    sCodice = "EME"
                Case 225 To 229
                    sCodice = "DIA"
                Case 230
                    sCodice = "HR"
            End Select

            ' Values below 25 or above 230 match no case and leave sCodice empty, so no tier entry
            ' is added.
            If sCodice <> "" Then
                aMuniCui.Add(sCodice)
            End If

            Mappa = New BBMaps2.UCMap(BBMaps2.UCMap.tipoAward.IDCA)
            myRow = Nothing

            Mappa.Dock = DockStyle.Fill
            TabMaps.Controls.Add(Mappa)
            Mappa.LoadMaps(aMuniCui)
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' This loader uses the same tier table as LoadMapsIDCA, but keeps the whole ref and builds a
    ''' BBMaps1 DDI map. Its Catch is empty, so a failure shows no message and leaves TabMaps with
    ''' whatever was added before it.
    ''' </summary>
    Private Sub LoadMapsDDI(ByVal accreditati As Int16)

        Try
            Dim aMuniCui As New ArrayList
            Dim sCodice As String = String.Empty
            Dim MyDistretto As String
            Dim myRow As DataGridViewRow
            Dim MyProv As String

            'Aggiungo le pagine
            TabControl1.TabPages.Add(TabMaps)

            For Each myRow In gAW.GridAward.Rows
                System.Windows.Forms.Application.DoEvents()

                sCodice = String.Empty
                ' The full ref is kept, so a LightGreen row with ref "R1" adds "R1_V".
                sCodice = myRow.Cells("ref").Value.ToString()

                If myRow.Cells("callsign").Style.BackColor = Color.Cyan Then
                    sCodice &= "_C"
                ElseIf myRow.Cells("callsign").Style.BackColor = Color.LightGreen Or myRow.Cells("callsign").Style.BackColor = Color.Yellow Then
                    sCodice &= "_V"
                ElseIf myRow.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                    sCodice &= "_R"
                End If

                aMuniCui.Add(sCodice)

            Next

            sCodice = String.Empty

            Select Case accreditati
                Case 25 To 49
                    sCodice = "BAS"
                Case 50 To 74
                    sCodice = "WOO"
                Case 75 To 99
                    sCodice = "BRO"
                Case 100 To 124
                    sCodice = "SIL"
                Case 125 To 149
                    sCodice = "GOL"
                Case 150 To 174
                    sCodice = "PLA"
                Case 175 To 199
                    sCodice = "SAF"
                Case 200 To 224
                    sCodice = "EME"
                Case 225 To 229
                    sCodice = "DIA"
                Case 230
                    sCodice = "HR"
            End Select

            If sCodice <> "" Then
                aMuniCui.Add(sCodice)
            End If

            ' Mappa is assigned before it is docked and filled, so the Resize handler's later
            ' reads see this control.
            Mappa = New BBMaps1.UCMap(BBMaps1.UCMap.tipoAward.DDI)
            myRow = Nothing

            Mappa.Dock = DockStyle.Fill
            TabMaps.Controls.Add(Mappa)
            Mappa.LoadMaps(aMuniCui)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Each Try block walks TabMaps.Controls with a loop variable of one map type. A control of
    ''' another type throws an InvalidCastException, and the empty Catch simply ends that block, so
    ''' only the blocks whose type matches the controls take effect. Before any map exists, Mappa is
    ''' Nothing and every block fails quietly.
    ''' </summary>
    Private Sub FormGestioneAward_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Try
            For Each m As BBMaps.UCMap In TabMaps.Controls
                ' The zoom is Mappa's height over its image height, minus 0.1; for example, 600 /
                ' 1000 - 0.1 gives 0.5. Every control in the tab takes Mappa's ratio, not one
                ' based on its own size.
                m.nZoom = Mappa.Height / Mappa.Viewer.Image.Height - 0.1
                m.Viewer.CurZoom = m.nZoom
            Next
        Catch ex As Exception
        End Try
        Try
            For Each m As BBMaps1.UCMap In TabMaps.Controls
                m.nZoom = Mappa.Height / Mappa.Viewer.Image.Height - 0.1
                m.Viewer.CurZoom = m.nZoom
            Next
        Catch ex As Exception
        End Try
        Try
            For Each m As BBMaps2.UCMap In TabMaps.Controls
                m.nZoom = Mappa.Height / Mappa.Viewer.Image.Height - 0.1
                m.Viewer.CurZoom = m.nZoom
            Next
        Catch ex As Exception
        End Try
        Try
            For Each m As BBMaps3.UCMap In TabMaps.Controls
                m.nZoom = Mappa.Height / Mappa.Viewer.Image.Height - 0.1
                m.Viewer.CurZoom = m.nZoom
            Next
        Catch ex As Exception
        End Try
        Try
            For Each m As BBMaps4.UCMap In TabMaps.Controls
                m.nZoom = Mappa.Height / Mappa.Viewer.Image.Height - 0.1
                m.Viewer.CurZoom = m.nZoom
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The Select compares the exact uppercase text, so a name such as "Alsace" or any unknown name
    ''' returns an empty string, as do the two overseas entries.
    ''' </summary>
    Private Function TraslateDPF(ByVal arg As String) As String

        Dim MyDistretto As String = String.Empty

        Select Case arg
            Case "ALSACE"
                MyDistretto = "alsace_"
            Case "AQUITAINE"
                MyDistretto = "aquitanie_"
            Case "AUVERGNE"
                MyDistretto = "auvergne_"
            Case "BASSE-NORMANDIE"
                MyDistretto = "basse_normandie_"
            Case "BOURGOGNE"
                MyDistretto = "bourgogne_"
            Case "BRETAGNE"
                MyDistretto = "bretagne_"
            Case "CENTRE"
                MyDistretto = "centre_"
            Case "CHAMPAGNE-ARDENNES"
                MyDistretto = "champagne_ardennes_"
            Case "CORSE"
                MyDistretto = "corse_"
            Case "DEPARTEMENTS D'OUTRE-MER"
                MyDistretto = ""
            Case "FRANCHE-COMTE"
                MyDistretto = "franche_comtee_"
            Case "HAUTE-NORMANDIE"
                MyDistretto = "haute_normandie_"
            Case "ILE-DE-FRANCE"
                MyDistretto = "ile_de_france_"
            Case "LANGUEDOC-ROUSSILLON"
                MyDistretto = "languedoc_roussillon_"
            Case "LIMOUSIN"
                MyDistretto = "limousin_"
            Case "LORRAINE"
                MyDistretto = "lorraine_"
            Case "MIDI-PYRENEES"
                MyDistretto = "midi_pyrenees_"
            Case "NORD-PAS-DE-CALAIS"
                MyDistretto = "nord_pas_de_calais_"
            Case "PAYS DE LA LOIRE"
                MyDistretto = "pays_de_la_loire_"
            Case "PICARDIE"
                MyDistretto = "picardie_"
            Case "POITOU-CHARENTES"
                MyDistretto = "poitou_charentes_"
            Case "PROVENCE-ALPES-COTE-D'AZUR"
                ' The output is not a mechanical rewrite of the input: for this name the "ALPES"
                ' part is absent from the returned prefix.
                MyDistretto = "provence_cote_d_azur_"
            Case "RHONE-ALPES"
                MyDistretto = "rhone_alpes_"
            Case "TERRITOIRES D'OUTRE-MER"
                MyDistretto = ""
        End Select

        Return MyDistretto

    End Function

#End Region
End Class
