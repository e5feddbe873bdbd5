''' <summary>
''' Info button shown next to an award total. On click it builds a Hashtable of reference to "QSO
''' id|value" for the selected count and raises ButtonClick. The grid is read by cell colour and
''' Tag. TotQslAcc counts Cyan; TotQslNotAcc counts LightGreen, Yellow or Plum where no Cyan is
''' present; TotQslN falls back to OrangeRed cells. A Tag of Y marks a confirmation.
''' </summary>
Public Class UCinfoaward

    ''' <summary>
    ''' Selects which count is listed: collected, missing, confirmed, unconfirmed, credited, or
    ''' confirmed but not credited.
    ''' </summary>
    Private nType As ClassAward.TipoCalcoloAward
    ''' <summary>
    ''' Award type chosen at construction, CUSTOMIZE when the caller passes none. Besides routing
    ''' the click, the builders read it again. DettagliDXCCMode tests it for DXCC_DIAMOND_CHALLENGE,
    ''' and DettagliCUSTOM tests it for TOP_LIST and WABP. DettagliCUSTOMER_DATA uses it for the
    ''' WAB_DX, WAIP and WAS rules, for the flag-setting awards and to pick a reference loader.
    ''' </summary>
    Private nAward As ClassAward.tipoAward
    ''' <summary>
    ''' The grid is read at click time, not at construction, so the colours and Tags seen are those
    ''' present when the button is pressed. Builders read it with no Nothing check and look cells up
    ''' by column name: pfx, entity, codedxcc, callsign, ID, wpx, waz, cont or ref. The grid must
    ''' carry every name its builder uses.
    ''' </summary>
    Private nVista As DataGridView
    ''' <summary>
    ''' Band filter. Tutte means any band; any other value must equal a grid column Name.
    ''' </summary>
    Private nColonna As ClassAward.NomiColonne
    ''' <summary>
    ''' The caller's own table, never read or changed here. It is only passed back through
    ''' ButtonClick on the pass-through paths, and it is Nothing there if the caller supplied none.
    ''' </summary>
    Private nTable As Hashtable
    ''' <summary>
    ''' Returned as TESTO on the pass-through paths. DettagliCUSTOMER_DATA also compares it with
    ''' fixed strings such as "HF PHONE" to pick the WAB_DX band and mode pair, so it must match
    ''' that text exactly, case and spacing included.
    ''' </summary>
    Private nTitle As String
    ''' <summary>
    ''' Empty unless the caller supplies it. It is handed unchanged as the second argument to
    ''' GetDataTableIota when the missing-reference list is built for IOTA, and it is read nowhere
    ''' else.
    ''' </summary>
    Private nFiltroWAC As String

    ''' <summary>
    ''' RESULT maps each reference to "QSO id|value", or to "|" when there is no QSO to show. TESTO
    ''' is the label text, or the constructor title on pass-through paths. MenuExp and MenuResCred
    ''' are set only by DettagliCUSTOMER_DATA.
    ''' </summary>
    Public Event ButtonClick(ByVal RESULT As Hashtable, ByVal TESTO As String, ByVal MenuExp As Boolean, ByVal MenuResCred As Boolean)

    ''' <summary>
    ''' Vista is required by every builder. Htable and title are handed back unchanged on
    ''' pass-through paths, and title also selects the WAB_DX band and mode pair. FiltroWac is
    ''' passed only to the IOTA reference loader.
    ''' </summary>
    Public Sub New(ByVal ParType As ClassAward.TipoCalcoloAward, ByVal Colonna As ClassAward.NomiColonne, Optional ByVal Vista As DataGridView = Nothing, Optional ByVal Award As ClassAward.tipoAward = ClassAward.tipoAward.CUSTOMIZE, Optional ByVal Htable As Hashtable = Nothing, Optional ByVal title As String = "", Optional ByVal FiltroWac As String = "")

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        nType = ParType
        ' The constructor only stores its arguments. Nothing is computed until the button is
        ' clicked, so each click rebuilds its table from the grid as it is at that moment, and a
        ' later click after the grid changes gives a different list.
        nVista = Vista
        nAward = Award
        nColonna = Colonna
        nTitle = title
        nTable = Htable
        nFiltroWAC = FiltroWac

    End Sub

    ''' <summary>
    ''' Chooses a detail builder by award type. Each builder raises ButtonClick itself.
    ''' </summary>
    Private Sub BtnInfoAW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnInfoAW.Click
        ' Each award type is named in at most one Case. A type that appears in none of the lists
        ' falls to Case Else, which hands back the caller's table and title and then shows a
        ' message.
        Select Case nAward
            ' These two share a grid layout with one row per entity and a pfx column. Band columns
            ' follow pfx, and each band pairs with an ID column whose name GetIdQSO supplies.
            Case ClassAward.tipoAward.CQ_DX, ClassAward.tipoAward.DXCC_MIXED
                DettagliDXCCMixed()
            ' The per-mode DXCC awards, Diamond Challenge included, use a layout with one callsign
            ' and one ID per row rather than per-band cells.
            Case ClassAward.tipoAward.DXCC_PHONE, ClassAward.tipoAward.DXCC_CW, ClassAward.tipoAward.DXCC_RTTY, ClassAward.tipoAward.DXCC_SAT, ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                DettagliDXCCMode()
            ' WPX is keyed by the wpx column and reads status only from the callsign cell, with no
            ' band columns.
            Case ClassAward.tipoAward.WPX
                DettagliWPX()
            ' WAZ and WAC follow the DXCC Mixed band layout. They use the waz or cont column as
            ' both the key and the band boundary, in place of entity and pfx.
            Case ClassAward.tipoAward.WAZ
                DettagliWAZ()
            Case ClassAward.tipoAward.WAC
                DettagliWAC()
            ' TOP_LIST alone uses the builder whose confirmation rules count rows per reference.
            Case ClassAward.tipoAward.TOP_LIST
                DettagliCUSTOM()
            ' These awards use a reference grid with a ref column. DettagliCUSTOMER_DATA is the
            ' only builder that can raise MenuExp or MenuResCred as True, and the only one that
            ' loads a full reference list from ClassAward for the missing count.
            Case ClassAward.tipoAward.CUSTOMIZE, ClassAward.tipoAward.BCA, ClassAward.tipoAward.CCA, ClassAward.tipoAward.C19D, ClassAward.tipoAward.CANADAWARD, ClassAward.tipoAward.CASHOTA, ClassAward.tipoAward.CCC, ClassAward.tipoAward.CDM, ClassAward.tipoAward.CISA, ClassAward.tipoAward.CORA, ClassAward.tipoAward.COTA_RUSSIA, ClassAward.tipoAward.DAI, ClassAward.tipoAward.DAI_VFOA, ClassAward.tipoAward.DAV, ClassAward.tipoAward.DCE, ClassAward.tipoAward.DCI, ClassAward.tipoAward.DCIN, ClassAward.tipoAward.DCS, ClassAward.tipoAward.DDFM, ClassAward.tipoAward.DDI, ClassAward.tipoAward.DIA, ClassAward.tipoAward.DIE, ClassAward.tipoAward.DIEI, ClassAward.tipoAward.DFCF, ClassAward.tipoAward.DIFM, ClassAward.tipoAward.DME, ClassAward.tipoAward.DMI, ClassAward.tipoAward.DPF, ClassAward.tipoAward.DLI, ClassAward.tipoAward.DOK, ClassAward.tipoAward.EURA, ClassAward.tipoAward.GCOTA, ClassAward.tipoAward.GIA, ClassAward.tipoAward.H26, ClassAward.tipoAward.HOLYLAND, ClassAward.tipoAward.IARU_R1_ALL_BANDS, ClassAward.tipoAward.IARU_R1_28_MHZ, ClassAward.tipoAward.IFFA, ClassAward.tipoAward.IIA, ClassAward.tipoAward.IOTA, ClassAward.tipoAward.IOCA, ClassAward.tipoAward.IOSA, ClassAward.tipoAward.JCC, ClassAward.tipoAward.JCG, ClassAward.tipoAward.LIGHTHOUSES, ClassAward.tipoAward.MIA, ClassAward.tipoAward.RUSSIA, ClassAward.tipoAward.POLSKA, ClassAward.tipoAward.RAAG, ClassAward.tipoAward.RDA, ClassAward.tipoAward.SCA, ClassAward.tipoAward.SCOTIA, ClassAward.tipoAward.SPPA, ClassAward.tipoAward.TPEA, ClassAward.tipoAward.TRA, ClassAward.tipoAward.URDA, ClassAward.tipoAward.USA_CA, ClassAward.tipoAward.USISL, ClassAward.tipoAward.WABP, ClassAward.tipoAward.WABRA, ClassAward.tipoAward.WACE, ClassAward.tipoAward.WAHUC, ClassAward.tipoAward.WAIP, ClassAward.tipoAward.WAJA, ClassAward.tipoAward.WALA, ClassAward.tipoAward.WLOTA, ClassAward.tipoAward.WANCA, ClassAward.tipoAward.WAS, ClassAward.tipoAward.WASA, ClassAward.tipoAward.WASL, ClassAward.tipoAward.WAU, ClassAward.tipoAward.WFF, ClassAward.tipoAward.SOTA, ClassAward.tipoAward.JIA, ClassAward.tipoAward.RRA, ClassAward.tipoAward.PIP_PORTUGAL, ClassAward.tipoAward.DIP, ClassAward.tipoAward.DIFO, ClassAward.tipoAward.SPIA, ClassAward.tipoAward.ATDA, ClassAward.tipoAward.ROMANIA, ClassAward.tipoAward.IDCA, ClassAward.tipoAward.WVA, ClassAward.tipoAward.DAS, ClassAward.tipoAward.DAIN, ClassAward.tipoAward.PGA, ClassAward.tipoAward.GIOTA, ClassAward.tipoAward.DVGE, ClassAward.tipoAward.WCA, ClassAward.tipoAward.OK_COUNTIES_AWARD, ClassAward.tipoAward.SLOVENSKO, ClassAward.tipoAward.COTA_9A, ClassAward.tipoAward.CCA_OK, ClassAward.tipoAward.SCA_OM, ClassAward.tipoAward.S5_WCA, ClassAward.tipoAward.ZWP, ClassAward.tipoAward.RHO, ClassAward.tipoAward.COTA_YL, ClassAward.tipoAward.DCFP, ClassAward.tipoAward.DMHP, ClassAward.tipoAward.IDES, ClassAward.tipoAward.FFF, ClassAward.tipoAward.YOFF, ClassAward.tipoAward.DLFF, ClassAward.tipoAward.GFF, ClassAward.tipoAward.LZFF, ClassAward.tipoAward.RFFA, ClassAward.tipoAward.MFF, ClassAward.tipoAward.URFF, ClassAward.tipoAward.UNFF, ClassAward.tipoAward.EAFF, ClassAward.tipoAward.LYFF, ClassAward.tipoAward.DPRN, ClassAward.tipoAward.SPFF, ClassAward.tipoAward.HAFF, ClassAward.tipoAward.GMFF, ClassAward.tipoAward.SVFF, ClassAward.tipoAward.ONFF, ClassAward.tipoAward.EWFF, ClassAward.tipoAward._9AFF, ClassAward.tipoAward.EIFF, ClassAward.tipoAward.SMFF, ClassAward.tipoAward.OEFF, ClassAward.tipoAward.Z3FF, ClassAward.tipoAward.E7WFF, ClassAward.tipoAward.EXFFA, ClassAward.tipoAward.ASC_AWARD, ClassAward.tipoAward.IIA_NEW, ClassAward.tipoAward.LDK, ClassAward.tipoAward.DMF, ClassAward.tipoAward.DPI, ClassAward.tipoAward.WHSA, ClassAward.tipoAward.SIA, ClassAward.tipoAward.WAIL, ClassAward.tipoAward.DIA_IT, ClassAward.tipoAward.DVR, ClassAward.tipoAward.DEE, ClassAward.tipoAward.EUCC, ClassAward.tipoAward.OHFF, ClassAward.tipoAward.KFF
                DettagliCUSTOMER_DATA()
            Case ClassAward.tipoAward.WAB_DX, ClassAward.tipoAward.WAB_SQ, ClassAward.tipoAward.WAB_LARGE_SQ, ClassAward.tipoAward.WAB_ISLANDS, ClassAward.tipoAward.WAB_BOOK_NR, ClassAward.tipoAward.WAB_CHANNEL_ISL, ClassAward.tipoAward.WAB_OVERSEAS_BH, ClassAward.tipoAward.DXCC_STATUS, ClassAward.tipoAward.TOP_FIELDS_SQUARES, ClassAward.tipoAward.TRIPLE_PLAY_WAS
                ' These awards hand back the caller's own table and title unchanged, with no
                ' message.
                RaiseEvent ButtonClick(nTable, nTitle, False, False)
            Case Else
                ' The event is raised before the modal message, so the caller already has the
                ' table when String29 is shown.
                RaiseEvent ButtonClick(nTable, nTitle, False, False)
                ' The message box is modal, so the click handler returns only after the user
                ' closes it. Its text is looked up by the resource key String29 and is not fixed
                ' in this code.
                MsgBox(BBL.GetResource("String29"), MsgBoxStyle.Information)
        End Select
    End Sub

    ''' <summary>
    ''' For DXCC Mixed and CQ DX: one row per entity, with band columns to the right of pfx. Keys
    ''' come from the entity cell.
    ''' </summary>
    Private Sub DettagliDXCCMixed()

        ' A fresh Hashtable is built on every click and handed to the listener. Keys are entity
        ' names and values are "QSO id|band cell text".
        Dim TABella As New Hashtable
        ' The grid must have a pfx column. Its index is the boundary for the band scan.
        Dim COLonna As Short = nVista.Columns("pfx").Index
        ' Despite its name, idQSO carries the entity name used as the key, and Qsostring carries
        ' the value. Both are reset at the top of each row so nothing carries over from the
        ' previous entity.
        Dim idQSO As String = String.Empty
        Dim Qsostring As String = String.Empty

        ' Only the six TipoCalcoloAward members handled below fill the table. Any other value
        ' leaves it empty, and the event is still raised with zero entries.
        Select Case nType

            Case ClassAward.TipoCalcoloAward.TotColl        ' QUELLI COLLEZIONATI 

                ' Each row is one entity. Every branch reads the entity cell with ToString, so a
                ' row whose entity Value is Nothing throws once it qualifies. With no Try here,
                ' the click then ends before the event.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    ' Cells are visited in column index order, and the pfx test also uses the
                    ' column Index, not DisplayIndex. "Leftmost" below therefore means lowest
                    ' index, even if the user has reordered the columns on screen.
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        ' Band columns sit to the right of pfx. Columns at or before it hold
                        ' entity data and are never read as bands.
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            ' Tutte takes the leftmost band that has a value. Otherwise only the
                            ' column whose Name equals the NomiColonne member name counts, so
                            ' column names and member names must match exactly.
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                ' Only Nothing counts as empty here. A cell holding an empty
                                ' string or DBNull passes the test and is taken as the entity's
                                ' first band, with an empty text after the separator.
                                If CELla.Value Is Nothing Then Continue For
                                idQSO = RIGa.Cells("entity").Value.ToString
                                ' The value is "QSO id|cell text", with the id read from the
                                ' band's ID column through GetIdQSO.
                                Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                Exit For
                            Else
                                ' In single-band mode every band column is still visited, but only
                                ' the one whose Name matches supplies a value. Example: with the
                                ' selected column _20M, a row whose _40M cell has a value and
                                ' whose _20M cell is Nothing adds nothing.
                                If Not CELla.Value Is Nothing Then
                                    ' nColonna.ToString gives the enum member's name. A member
                                    ' named _20M would give "_20M", which must equal the grid
                                    ' column Name and is also what GetIdQSO maps to "ID20".
                                    If nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                        idQSO = RIGa.Cells("entity").Value.ToString
                                        ' GetIdQSO returns an empty name for a band column it does
                                        ' not list, and the Cells lookup by that name then fails.
                                        ' Every band column that can be picked therefore needs an
                                        ' entry in GetIdQSO and a matching ID column in the grid.
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' Entities with no band value, or with none on the selected band, are left out
                    ' of the collected list.
                    If idQSO <> String.Empty Then
                        ' Hashtable.Add throws on a repeated key and there is no Try in this
                        ' method. Entity values must therefore be unique across the grid's rows; a
                        ' repeat ends the click with an exception.
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' Not collected is the complement of TotColl. The same band scan runs, and an entity
            ' is listed only when that scan finds nothing.
            Case ClassAward.TipoCalcoloAward.TotNonColl    ' QUELLI NON COLLEZIONATI 

                ' Unlike the per-mode builder, this loop has no Contains guard before its Add. Two
                ' rows with the same entity text, both without any band value, make the second Add
                ' throw.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value Is Nothing Then Continue For
                                ' Qsostring only marks that some band has a value; for this count
                                ' it is never stored.
                                Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                Exit For
                            Else
                                If Not CELla.Value Is Nothing Then
                                    If nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If Qsostring = String.Empty Then
                        ' No band has a value, so the entity is listed with "|" because there is
                        ' no QSO to show.
                        TABella.Add(RIGa.Cells("entity").Value.ToString, "|")
                    End If
                Next

            ' Example with Tutte: an entity has codedxcc Tag Y, _40M empty, _20M LightGreen and
            ' _15M Cyan. _40M fails the value test, so _20M matches and supplies "ID20 value|_20M
            ' text", and _15M is never reached. Without Tag Y the same entity adds nothing, even
            ' though two bands are coloured.
            Case ClassAward.TipoCalcoloAward.TotQslY       ' QUELLI CONFERMATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                ' With all bands selected, the entity needs both the codedxcc Tag
                                ' Y and a band coloured LightGreen, Yellow, Plum or Cyan. The
                                ' first such band supplies the value.
                                If CELla.Value IsNot Nothing And RIGa.Cells("codedxcc").Tag = "Y" AndAlso (CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Yellow Or CELla.Style.BackColor = Color.Plum Or CELla.Style.BackColor = Color.Cyan)) Then
                                    idQSO = RIGa.Cells("entity").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            Else
                                ' For a single band, the Tag of that band's own cell is checked
                                ' instead of codedxcc, and its colour is not checked.
                                If CELla.Value IsNot Nothing And RIGa.Cells(CELla.OwningColumn.Name).Tag = "Y" AndAlso nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    idQSO = RIGa.Cells("entity").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' Example with Tutte: codedxcc Tag not Y, _20M LightGreen, _10M OrangeRed. The first
            ' pass takes _20M, the Tag test keeps it, and the entity is listed with its _20M QSO
            ' rather than the OrangeRed one. With Tag Y it is dropped. With no coloured band, the
            ' OrangeRed pass supplies _10M. With neither, the entity is not listed.
            Case ClassAward.TipoCalcoloAward.TotQslN       ' QUELLI NON CONFERMATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                ' First pass: find a band carrying any confirmation colour.
                                If CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Cyan Or CELla.Style.BackColor = Color.Yellow Or CELla.Style.BackColor = Color.Plum) Then
                                    idQSO = RIGa.Cells("entity").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            Else
                                ' In single-band mode only the selected column can match. A
                                ' coloured band elsewhere in the row does not stop the OrangeRed
                                ' pass on the selected band.
                                If nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString AndAlso (CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Cyan Or CELla.Style.BackColor = Color.Yellow Or CELla.Style.BackColor = Color.Plum)) Then
                                    idQSO = RIGa.Cells("entity").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    ' No band carries a confirmation colour, so the row is searched again for an
                    ' OrangeRed band. The first one found supplies the value.
                    If idQSO = String.Empty Then
                        ' The second pass starts again from the first cell and applies the same
                        ' pfx boundary and band selection as the first.
                        For Each CELla As DataGridViewCell In RIGa.Cells
                            If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                                If nColonna = ClassAward.NomiColonne.Tutte Then
                                    If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.OrangeRed Then
                                        idQSO = RIGa.Cells("entity").Value.ToString
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        Exit For
                                    End If
                                Else
                                    If nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString AndAlso (CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.OrangeRed) Then
                                        idQSO = RIGa.Cells("entity").Value.ToString
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    Else
                        ' A band with a confirmation colour on an entity whose codedxcc Tag is Y
                        ' means confirmed, so the entity is dropped. Without that Tag it stays
                        ' listed with the coloured band's QSO.
                        If RIGa.Cells("codedxcc").Tag = "Y" Then
                            idQSO = String.Empty
                            Qsostring = String.Empty
                        End If
                    End If
                    ' Qsostring is tested rather than idQSO because the OrangeRed pass may leave
                    ' both empty.
                    If Qsostring <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' Credited means Cyan only, and no Tag is read. Example with Tutte: _40M LightGreen,
            ' _20M Cyan gives the _20M QSO. With no Cyan band the entity is not listed.
            Case ClassAward.TipoCalcoloAward.TotQslAcc     ' CONFERMATI ACCREDITATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                ' Colours are compared with System.Drawing.Color equality, which
                                ' also compares whether the colour is a named one. A cell painted
                                ' with Color.FromArgb using the same values as Color.Cyan
                                ' therefore does not match.
                                If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan Then
                                    idQSO = RIGa.Cells("entity").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            Else
                                ' These three terms are joined with And, so all are evaluated.
                                ' With a band selected, a Cyan cell on another band is passed over
                                ' and the scan moves on.
                                If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    idQSO = RIGa.Cells("entity").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' Examples with Tutte. _40M LightGreen then _20M Yellow gives the _20M QSO. _40M
            ' LightGreen then _20M Cyan clears the row and drops it. A Cyan _40M stops the scan at
            ' once, so later bands never count.
            Case ClassAward.TipoCalcoloAward.TotQslNotAcc  ' IN CONFERMA NON ACCREDITATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            ' In this branch the loop does not stop at a confirmed cell; it keeps
                            ' scanning. A later Cyan cell clears what an earlier band set and
                            ' excludes the entity. With no Cyan band, the rightmost LightGreen,
                            ' Yellow or Plum band supplies the value.
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan Then
                                    idQSO = String.Empty
                                    Qsostring = String.Empty
                                    Exit For
                                Else
                                    If CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Yellow Or CELla.Style.BackColor = Color.Plum) Then
                                        idQSO = RIGa.Cells("entity").Value.ToString
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    End If
                                End If
                            Else
                                ' With a band selected, all other columns are ignored. A Cyan cell
                                ' on a different band does not exclude the entity, and only the
                                ' selected band's colour decides.
                                If nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan Then
                                        idQSO = String.Empty
                                        Qsostring = String.Empty
                                        Exit For
                                    Else
                                        If CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Yellow Or CELla.Style.BackColor = Color.Plum) Then
                                            idQSO = RIGa.Cells("entity").Value.ToString
                                            Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

        End Select

        ' The event is raised once, after the whole grid has been scanned. An exception anywhere
        ' above, such as a repeated key or a missing ID column, ends the click without it.
        RaiseEvent ButtonClick(TABella, Lbl.Text, False, False)

    End Sub

    ''' <summary>
    ''' Maps a band column name to the column that holds that band's QSO id. The ID names do not
    ''' follow one rule: _125CM gives ID125, but _70CM gives ID700 and _12MM gives ID1200, so a name
    ''' cannot be derived by stripping letters. Any name not listed returns an empty string, which
    ''' matches no grid column.
    ''' </summary>
    Private Function GetIdQSO(ByVal NomeColonna As String) As String
        ' ris starts empty and stays empty for any name not listed below, including one that
        ' differs only in case or spacing from a listed name.
        Dim ris As String = ""
        Try
            Select Case NomeColonna
                'HF
                Case "_2190M" : ris = "ID2190"
                Case "_630M" : ris = "ID630"
                Case "_560M" : ris = "ID560"
                Case "_160M" : ris = "ID160"
                Case "_80M" : ris = "ID80"
                Case "_60M" : ris = "ID60"
                Case "_40M" : ris = "ID40"
                Case "_30M" : ris = "ID30"
                Case "_20M" : ris = "ID20"
                Case "_17M" : ris = "ID17"
                Case "_15M" : ris = "ID15"
                Case "_12M" : ris = "ID12"
                Case "_10M" : ris = "ID10"
                Case "_8M" : ris = "ID8"
                'VHF
                Case "_6M" : ris = "ID6"
                Case "_4M" : ris = "ID4"
                Case "_2M" : ris = "ID2"
                Case "_125CM" : ris = "ID125"
                'UHF
                Case "_70CM" : ris = "ID700"
                Case "_33CM" : ris = "ID330"
                Case "_23CM" : ris = "ID230"
                Case "_13CM" : ris = "ID130"
                Case "_9CM" : ris = "ID900"
                Case "_6CM" : ris = "ID600"
                Case "_3CM" : ris = "ID300"
                'SHF
                Case "_12MM" : ris = "ID1200"
                Case "_6MM" : ris = "ID6000"
                Case "_4MM" : ris = "ID4000"
                Case "_2MM" : ris = "ID2000"
                Case "_1MM" : ris = "ID1000"
            End Select
        Catch ex As Exception

        End Try

        ' The builders use the result directly as a column name in Cells lookups, with no check
        ' for the empty result.
        Return ris

    End Function

    ''' <summary>
    ''' For DXCC per-mode awards each row has a single callsign and ID, so only that row's cells and
    ''' tags are read. The cell loop only checks that some column lies to the right of pfx. In every
    ''' count except TotQslY, only Tutte produces entries; a single-band selection yields an empty
    ''' table.
    ''' </summary>
    Private Sub DettagliDXCCMode()

        ' Keys are entity names, and values are "ID|callsign" taken from the same row as the
        ' entity.
        Dim TABella As New Hashtable
        ' pfx only marks where the scan starts. No band column is read in this builder, so each
        ' row is decided at the first column after pfx.
        Dim COLonna As Short = nVista.Columns("pfx").Index
        Dim idQSO As String = String.Empty
        Dim Qsostring As String = String.Empty

        Select Case nType

            Case ClassAward.TipoCalcoloAward.TotColl        ' QUELLI COLLEZIONATI 

                ' Example: a row with entity E, callsign C and ID 12 gives key E and value "12|C".
                ' A row whose callsign is Nothing adds nothing. With a single band selected, no
                ' row passes the test and the table stays empty.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        ' These tests are joined with AndAlso, so the callsign is read only for a
                        ' column after pfx while Tutte is selected. A grid with no column after
                        ' pfx adds nothing.
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna AndAlso nColonna = ClassAward.NomiColonne.Tutte AndAlso RIGa.Cells("callsign").Value IsNot Nothing Then
                            idQSO = RIGa.Cells("entity").Value.ToString
                            ' The & operator turns a Nothing cell into an empty string, so a row
                            ' without an ID still yields "|callsign".
                            Qsostring = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                            Exit For
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' Each row is judged alone. With Tutte, an entity is listed when any of its rows has
            ' no callsign, even if another of its rows has one. With a single band, Qsostring is
            ' never set, so every entity in the grid is listed once.
            Case ClassAward.TipoCalcoloAward.TotNonColl    ' QUELLI NON COLLEZIONATI 

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                ' Continue For retests the same row-level callsign on each later
                                ' column, so the outcome is the same as testing it once for the
                                ' row.
                                If RIGa.Cells("callsign").Value Is Nothing Then Continue For
                                Qsostring = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                                Exit For
                            End If
                        End If
                    Next
                    ' Contains guards the Add here, so repeated entity rows do not throw as they
                    ' would in the other branches.
                    If Qsostring = String.Empty AndAlso Not TABella.Contains(RIGa.Cells("entity").Value.ToString) Then
                        TABella.Add(RIGa.Cells("entity").Value.ToString, "|")
                    End If
                Next

            ' This count does not test nColonna, so unlike the other counts here a single-band
            ' selection still produces entries, the same as Tutte.
            Case ClassAward.TipoCalcoloAward.TotQslY       ' QUELLI CONFERMATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            ' Both tests read only row-level cells, so the first column after pfx
                            ' decides. If that column fails, the remaining columns repeat the same
                            ' failing test.
                            Select Case nAward
                                ' Diamond Challenge reads confirmation from the callsign cell's
                                ' Tag; the other modes read it from codedxcc.
                                Case ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                                    If RIGa.Cells("callsign").Value IsNot Nothing And RIGa.Cells("callsign").Tag = "Y" Then
                                        idQSO = RIGa.Cells("entity").Value.ToString
                                        Qsostring = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                                        Exit For
                                    End If
                                Case Else
                                    If RIGa.Cells("callsign").Value IsNot Nothing And RIGa.Cells("codedxcc").Tag = "Y" Then
                                        idQSO = RIGa.Cells("entity").Value.ToString
                                        Qsostring = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                                        Exit For
                                    End If
                            End Select

                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' A Tag of Nothing does not equal "Y", so untagged rows are listed here as
            ' unconfirmed, alongside rows tagged with any other value.
            Case ClassAward.TipoCalcoloAward.TotQslN       ' QUELLI NON CONFERMATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna AndAlso nColonna = ClassAward.NomiColonne.Tutte Then
                            Select Case nAward
                                Case ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                                    If RIGa.Cells("callsign").Value IsNot Nothing And RIGa.Cells("callsign").Tag <> "Y" Then
                                        idQSO = RIGa.Cells("entity").Value.ToString
                                        Qsostring = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                                        Exit For
                                    End If
                                Case Else
                                    If RIGa.Cells("callsign").Value IsNot Nothing And RIGa.Cells("codedxcc").Tag <> "Y" Then
                                        idQSO = RIGa.Cells("entity").Value.ToString
                                        Qsostring = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                                        Exit For
                                    End If
                            End Select
                        End If
                    Next
                    ' Both variables are set together in this branch, so testing Qsostring gives
                    ' the same result as testing idQSO.
                    If Qsostring <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' Credited reads only the colour of the callsign cell, with no Tag test, and the rule
            ' is the same for every mode including Diamond Challenge.
            Case ClassAward.TipoCalcoloAward.TotQslAcc     ' CONFERMATI ACCREDITATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna AndAlso nColonna = ClassAward.NomiColonne.Tutte AndAlso (RIGa.Cells("callsign").Value IsNot Nothing And RIGa.Cells("callsign").Style.BackColor = Color.Cyan) Then
                            idQSO = RIGa.Cells("entity").Value.ToString
                            Qsostring = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                            Exit For
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' Example outside Diamond Challenge: a row with codedxcc Tag Y and a LightGreen
            ' callsign is listed, but the same row with Tag N or a Cyan callsign is not. For
            ' Diamond Challenge, the LightGreen row is listed whatever its Tags.
            Case ClassAward.TipoCalcoloAward.TotQslNotAcc  ' IN CONFERMA NON ACCREDITATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna AndAlso nColonna = ClassAward.NomiColonne.Tutte Then
                            Select Case nAward
                                Case ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                                    If RIGa.Cells("callsign").Value IsNot Nothing And RIGa.Cells("callsign").Style.BackColor <> Color.Cyan Then
                                        idQSO = RIGa.Cells("entity").Value.ToString
                                        Qsostring = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value.ToString
                                        Exit For
                                    End If
                                Case Else
                                    ' Outside Diamond Challenge the entity must also carry
                                    ' codedxcc Tag Y. Diamond Challenge lists any worked row that
                                    ' is not Cyan.
                                    If RIGa.Cells("codedxcc").Tag = "Y" AndAlso (RIGa.Cells("callsign").Value IsNot Nothing And RIGa.Cells("callsign").Style.BackColor <> Color.Cyan) Then
                                        idQSO = RIGa.Cells("entity").Value.ToString
                                        Qsostring = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value.ToString
                                        Exit For
                                    End If
                            End Select
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

        End Select

        ' The raised table is the one built above. It can be empty, for instance for most counts
        ' when a single band is selected, and the event still fires.
        RaiseEvent ButtonClick(TABella, Lbl.Text, False, False)


    End Sub

    ''' <summary>
    ''' One row per prefix, keyed by the wpx column. The callsign Tag Y means confirmed and a Cyan
    ''' callsign means credited. TotNonColl has no branch here, so it raises an empty table.
    ''' </summary>
    Private Sub DettagliWPX()

        ' Keys are the wpx prefix text, and values are "ID|callsign" from the same row.
        Dim TABella As New Hashtable
        Dim REFerence As String = String.Empty
        Dim CALLsign As String = String.Empty

        ' For TotNonColl, or any value not handled below, no row is read and the event carries an
        ' empty table.
        Select Case nType

            Case ClassAward.TipoCalcoloAward.TotColl        ' QUELLI COLLEZIONATI 

                ' TotColl applies no filter: every row counts whatever its colour or Tag. No band
                ' selection is applied anywhere in this builder.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    ' A row whose wpx Value is Nothing throws in ToString. There is no Try in this
                    ' method, so the click ends without an event.
                    REFerence = RIGa.Cells("wpx").Value.ToString
                    CALLsign = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                    ' Every row is added and there is no Try, so wpx values must be unique; a
                    ' repeat throws out of the click.
                    TABella.Add(REFerence, CALLsign)
                Next

            Case ClassAward.TipoCalcoloAward.TotQslY       ' QUELLI CONFERMATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    REFerence = String.Empty
                    CALLsign = String.Empty
                    ' Only a Tag equal to "Y" counts, and colour is not read, so a Cyan row
                    ' without Tag Y is not listed as confirmed.
                    If RIGa.Cells("callsign").Tag = "Y" Then
                        REFerence = RIGa.Cells("wpx").Value.ToString
                        CALLsign = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                        TABella.Add(REFerence, CALLsign)
                    End If
                Next

            Case ClassAward.TipoCalcoloAward.TotQslN       ' QUELLI NON CONFERMATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    REFerence = String.Empty
                    CALLsign = String.Empty
                    ' An untagged cell has Tag Nothing, which VB compares as an empty string, so
                    ' such a row counts here as not confirmed.
                    If RIGa.Cells("callsign").Tag <> "Y" Then
                        REFerence = RIGa.Cells("wpx").Value.ToString
                        CALLsign = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                        TABella.Add(REFerence, CALLsign)
                    End If
                Next

            Case ClassAward.TipoCalcoloAward.TotQslAcc     ' CONFERMATI ACCREDITATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    REFerence = String.Empty
                    CALLsign = String.Empty
                    ' Cyan alone is enough and the Tag is not read, so a Cyan row with no Tag
                    ' still counts as credited.
                    If RIGa.Cells("callsign").Style.BackColor = Color.Cyan Then
                        REFerence = RIGa.Cells("wpx").Value.ToString
                        CALLsign = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                        TABella.Add(REFerence, CALLsign)
                    End If
                Next

            Case ClassAward.TipoCalcoloAward.TotQslNotAcc  ' IN CONFERMA NON ACCREDITATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    REFerence = String.Empty
                    CALLsign = String.Empty
                    ' Confirmed (Tag Y) but not yet credited (not Cyan).
                    If RIGa.Cells("callsign").Style.BackColor <> Color.Cyan And RIGa.Cells("callsign").Tag = "Y" Then
                        REFerence = RIGa.Cells("wpx").Value.ToString
                        CALLsign = RIGa.Cells("ID").Value & "|" & RIGa.Cells("callsign").Value
                        TABella.Add(REFerence, CALLsign)
                    End If
                Next

        End Select

        ' The table raised here can hold fewer entries than the grid has rows, but never more,
        ' since each row adds at most one key.
        RaiseEvent ButtonClick(TABella, Lbl.Text, False, False)


    End Sub

    ''' <summary>
    ''' WAZ grid: one row per zone, keyed by the waz cell, with band columns to the right of it.
    ''' </summary>
    Private Sub DettagliWAZ()

        ' Keys are the waz cell text, and values are "band ID value|band cell text".
        Dim TABella As New Hashtable
        ' waz is both the key and the band boundary. Columns up to and including waz are never
        ' read as bands, so the band columns must come after it.
        Dim COLonna As Integer = nVista.Columns("waz").Index
        Dim idQSO As String = String.Empty
        Dim Qsostring As String = String.Empty

        Select Case nType

            Case ClassAward.TipoCalcoloAward.TotColl        ' QUELLI COLLEZIONATI 

                ' TotColl follows the DXCC Mixed rule, keyed by waz: the leftmost band with a
                ' value, or the selected band, supplies the QSO.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value Is Nothing Then Continue For
                                idQSO = RIGa.Cells("waz").Value.ToString
                                Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                Exit For
                            Else
                                If CELla.Value IsNot Nothing AndAlso nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    idQSO = RIGa.Cells("waz").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            Case ClassAward.TipoCalcoloAward.TotNonColl    ' QUELLI NON COLLEZIONATI 

                ' There is no Contains guard before the Add here. Two rows with the same waz
                ' value, both without any band value, make the second Add throw and end the click.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value Is Nothing Then Continue For
                                Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                Exit For
                            Else
                                If CELla.Value IsNot Nothing And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If Qsostring = String.Empty Then
                        TABella.Add(RIGa.Cells("waz").Value.ToString, "|")
                    End If
                Next

            ' Example with Tutte: waz Tag Y, _80M Plum, _40M Yellow. _80M is skipped because Plum
            ' is not accepted, and _40M supplies the value. With a band selected, the waz Tag is
            ' not read and only the colour of that band counts.
            Case ClassAward.TipoCalcoloAward.TotQslY       ' QUELLI CONFERMATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                ' Confirmed zones need the waz Tag Y and a LightGreen, Cyan or
                                ' Yellow band. Plum is not counted for WAZ.
                                If RIGa.Cells("waz").Tag = "Y" AndAlso (CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Cyan Or CELla.Style.BackColor = Color.Yellow)) Then
                                    idQSO = RIGa.Cells("waz").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            Else
                                If CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Cyan Or CELla.Style.BackColor = Color.Yellow) And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    idQSO = RIGa.Cells("waz").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            Case ClassAward.TipoCalcoloAward.TotQslN       ' QUELLI NON CONFERMATI

                ' Examples with Tutte. Tag Y excludes the zone, even when no band has a value. Tag
                ' not Y with _20M LightGreen and _10M OrangeRed lists the zone with the _10M QSO,
                ' whereas DXCC Mixed would list the _20M one.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                ' The Tag on the waz cell does not depend on the band cell, so the
                                ' first band column decides for the whole row. A confirmed zone
                                ' sets idQSO but leaves Qsostring empty, which keeps it out of the
                                ' list and skips the OrangeRed pass.
                                If RIGa.Cells("waz").Tag <> "Y" Then Continue For
                                idQSO = RIGa.Cells("waz").Value.ToString
                                Exit For
                            Else
                                ' With a band selected, a LightGreen, Cyan or Yellow selected band
                                ' excludes the zone, and the waz Tag is not read.
                                If CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Cyan Or CELla.Style.BackColor = Color.Yellow) And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    idQSO = RIGa.Cells("waz").Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    ' Only zones without a confirmed mark are searched for an OrangeRed band, and
                    ' the first such band supplies the value.
                    If idQSO = String.Empty Then
                        ' This pass starts again from the first cell, and the first OrangeRed band
                        ' after waz, or the selected one if it is OrangeRed, supplies the value.
                        For Each CELla As DataGridViewCell In RIGa.Cells
                            If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                                If nColonna = ClassAward.NomiColonne.Tutte Then
                                    If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.OrangeRed Then
                                        idQSO = RIGa.Cells("waz").Value.ToString
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        Exit For
                                    End If
                                Else
                                    If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.OrangeRed And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                        idQSO = RIGa.Cells("waz").Value.ToString
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' The test is on Qsostring, not idQSO, because the first pass sets only idQSO
                    ' for confirmed zones.
                    If Qsostring <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            Case ClassAward.TipoCalcoloAward.TotQslAcc     ' CONFERMATI ACCREDITATI

                ' Credited means a Cyan band after waz. The leftmost one, or the selected one,
                ' supplies the value, and no Tag is read.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan Then
                                    idQSO = RIGa.Cells("waz").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            Else
                                If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    idQSO = RIGa.Cells("waz").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            Case ClassAward.TipoCalcoloAward.TotQslNotAcc  ' IN CONFERMA NON ACCREDITATI

                ' Examples with Tutte: _40M Yellow then _20M LightGreen gives the _20M QSO. Plum
                ' bands are ignored. A Cyan band anywhere after waz clears the zone and drops it.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan Then
                                    idQSO = String.Empty
                                    Qsostring = String.Empty
                                    Exit For
                                Else
                                    ' Cyan anywhere excludes the zone; otherwise the rightmost
                                    ' LightGreen or Yellow band supplies the value.
                                    If CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Yellow) Then
                                        idQSO = RIGa.Cells("waz").Value.ToString
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    End If
                                End If
                            Else
                                If nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan Then
                                        idQSO = String.Empty
                                        Qsostring = String.Empty
                                        Exit For
                                    Else
                                        If CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Yellow) Then
                                            idQSO = RIGa.Cells("waz").Value.ToString
                                            Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

        End Select

        ' The WAZ table may be empty when no zone qualifies, and the event is still raised.
        RaiseEvent ButtonClick(TABella, Lbl.Text, False, False)


    End Sub

    ''' <summary>
    ''' WAC grid: one row per continent, keyed by the cont cell, with band columns to the right of
    ''' it. Confirmation comes from colour alone; no Tag is read.
    ''' </summary>
    Private Sub DettagliWAC()

        ' Keys are the cont cell text, one per continent row.
        Dim TABella As New Hashtable
        ' cont is both the key and the band boundary, so the band columns must come after it in
        ' index order.
        Dim COLonna As Integer = nVista.Columns("cont").Index
        Dim idQSO As String = String.Empty
        Dim Qsostring As String = String.Empty

        Select Case nType

            Case ClassAward.TipoCalcoloAward.TotColl        ' QUELLI COLLEZIONATI 

                ' TotColl follows the DXCC Mixed rule, keyed by cont.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value Is Nothing Then Continue For
                                idQSO = RIGa.Cells("cont").Value.ToString
                                Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                Exit For
                            Else
                                If CELla.Value IsNot Nothing AndAlso nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    idQSO = RIGa.Cells("cont").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' There is no Contains guard here. Two rows with the same cont text, both without a
            ' band value, make the second Add throw.
            Case ClassAward.TipoCalcoloAward.TotNonColl    ' QUELLI NON COLLEZIONATI 

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value Is Nothing Then Continue For
                                ' Only the raw cell value is used here, because Qsostring is
                                ' tested for emptiness and never stored.
                                Qsostring = CELla.Value.ToString
                                Exit For
                            Else
                                If CELla.Value IsNot Nothing And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If Qsostring = String.Empty Then
                        TABella.Add(RIGa.Cells("cont").Value.ToString, "|")
                    End If
                Next

            ' Confirmed means a LightGreen or Cyan band. Yellow and Plum do not count for WAC, and
            ' no Tag is read. Example: _20M Yellow then _15M LightGreen gives the _15M QSO.
            Case ClassAward.TipoCalcoloAward.TotQslY       ' QUELLI CONFERMATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Cyan) Then
                                    idQSO = RIGa.Cells("cont").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            Else
                                If CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Cyan) And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    idQSO = RIGa.Cells("cont").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' Examples with Tutte. _20M Yellow and _10M OrangeRed, with no LightGreen or Cyan
            ' band, lists the continent with the _10M QSO. _40M Cyan excludes the continent.
            Case ClassAward.TipoCalcoloAward.TotQslN       ' QUELLI NON CONFERMATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                ' A LightGreen or Cyan band marks the continent as confirmed.
                                ' Setting only idQSO, with an empty Qsostring, keeps it out of the
                                ' list at 945.
                                If Not (CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Cyan)) Then Continue For
                                idQSO = RIGa.Cells("cont").Value.ToString
                                Exit For
                            Else
                                If CELla.Value IsNot Nothing And (CELla.Style.BackColor = Color.LightGreen Or CELla.Style.BackColor = Color.Cyan) And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    idQSO = RIGa.Cells("cont").Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    ' Only continents with no LightGreen or Cyan band, or with none on the
                    ' selected band, get this OrangeRed search.
                    If idQSO = String.Empty Then
                        For Each CELla As DataGridViewCell In RIGa.Cells
                            If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                                If nColonna = ClassAward.NomiColonne.Tutte Then
                                    If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.OrangeRed Then
                                        idQSO = RIGa.Cells("cont").Value.ToString
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        Exit For
                                    End If
                                Else
                                    If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.OrangeRed And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                        idQSO = RIGa.Cells("cont").Value.ToString
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Confirmed continents have idQSO set and Qsostring empty, so this test leaves
                    ' them out.
                    If Qsostring <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' Credited means a Cyan band. The leftmost one, or the selected one, supplies the
            ' value.
            Case ClassAward.TipoCalcoloAward.TotQslAcc     ' CONFERMATI ACCREDITATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan Then
                                    idQSO = RIGa.Cells("cont").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            Else
                                If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan And nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    idQSO = RIGa.Cells("cont").Value.ToString
                                    Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

            ' Examples with Tutte: _40M LightGreen then _20M Yellow gives the _40M QSO, because
            ' Yellow is ignored. Adding a Cyan _15M anywhere excludes the continent.
            Case ClassAward.TipoCalcoloAward.TotQslNotAcc  ' IN CONFERMA NON ACCREDITATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    idQSO = String.Empty
                    Qsostring = String.Empty
                    For Each CELla As DataGridViewCell In RIGa.Cells
                        If nVista.Columns(CELla.ColumnIndex).Index > COLonna Then
                            If nColonna = ClassAward.NomiColonne.Tutte Then
                                If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan Then
                                    idQSO = String.Empty
                                    Qsostring = String.Empty
                                    Exit For
                                Else
                                    ' Only LightGreen counts as confirmed but not credited for
                                    ' WAC, whereas WAZ also accepts Yellow and DXCC Mixed also
                                    ' accepts Plum.
                                    If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.LightGreen Then
                                        idQSO = RIGa.Cells("cont").Value.ToString
                                        Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                    End If
                                End If
                            Else
                                If nVista.Columns(CELla.ColumnIndex).Name = nColonna.ToString Then
                                    If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.Cyan Then
                                        idQSO = String.Empty
                                        Qsostring = String.Empty
                                        Exit For
                                    Else
                                        If CELla.Value IsNot Nothing And CELla.Style.BackColor = Color.LightGreen Then
                                            idQSO = RIGa.Cells("cont").Value.ToString
                                            Qsostring = RIGa.Cells(GetIdQSO(nVista.Columns(CELla.ColumnIndex).Name.ToString)).Value & "|" & CELla.Value.ToString
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If idQSO <> String.Empty Then
                        TABella.Add(idQSO, Qsostring)
                    End If
                Next

        End Select

        ' The raised table may be empty. The listener receives it together with the label text.
        RaiseEvent ButtonClick(TABella, Lbl.Text, False, False)


    End Sub

    ''' <summary>
    ''' TOP_LIST grid: rows keyed by ref, with the QSO id in column 0 and a callsign column coloured
    ''' by status. Each row has its own Try, so a malformed row is skipped. TotNonColl has no branch
    ''' here and raises an empty table.
    ''' </summary>
    Private Sub DettagliCUSTOM()

        ' Keys are ref text, and values are "column 0 value|callsign".
        Dim TABella As New Hashtable
        Dim idQSO As String = String.Empty
        Dim Qsostring As String = String.Empty
        ' cont counts grid rows that share a ref, for TotQslY and TotQslN, and is reset for each
        ' row or candidate.
        Dim cont As Integer = 0

        ' Only the counts handled below fill the table. TotNonColl and any other value raise an
        ' empty one.
        Select Case nType

            Case ClassAward.TipoCalcoloAward.TotColl        ' QUELLI COLLEZIONATI 

                ' Each row's Try swallows every exception in that row, so a row with a Nothing ref
                ' or callsign is left out rather than ending the click.
                For Each RIGa As DataGridViewRow In nVista.Rows
                    Try

                        idQSO = RIGa.Cells("ref").Value.ToString
                        ' Cells(0) is whatever column has index 0, so the QSO id must sit there. &
                        ' turns a Nothing id into "", but the callsign uses ToString, so a Nothing
                        ' callsign throws and the row is skipped.
                        Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                        ' A repeated ref makes Add throw and the per-row Catch swallows it, so the
                        ' first row of each ref wins.
                        TABella.Add(idQSO, Qsostring)

                    Catch ex As Exception
                    End Try
                Next

            ' Example: ref R has a LightGreen row with id 5 and a Cyan row with id 9. The
            ' LightGreen row starts a candidate, the count finds 2, and R is listed as
            ' "5|callsign". A ref with a single LightGreen row counts 1 and is not listed.
            Case ClassAward.TipoCalcoloAward.TotQslY       ' QUELLI CONFERMATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    Try
                        idQSO = String.Empty
                        Qsostring = String.Empty
                        cont = 0
                        ' Only LightGreen or Yellow rows start a candidate; the count below also
                        ' accepts Cyan rows for the same ref.
                        If RIGa.Cells("callsign").Style.BackColor = Color.LightGreen Or RIGa.Cells("callsign").Style.BackColor = Color.Yellow Then
                            idQSO = RIGa.Cells("ref").Value.ToString
                            Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                            ' Each candidate rescans the whole grid, so the work grows with the
                            ' square of the row count. A coloured row with a Nothing ref throws
                            ' here, and the Catch drops the candidate being checked.
                            For Each RIGb As DataGridViewRow In nVista.Rows
                                If (RIGb.Cells("callsign").Style.BackColor = Color.LightGreen Or RIGb.Cells("callsign").Style.BackColor = Color.Cyan Or RIGb.Cells("callsign").Style.BackColor = Color.Yellow) AndAlso RIGb.Cells("ref").Value.ToString = idQSO Then
                                    cont += 1
                                End If
                            Next
                            ' A ref is listed only when exactly two rows with that ref are
                            ' coloured Cyan, LightGreen or Yellow. One coloured row, or three,
                            ' leaves it out. If both rows qualify, the second Add throws and is
                            ' swallowed, so the first row keeps its value.
                            If cont = 2 Then TABella.Add(idQSO, Qsostring)
                        End If
                    Catch ex As Exception
                    End Try
                Next

            Case ClassAward.TipoCalcoloAward.TotQslN       ' QUELLI NON CONFERMATI

                ' result receives the final entries. TABella holds only candidates, one per ref,
                ' with the first row seen winning.
                Dim result As New Hashtable
                For Each RIGa As DataGridViewRow In nVista.Rows
                    Try
                        idQSO = String.Empty
                        Qsostring = String.Empty
                        ' For these awards every row is a candidate, and the count pass below
                        ' decides which row is kept.
                        If nAward = ClassAward.tipoAward.TOP_LIST Or nAward = ClassAward.tipoAward.WABP Then
                            idQSO = RIGa.Cells("ref").Value.ToString
                            Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                            TABella.Add(idQSO, Qsostring)
                        Else
                            ' For any other award, only OrangeRed rows become candidates.
                            If RIGa.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                                idQSO = RIGa.Cells("ref").Value.ToString
                                Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                TABella.Add(idQSO, Qsostring)
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next

                ' Second pass: decides each candidate reference from how many grid rows carry it.
                For Each RIGa As DictionaryEntry In TABella
                    ' For each candidate, every grid row with the same ref is counted, whatever
                    ' its colour.
                    cont = 0
                    For Each RIGb As DataGridViewRow In nVista.Rows
                        ' This count has no Try, so every row needs a ref value. A Nothing ref
                        ' throws here and ends the method before the event is raised.
                        If RIGb.Cells("ref").Value.ToString = RIGa.Key Then cont += 1
                    Next
                    ' With two rows for the reference, only the OrangeRed one is kept. With a
                    ' single row, that row is kept whatever its colour. References with three or
                    ' more rows are dropped.
                    If cont = 2 Then
                        ' Example: ref R has a LightGreen row with id 5 and an OrangeRed row with
                        ' id 9, so R is listed as "9|callsign". If neither row is OrangeRed, R is
                        ' not listed. If both are, the first is added and the second Add is
                        ' swallowed.
                        For Each RIGb As DataGridViewRow In nVista.Rows
                            If RIGa.Key = RIGb.Cells("ref").Value.ToString AndAlso RIGb.Cells("callsign").Style.BackColor = Color.OrangeRed Then
                                idQSO = RIGb.Cells("ref").Value.ToString
                                Qsostring = RIGb.Cells(0).Value & "|" & RIGb.Cells("callsign").Value.ToString
                                Try
                                    result.Add(idQSO, Qsostring)
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                    ElseIf cont = 1 Then
                        ' With one row, this loop finds that same row, so the value is rebuilt
                        ' from the grid rather than copied from the candidate.
                        For Each RIGb As DataGridViewRow In nVista.Rows
                            If RIGa.Key = RIGb.Cells("ref").Value.ToString Then
                                idQSO = RIGb.Cells("ref").Value.ToString
                                Qsostring = RIGb.Cells(0).Value & "|" & RIGb.Cells("callsign").Value.ToString
                                Try
                                    result.Add(idQSO, Qsostring)
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                    End If
                Next
                ' Clear empties only the candidate table. The name is then pointed at result, and
                ' that is the table raised below.
                TABella.Clear()
                TABella = result

            ' Credited means a Cyan callsign cell. If several Cyan rows share a ref, the first
            ' keeps its value and the later Adds are swallowed.
            Case ClassAward.TipoCalcoloAward.TotQslAcc     ' CONFERMATI ACCREDITATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    Try
                        idQSO = String.Empty
                        Qsostring = String.Empty
                        If RIGa.Cells("callsign").Style.BackColor = Color.Cyan Then
                            idQSO = RIGa.Cells("ref").Value.ToString
                            Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                            TABella.Add(idQSO, Qsostring)
                        End If
                    Catch ex As Exception
                    End Try
                Next

            ' Example: ref R with a LightGreen row id 3 is listed as "3|callsign". A Cyan or
            ' Yellow row for R adds nothing, even though a LightGreen row for R is still listed.
            Case ClassAward.TipoCalcoloAward.TotQslNotAcc  ' IN CONFERMA NON ACCREDITATI

                For Each RIGa As DataGridViewRow In nVista.Rows
                    Try
                        idQSO = String.Empty
                        Qsostring = String.Empty
                        If RIGa.Cells("callsign").Style.BackColor = Color.Cyan Then
                            idQSO = String.Empty
                            Qsostring = String.Empty
                        ElseIf RIGa.Cells("callsign").Style.BackColor = Color.LightGreen Then
                            idQSO = RIGa.Cells("ref").Value.ToString
                            Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                        End If

                        ' Cyan rows are skipped and only LightGreen rows are listed, so Yellow
                        ' rows are not part of this count here.
                        If idQSO <> "" And Qsostring <> "" Then TABella.Add(idQSO, Qsostring)

                    Catch ex As Exception
                    End Try
                Next

        End Select

        ' The raised table is result for TotQslN and TABella for the other counts.
        RaiseEvent ButtonClick(TABella, Lbl.Text, False, False)


    End Sub

    ''' <summary>
    ''' For reference-table awards. The grid has a ref column, the QSO id in column 0 and a callsign
    ''' column. A ref containing DELETED is left out of most counts. TotNonColl instead loads the
    ''' award's full reference list and reports the references absent from the grid.
    ''' </summary>
    Private Sub DettagliCUSTOMER_DATA()

        ' Any exception not caught further down lands in this outer Catch. That skips the final
        ' RaiseEvent, so the caller gets no event at all.
        Try
            ' Raised as MenuExp. Only the TotQslAcc and TotQslNotAcc branches below can set it.
            Dim ExpData As Boolean = False
            ' Raised as MenuResCred. Only the TotQslAcc branch sets it, for DCI and DAI.
            Dim ResCredAward As Boolean = False
            ' Keys are ref text, and values are "column 0 value|callsign", or "|" where no single
            ' QSO applies, as in the wide WAIP grid and the missing count.
            Dim TABella As New Hashtable
            Dim idQSO As String = String.Empty
            Dim Qsostring As String = String.Empty

            ' Counts not handled below leave the table empty, and the final event is raised with
            ' both flags False.
            Select Case nType

                Case ClassAward.TipoCalcoloAward.TotColl        ' QUELLI COLLEZIONATI 

                    ' The per-row Try means a Nothing ref or callsign, or a repeated ref, skips
                    ' only that row. For a repeated ref the first row keeps its value.
                    For Each RIGa As DataGridViewRow In nVista.Rows
                        Try
                            Select Case nAward
                                ' For WAB_DX, column 5 must hold the band group and column 6 the
                                ' mode. Both are read by position, so a change in column order
                                ' changes the result.
                                Case ClassAward.tipoAward.WAB_DX
                                    ' WAB_DX is split by nTitle. Column 5 holds the band group and
                                    ' column 6 the mode, and a title not listed here adds nothing.
                                    Select Case nTitle
                                        Case "HF PHONE"
                                            ' These comparisons are late-bound, and a Nothing cell
                                            ' compares as an empty string, so such a row fails.
                                            ' And evaluates both sides.
                                            If RIGa.Cells(5).Value = "HF" And RIGa.Cells(6).Value = "PHONE" Then
                                                idQSO = RIGa.Cells("ref").Value.ToString
                                                Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                                TABella.Add(idQSO, Qsostring)
                                            End If
                                        Case "HF RTTY"
                                            If RIGa.Cells(5).Value = "HF" And RIGa.Cells(6).Value = "RTTY" Then
                                                idQSO = RIGa.Cells("ref").Value.ToString
                                                Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                                TABella.Add(idQSO, Qsostring)
                                            End If
                                        Case "HF CW"
                                            If RIGa.Cells(5).Value = "HF" And RIGa.Cells(6).Value = "CW" Then
                                                idQSO = RIGa.Cells("ref").Value.ToString
                                                Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                                TABella.Add(idQSO, Qsostring)
                                            End If
                                        Case "HF IMAGE"
                                            If RIGa.Cells(5).Value = "HF" And RIGa.Cells(6).Value = "IMAGE" Then
                                                idQSO = RIGa.Cells("ref").Value.ToString
                                                Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                                TABella.Add(idQSO, Qsostring)
                                            End If
                                        Case "VHF PHONE"
                                            If RIGa.Cells(5).Value = "VHF" And RIGa.Cells(6).Value = "PHONE" Then
                                                idQSO = RIGa.Cells("ref").Value.ToString
                                                Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                                TABella.Add(idQSO, Qsostring)
                                            End If
                                        Case "VHF RTTY"
                                            If RIGa.Cells(5).Value = "VHF" And RIGa.Cells(6).Value = "RTTY" Then
                                                idQSO = RIGa.Cells("ref").Value.ToString
                                                Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                                TABella.Add(idQSO, Qsostring)
                                            End If
                                        Case "VHF CW"
                                            If RIGa.Cells(5).Value = "VHF" And RIGa.Cells(6).Value = "CW" Then
                                                idQSO = RIGa.Cells("ref").Value.ToString
                                                Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                                TABella.Add(idQSO, Qsostring)
                                            End If
                                        Case "VHF IMAGE"
                                            If RIGa.Cells(5).Value = "VHF" And RIGa.Cells(6).Value = "IMAGE" Then
                                                idQSO = RIGa.Cells("ref").Value.ToString
                                                Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                                TABella.Add(idQSO, Qsostring)
                                            End If
                                    End Select
                                ' WAIP is told apart by column count rather than by a column name.
                                Case ClassAward.tipoAward.WAIP
                                    ' More than seven columns means the WAIP grid with one row per
                                    ' province and band columns from index 26 on. The narrower
                                    ' grid has one QSO per row.
                                    If nVista.ColumnCount > 7 Then
                                        For Each CELla As DataGridViewCell In RIGa.Cells
                                            ' Example: columns 0 to 25 are fixed, and a band at
                                            ' index 26 holds a value, so the ref is added with
                                            ' "|". A ref containing DELETED is skipped even when
                                            ' worked. A row with no band value adds nothing.
                                            If CELla.ColumnIndex > 25 AndAlso Not RIGa.Cells(CELla.ColumnIndex).Value Is Nothing AndAlso Not RIGa.Cells("ref").Value.ToString.Contains("DELETED") Then
                                                idQSO = RIGa.Cells("ref").Value.ToString
                                                ' No single QSO stands for a province in this
                                                ' layout, so the value is only the separator.
                                                Qsostring = "|"
                                                TABella.Add(idQSO, Qsostring)
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        ' In the narrow WAIP grid every row counts, and refs
                                        ' containing DELETED are not filtered in this count.
                                        idQSO = RIGa.Cells("ref").Value.ToString
                                        Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                        TABella.Add(idQSO, Qsostring)
                                    End If
                                Case Else
                                    ' Every row counts, whatever its colour or Tag, and DELETED
                                    ' refs are kept in this count.
                                    idQSO = RIGa.Cells("ref").Value.ToString
                                    Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                    TABella.Add(idQSO, Qsostring)
                            End Select
                        Catch ex As Exception
                        End Try
                    Next

                Case ClassAward.TipoCalcoloAward.TotQslY       ' QUELLI CONFERMATI

                    For Each RIGa As DataGridViewRow In nVista.Rows
                        Try
                            idQSO = String.Empty
                            Qsostring = String.Empty
                            ' WAIP reads confirmation from the ref cell's Tag in the wide grid,
                            ' and from the callsign Tag in the narrow one.
                            If nAward = ClassAward.tipoAward.WAIP Then
                                If nVista.ColumnCount > 7 Then
                                    For Each CELla As DataGridViewCell In RIGa.Cells
                                        ' There is no Exit For here. After the first band column
                                        ' adds the ref, the next Add throws and the row's Catch
                                        ' ends its loop, so each ref appears once. The band cell's
                                        ' value is not checked, only the ref Tag.
                                        If CELla.ColumnIndex > 25 AndAlso Not RIGa.Cells("ref").Value.ToString.Contains("DELETED") AndAlso RIGa.Cells("ref").Tag = "Y" Then
                                            idQSO = RIGa.Cells("ref").Value.ToString
                                            Qsostring = "|"
                                            TABella.Add(idQSO, Qsostring)
                                        End If
                                    Next
                                Else
                                    ' Narrow WAIP: the callsign must have Tag Y, and the ref must
                                    ' not contain DELETED.
                                    If RIGa.Cells("callsign").Tag = "Y" AndAlso Not RIGa.Cells("ref").Value.ToString.Contains("DELETED") Then
                                        idQSO = RIGa.Cells("ref").Value.ToString
                                        Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                        TABella.Add(idQSO, Qsostring)
                                    End If
                                End If
                            Else
                                ' Other awards: the callsign must have Tag Y, and refs containing
                                ' DELETED are left out.
                                If RIGa.Cells("callsign").Tag = "Y" AndAlso Not RIGa.Cells("ref").Value.ToString.Contains("DELETED") Then
                                    idQSO = RIGa.Cells("ref").Value.ToString
                                    Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                    TABella.Add(idQSO, Qsostring)
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Next

                Case ClassAward.TipoCalcoloAward.TotQslN       ' QUELLI NON CONFERMATI

                    For Each RIGa As DataGridViewRow In nVista.Rows
                        Try
                            idQSO = String.Empty
                            Qsostring = String.Empty
                            If nAward = ClassAward.tipoAward.WAIP Then
                                If nVista.ColumnCount > 7 Then
                                    For Each CELla As DataGridViewCell In RIGa.Cells
                                        ' Wide WAIP: a band with a value and a ref Tag other than
                                        ' Y. A Nothing Tag counts as not Y. The repeat Add on a
                                        ' later band is swallowed by the row's Catch.
                                        If CELla.ColumnIndex > 25 AndAlso Not CELla.Value Is Nothing AndAlso Not RIGa.Cells("ref").Value.ToString.Contains("DELETED") AndAlso RIGa.Cells("ref").Tag <> "Y" Then
                                            idQSO = RIGa.Cells("ref").Value.ToString
                                            Qsostring = "|"
                                            TABella.Add(idQSO, Qsostring)
                                        End If
                                    Next
                                Else
                                    ' This branch needs the Tag to be exactly N, so an untagged
                                    ' row is left out. The wide WAIP grid above tests <> Y
                                    ' instead.
                                    If RIGa.Cells("callsign").Tag = "N" AndAlso Not RIGa.Cells("ref").Value.ToString.Contains("DELETED") Then
                                        idQSO = RIGa.Cells("ref").Value.ToString
                                        Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                        TABella.Add(idQSO, Qsostring)
                                    End If
                                End If
                            Else
                                ' Outside WAIP, refs containing DELETED are not filtered in this
                                ' count.
                                If RIGa.Cells("callsign").Tag = "N" Then
                                    idQSO = RIGa.Cells("ref").Value.ToString
                                    Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                    TABella.Add(idQSO, Qsostring)
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Next

                ' Credited means Cyan. No branch of this count filters refs containing DELETED.
                Case ClassAward.TipoCalcoloAward.TotQslAcc     ' CONFERMATI ACCREDITATI

                    For Each RIGa As DataGridViewRow In nVista.Rows
                        ' Here the Try blocks sit inside each branch rather than around the whole
                        ' row.
                        If nAward = ClassAward.tipoAward.WAIP Then
                            If nVista.ColumnCount > 7 Then
                                For Each CELla As DataGridViewCell In RIGa.Cells
                                    ' Each band has its own Try here, so a repeated Add is
                                    ' swallowed and the loop goes on to the next band.
                                    If CELla.ColumnIndex > 25 Then
                                        Try
                                            idQSO = String.Empty
                                            Qsostring = String.Empty
                                            ' This is the same cell as CELla, looked up by name.
                                            ' Its Value is not checked, so a Cyan band with no
                                            ' value still marks the province as credited.
                                            If RIGa.Cells(nVista.Columns(CELla.ColumnIndex).Name.ToString).Style.BackColor = Color.Cyan Then
                                                idQSO = RIGa.Cells("ref").Value.ToString
                                                Qsostring = "|"
                                                TABella.Add(idQSO, Qsostring)
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    End If
                                Next
                            Else
                                Try
                                    idQSO = String.Empty
                                    Qsostring = String.Empty
                                    ' Narrow WAIP: a Cyan callsign cell marks the row credited,
                                    ' and its column 0 value becomes the QSO id.
                                    If RIGa.Cells("callsign").Style.BackColor = Color.Cyan Then
                                        idQSO = RIGa.Cells("ref").Value.ToString
                                        Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                        TABella.Add(idQSO, Qsostring)
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        Else
                            Try
                                idQSO = String.Empty
                                Qsostring = String.Empty
                                ' For every other award, credited means a Cyan callsign cell.
                                If RIGa.Cells("callsign").Style.BackColor = Color.Cyan Then
                                    idQSO = RIGa.Cells("ref").Value.ToString
                                    Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                    TABella.Add(idQSO, Qsostring)
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    Next

                    ' These flags are set only when the credited list is not empty. DCI and DAI
                    ' set the MenuResCred flag; IDCA, DAI_VFOA and DDI set MenuExp.
                    If (nAward = ClassAward.tipoAward.DCI Or nAward = ClassAward.tipoAward.DAI) And TABella.Count > 0 Then ResCredAward = True
                    ' Example: IDCA with three Cyan rows sets ExpData, so MenuExp is raised True.
                    ' With no Cyan row it stays False.
                    If (nAward = ClassAward.tipoAward.IDCA Or nAward = ClassAward.tipoAward.DAI_VFOA Or nAward = ClassAward.tipoAward.DDI) And TABella.Count > 0 Then ExpData = True

                Case ClassAward.TipoCalcoloAward.TotQslNotAcc  ' IN CONFERMA NON ACCREDITATI

                    ' Unlike the credited case, this flag is set whether or not any row qualifies.
                    If nAward = ClassAward.tipoAward.DCI Or nAward = ClassAward.tipoAward.DAI Or nAward = ClassAward.tipoAward.IIA_NEW Then ExpData = True

                    ' area becomes True once a Cyan band with a value is found. It is reset for
                    ' each row of the wide WAIP grid only.
                    Dim area As Boolean = False
                    For Each RIGa As DataGridViewRow In nVista.Rows
                        Try
                            idQSO = String.Empty
                            Qsostring = String.Empty
                            Select Case nAward

                                ' These awards list a row only when it is confirmed (Tag Y) and
                                ' coloured LightGreen or Yellow.
                                Case ClassAward.tipoAward.IOTA, ClassAward.tipoAward.USA_CA, ClassAward.tipoAward.WALA, ClassAward.tipoAward.IDCA, ClassAward.tipoAward.EUCC
                                    ' Examples: Tag Y with LightGreen is listed. Tag Y with Cyan
                                    ' is not, and neither is Tag N with LightGreen. These awards
                                    ' do not filter DELETED refs.
                                    If RIGa.Cells("callsign").Tag = "Y" And (RIGa.Cells("callsign").Style.BackColor = Color.LightGreen Or RIGa.Cells("callsign").Style.BackColor = Color.Yellow) Then
                                        idQSO = RIGa.Cells("ref").Value.ToString
                                        Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                    End If

                                Case ClassAward.tipoAward.WAIP
                                    If nVista.ColumnCount > 7 Then
                                        area = False
                                        For Each CELla As DataGridViewCell In RIGa.Cells
                                            If CELla.ColumnIndex > 25 Then
                                                Try
                                                    idQSO = String.Empty
                                                    Qsostring = String.Empty
                                                    ' Any Cyan band with a value marks the province as
                                                    ' credited and excludes it from the list.
                                                    If RIGa.Cells(nVista.Columns(CELla.ColumnIndex).Name.ToString).Value IsNot Nothing AndAlso RIGa.Cells(nVista.Columns(CELla.ColumnIndex).Name.ToString).Style.BackColor = Color.Cyan Then
                                                        area = True
                                                        Exit For
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        Next
                                        ' The ref Tag is not read here. A province whose bands are
                                        ' all empty has no Cyan band, so it is listed too.
                                        If area = False AndAlso Not RIGa.Cells("ref").Value.ToString.Contains("DELETED") Then
                                            idQSO = RIGa.Cells("ref").Value.ToString
                                            Qsostring = "|"
                                            ' After this Add, the common Add at 1420 runs again
                                            ' with the same key. It throws and is swallowed by the
                                            ' row's Catch, and the entry added here stays.
                                            TABella.Add(idQSO, Qsostring)
                                        End If
                                    Else
                                        ' Narrow WAIP: any non-Cyan row whose ref has no DELETED
                                        ' is listed, whatever its Tag.
                                        If RIGa.Cells("callsign").Style.BackColor <> Color.Cyan AndAlso Not RIGa.Cells("ref").Value.ToString.Contains("DELETED") Then
                                            idQSO = RIGa.Cells("ref").Value.ToString
                                            Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                        End If
                                    End If

                                ' DCI, DAI and IIA_NEW, which set ExpData above, fall here with
                                ' the other awards.
                                Case Else
                                    ' Any non-Cyan row outside DELETED is listed, whatever its
                                    ' Tag.
                                    If RIGa.Cells("callsign").Style.BackColor <> Color.Cyan AndAlso Not RIGa.Cells("ref").Value.ToString.Contains("DELETED") Then
                                        idQSO = RIGa.Cells("ref").Value.ToString
                                        Qsostring = RIGa.Cells(0).Value & "|" & RIGa.Cells("callsign").Value.ToString
                                    End If

                            End Select

                            ' Both parts must be non-empty, so rows that matched no rule above add
                            ' nothing.
                            If idQSO <> "" And Qsostring <> "" Then TABella.Add(idQSO, Qsostring)

                        Catch ex As Exception
                        End Try
                    Next

                ' Example: a loaded list holds references A, B and C, and the grid has refs
                ' containing A and C. The table then gets B with "|".
                Case ClassAward.TipoCalcoloAward.TotNonColl    ' QUELLI NON COLLEZIONATI 

                    ' The ClassAward instance is used only to call the loaders, and it is released
                    ' when this branch ends.
                    Dim awardDB As New ClassAward
                    ' This starts as an empty table, so an award with no loader below reaches the
                    ' empty-list path rather than the Nothing path.
                    Dim dtAward As New DataTable

                    Dim trovato As Boolean = False

                    ' Each award needs its own full reference table. An award with no loader here
                    ' keeps the empty table built above.
                    Select Case nAward
                        ' Some loaders take 0, an empty string or Nothing as an argument. This
                        ' method reads only the rows they return.
                        Case ClassAward.tipoAward.WAIP
                            dtAward = awardDB.GetDataTableWaip(0)
                        Case ClassAward.tipoAward.WAS, ClassAward.tipoAward.TRIPLE_PLAY_WAS
                            dtAward = awardDB.GetDataTableWAS()
                        Case ClassAward.tipoAward.C19D
                            dtAward = awardDB.GetDataTableURUGUAY()
                        Case ClassAward.tipoAward.CANADAWARD
                            dtAward = awardDB.GetDataTableCANADAAWARD()
                        Case ClassAward.tipoAward.CCC
                            dtAward = awardDB.GetDataTableCCC(0)
                        Case ClassAward.tipoAward.CDM
                            dtAward = awardDB.GetDataTableCDM("", 0)
                        Case ClassAward.tipoAward.CASHOTA
                            dtAward = awardDB.GetDataTableCASHOTA(0)
                        Case ClassAward.tipoAward.COTA_RUSSIA
                            dtAward = awardDB.GetDataTableCOTA_RUSSIA(0)
                        Case ClassAward.tipoAward.DDFM
                            dtAward = awardDB.GetDataTableDDFM(0)
                        Case ClassAward.tipoAward.DIFM
                            dtAward = awardDB.GetDataTableDIFM(0)
                        Case ClassAward.tipoAward.DPF
                            dtAward = awardDB.GetDataTableDPF(0)
                        Case ClassAward.tipoAward.GIA
                            dtAward = awardDB.GetDataTableGIA()
                        Case ClassAward.tipoAward.H26
                            dtAward = awardDB.GetDataTableH26()
                        Case ClassAward.tipoAward.IOSA
                            dtAward = awardDB.GetDataTableIOSA()
                        Case ClassAward.tipoAward.SCOTIA
                            dtAward = awardDB.GetDataTableSCOTIA()
                        Case ClassAward.tipoAward.IOTA
                            ' IOTA is the only loader given nFiltroWAC.
                            dtAward = awardDB.GetDataTableIota(0, nFiltroWAC)
                        Case ClassAward.tipoAward.RUSSIA
                            dtAward = awardDB.GetDataTableOBLAST(0)
                        Case ClassAward.tipoAward.POLSKA
                            dtAward = awardDB.GetDataTablePOLSKA()
                        Case ClassAward.tipoAward.SCA
                            dtAward = awardDB.GetDataTableSCA()
                        Case ClassAward.tipoAward.TPEA
                            dtAward = awardDB.GetDataTableTPEA(0)
                        Case ClassAward.tipoAward.TRA
                            dtAward = awardDB.GetDataTableARGENTINA(0)
                        Case ClassAward.tipoAward.WABRA
                            dtAward = awardDB.GetDataTableBRASIL()
                        Case ClassAward.tipoAward.WACE
                            dtAward = awardDB.GetDataTableCHILE()
                        Case ClassAward.tipoAward.WAJA
                            dtAward = awardDB.GetDataTableWAJA(0)
                        Case ClassAward.tipoAward.WALA
                            ' The WALA loader receives the current local date and time from Now,
                            ' so its list can differ between clicks.
                            dtAward = awardDB.GetDataTableWALA(0, Now)
                        Case ClassAward.tipoAward.WASA
                            dtAward = awardDB.GetDataTableWASA()
                        Case ClassAward.tipoAward.WAU
                            dtAward = awardDB.GetDataTableWAU()
                        Case ClassAward.tipoAward.WASL
                            dtAward = awardDB.GetDataTableWASL(0)
                        Case ClassAward.tipoAward.EURA
                            dtAward = awardDB.GetDataTableEURA(0, "")
                        Case ClassAward.tipoAward.WABP
                            dtAward = awardDB.GetDataTableWABP()
                        Case ClassAward.tipoAward.RAAG
                            dtAward = awardDB.GetDataTableRAAG(0)
                        Case ClassAward.tipoAward.CCA
                            dtAward = awardDB.GetDataTableCCA()
                        Case ClassAward.tipoAward.DAI_VFOA
                            dtAward = awardDB.GetDataTableDai_Vfoa()
                        Case ClassAward.tipoAward.WAHUC
                            dtAward = awardDB.GetCounties_WAHUC()
                        Case ClassAward.tipoAward.IARU_R1_ALL_BANDS, ClassAward.tipoAward.IARU_R1_28_MHZ
                            dtAward = awardDB.GetDataTable_IARU()
                        Case ClassAward.tipoAward.JIA
                            dtAward = awardDB.GetDataTableJIA(0)
                        Case ClassAward.tipoAward.RRA
                            dtAward = awardDB.GetDataTableRRA(0)
                        Case ClassAward.tipoAward.PIP_PORTUGAL
                            ' The same loader serves PIP_PORTUGAL and DIP, with the Boolean
                            ' argument telling them apart. Their keys are read from the pip and
                            ' dip columns.
                            dtAward = awardDB.GetDataTablePORTUGAL(Nothing, False)
                        Case ClassAward.tipoAward.DIP
                            dtAward = awardDB.GetDataTablePORTUGAL(Nothing, True)
                        Case ClassAward.tipoAward.DIFO
                            dtAward = awardDB.GetDataTableDIFO(0)
                        Case ClassAward.tipoAward.SPIA
                            dtAward = awardDB.GetDataTableSPIA()
                        Case ClassAward.tipoAward.ATDA
                            dtAward = awardDB.GetDataTableATDA("")
                        Case ClassAward.tipoAward.ROMANIA
                            dtAward = awardDB.GetDataTableROMANIA("")
                        Case ClassAward.tipoAward.IDCA
                            dtAward = awardDB.GetDataTableIDCA(0)
                        Case ClassAward.tipoAward.DDI
                            dtAward = awardDB.GetDataTableDDI(0)
                        Case ClassAward.tipoAward.DAV
                            dtAward = awardDB.GetDataTableDAV(0)
                        Case ClassAward.tipoAward.WVA
                            dtAward = awardDB.GetDataTableWVA(0)
                        Case ClassAward.tipoAward.DAS
                            dtAward = awardDB.GetDataTableDAS(0)
                        Case ClassAward.tipoAward.DAIN
                            dtAward = awardDB.GetDataTableDAIN(0)
                        Case ClassAward.tipoAward.GIOTA
                            dtAward = awardDB.GetDataTableGIOTA(0)
                        Case ClassAward.tipoAward.OK_COUNTIES_AWARD
                            dtAward = awardDB.GetDataTable_Czech_Counties()
                        Case ClassAward.tipoAward.SLOVENSKO
                            dtAward = awardDB.GetDataTable_SLOVAKIA_DISTRICT()
                        Case ClassAward.tipoAward.COTA_9A
                            dtAward = awardDB.GetDataTable_9A_COTA()
                        Case ClassAward.tipoAward.CCA_OK
                            dtAward = awardDB.GetDataTableCCA_OK()
                        Case ClassAward.tipoAward.SCA_OM
                            dtAward = awardDB.GetDataTableSCA_OM()
                        Case ClassAward.tipoAward.S5_WCA
                            dtAward = awardDB.GetDataTableS5_WCA()
                        Case ClassAward.tipoAward.ZWP
                            dtAward = awardDB.GetDataTableZWP()
                        Case ClassAward.tipoAward.RHO
                            dtAward = awardDB.GetDataTableRHO()
                        Case ClassAward.tipoAward.COTA_YL
                            dtAward = awardDB.GetDataTableCOTA_YL()
                        Case ClassAward.tipoAward.DCFP
                            ' Three awards share this loader, and each passes its own
                            ' CUSTOMERaward member.
                            dtAward = awardDB.GetDataTableMultiPortugal(0, ClassAward.CUSTOMERaward.DCFP)
                        Case ClassAward.tipoAward.DMHP
                            dtAward = awardDB.GetDataTableMultiPortugal(0, ClassAward.CUSTOMERaward.DMHP)
                        Case ClassAward.tipoAward.IDES
                            dtAward = awardDB.GetDataTableMultiPortugal(0, ClassAward.CUSTOMERaward.IDES)
                        Case ClassAward.tipoAward.ASC_AWARD
                            dtAward = awardDB.GetDataTableASC()
                        Case ClassAward.tipoAward.LDK
                            dtAward = awardDB.GetDataTableLDK()
                        Case ClassAward.tipoAward.DPI
                            dtAward = awardDB.GetDataTableDPI()
                        Case ClassAward.tipoAward.WHSA
                            dtAward = awardDB.GetDataTableWHSA(0)
                        Case ClassAward.tipoAward.WAIL
                            dtAward = awardDB.GetDataTableWAIL(0)
                        Case ClassAward.tipoAward.SIA
                            dtAward = awardDB.GetDataTable_SIA()
                        Case ClassAward.tipoAward.DIA_IT
                            dtAward = awardDB.GetDataTableDIA_IT(0)
                        Case ClassAward.tipoAward.DVR
                            dtAward = awardDB.GetDataTableDVR(0)
                        ' Exit Sub skips the final RaiseEvent, so this path raises only the one
                        ' pass-through event.
                        Case ClassAward.tipoAward.WAB_DX, ClassAward.tipoAward.WAB_SQ, ClassAward.tipoAward.WAB_LARGE_SQ, ClassAward.tipoAward.WAB_ISLANDS, ClassAward.tipoAward.WAB_BOOK_NR, ClassAward.tipoAward.WAB_CHANNEL_ISL, ClassAward.tipoAward.WAB_OVERSEAS_BH
                            RaiseEvent ButtonClick(nTable, nTitle, False, False)
                            MsgBox(BBL.GetResource("String29"), MsgBoxStyle.Information)
                            Exit Sub
                    End Select

                    ' The Nothing test comes before Rows is read, so a loader returning Nothing
                    ' does not throw here.
                    If Not dtAward Is Nothing Then
                        If dtAward.Rows.Count > 0 Then
                            ' For each reference row, a key is built from the award's column, the
                            ' grid is searched for it, and the key is added when no grid ref
                            ' matches.
                            For Each daRowa As DataRow In dtAward.Rows
                                idQSO = String.Empty
                                Qsostring = String.Empty
                                ' trovato is reset for each reference, so a match found for one
                                ' reference does not mark the next as worked.
                                trovato = False

                                ' Column names must match the loaders' DataTable columns exactly.
                                ' A missing name makes the DataRow indexer throw, and the outer
                                ' Catch then ends the method with no event.
                                Select Case nAward

                                    Case ClassAward.tipoAward.WAIP
                                        ' WAIP keys read "[prefix] province". That text must
                                        ' appear inside a grid ref for the province to count as
                                        ' worked.
                                        idQSO = "[" & NTV(daRowa("prefix"), "").ToString.Trim & "] " & NTV(daRowa("province"), "").ToString.Trim
                                    Case ClassAward.tipoAward.WAS, ClassAward.tipoAward.TRIPLE_PLAY_WAS
                                        ' Example for WAS: the state column gives the key, which
                                        ' is then compared with each grid ref from its fifth
                                        ' character on.
                                        idQSO = NTV(daRowa("state"), "").ToString.Trim
                                    Case ClassAward.tipoAward.C19D
                                        idQSO = NTV(daRowa("departments"), "").ToString.Trim
                                    Case ClassAward.tipoAward.CANADAWARD
                                        idQSO = NTV(daRowa("provincies"), "").ToString.Trim
                                    Case ClassAward.tipoAward.CCC
                                        idQSO = NTV(daRowa("callarea"), "").ToString.Trim
                                    Case ClassAward.tipoAward.CDM
                                        idQSO = NTV(daRowa("country"), "").ToString.Trim
                                    Case ClassAward.tipoAward.CASHOTA
                                        ' Names containing spaces, such as "CASHOTA Reference",
                                        ' are looked up exactly as written.
                                        idQSO = NTV(daRowa("CASHOTA Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.COTA_RUSSIA
                                        idQSO = NTV(daRowa("COTA Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DDFM
                                        idQSO = NTV(daRowa("departement"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DIFM
                                        idQSO = NTV(daRowa("DIFM Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DPF
                                        idQSO = NTV(daRowa("region"), "").ToString.Trim
                                    Case ClassAward.tipoAward.GIA
                                        idQSO = NTV(daRowa("GIA Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.H26
                                        idQSO = NTV(daRowa("H26 Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.IOSA
                                        idQSO = NTV(daRowa("iosa"), "").ToString.Trim
                                    Case ClassAward.tipoAward.SCOTIA
                                        idQSO = NTV(daRowa("SCOTIA"), "").ToString.Trim
                                    Case ClassAward.tipoAward.IOTA
                                        idQSO = NTV(daRowa("iota"), "").ToString.Trim
                                    Case ClassAward.tipoAward.RUSSIA
                                        idQSO = NTV(daRowa("OBLAST Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.POLSKA
                                        ' POLSKA reads its fields without NTV; a DBNull value
                                        ' gives an empty string through ToString.
                                        idQSO = "[" & daRowa("code w").ToString.Trim & "] " & daRowa("wojewodztwo").ToString.Trim
                                    Case ClassAward.tipoAward.SCA
                                        idQSO = NTV(daRowa("kommune"), "").ToString.Trim
                                    Case ClassAward.tipoAward.TPEA
                                        idQSO = NTV(daRowa("provinces"), "").ToString.Trim
                                    Case ClassAward.tipoAward.TRA
                                        idQSO = NTV(daRowa("provincies"), "").ToString.Trim
                                    Case ClassAward.tipoAward.WABRA
                                        ' These tables are read by column position 0 rather than
                                        ' by name.
                                        idQSO = NTV(daRowa(0), "").ToString.Trim
                                    Case ClassAward.tipoAward.WACE
                                        idQSO = NTV(daRowa(0), "").ToString.Trim
                                    Case ClassAward.tipoAward.WAJA
                                        idQSO = NTV(daRowa(0), "").ToString.Trim
                                    Case ClassAward.tipoAward.WALA
                                        idQSO = NTV(daRowa("WALA Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.WASA
                                        idQSO = NTV(daRowa("WASA Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.WAU
                                        idQSO = NTV(daRowa(0), "").ToString.Trim
                                    Case ClassAward.tipoAward.WASL
                                        idQSO = NTV(daRowa("WASL Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.EURA
                                        idQSO = NTV(daRowa("eura"), "").ToString.Trim
                                    Case ClassAward.tipoAward.WABP
                                        idQSO = NTV(daRowa("province"), "").ToString.Trim
                                    Case ClassAward.tipoAward.RAAG
                                        idQSO = NTV(daRowa("RAAG Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DAI_VFOA
                                        idQSO = NTV(daRowa("vfoa"), "").ToString.Trim
                                    Case ClassAward.tipoAward.CCA
                                        idQSO = NTV(daRowa("9A COUNTY"), "").ToString.Trim
                                    Case ClassAward.tipoAward.WAHUC
                                        idQSO = NTV(daRowa("ha_COUNTY"), "").ToString.Trim
                                    Case ClassAward.tipoAward.IARU_R1_ALL_BANDS, ClassAward.tipoAward.IARU_R1_28_MHZ
                                        ' Both IARU award types read their key from the COUNTRY
                                        ' column.
                                        idQSO = NTV(daRowa("COUNTRY"), "").ToString.Trim
                                    Case ClassAward.tipoAward.JIA
                                        idQSO = NTV(daRowa("ref_jia"), "").ToString.Trim
                                    Case ClassAward.tipoAward.RRA
                                        idQSO = NTV(daRowa("rra"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DIP
                                        idQSO = NTV(daRowa("dip"), "").ToString.Trim
                                    Case ClassAward.tipoAward.PIP_PORTUGAL
                                        idQSO = NTV(daRowa("pip"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DIFO
                                        idQSO = NTV(daRowa("difo"), "").ToString.Trim
                                    Case ClassAward.tipoAward.SPIA
                                        idQSO = NTV(daRowa("ref_spia"), "").ToString.Trim
                                    Case ClassAward.tipoAward.ATDA
                                        idQSO = NTV(daRowa("district"), "").ToString.Trim
                                    Case ClassAward.tipoAward.ROMANIA
                                        ' The key "county - name" here, and "REF - location" for
                                        ' ASC_AWARD below, must appear in that exact form inside a
                                        ' grid ref to count as worked.
                                        idQSO = NTV(daRowa("county"), "").ToString.Trim + " - " + NTV(daRowa("name"), "").ToString.Trim
                                    Case ClassAward.tipoAward.IDCA
                                        idQSO = NTV(daRowa("IDCA"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DDI
                                        idQSO = NTV(daRowa("DDI"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DAV
                                        idQSO = NTV(daRowa("DAV"), "").ToString.Trim
                                    Case ClassAward.tipoAward.WVA
                                        idQSO = NTV(daRowa("WVA"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DAIN
                                        idQSO = NTV(daRowa("DAIN Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DAS
                                        idQSO = NTV(daRowa("DAS Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.ASC_AWARD
                                        ' The ASC key joins REF and location with " - ", both
                                        ' trimmed.
                                        idQSO = NTV(daRowa("REF"), "").ToString.Trim + " - " + NTV(daRowa("location"), "").ToString.Trim
                                    Case ClassAward.tipoAward.LDK
                                        idQSO = NTV(daRowa("LDK Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.DPI
                                        idQSO = NTV(daRowa("DPI Reference"), "").ToString.Trim
                                    Case ClassAward.tipoAward.WHSA
                                        idQSO = NTV(daRowa("WHSA Reference"), "").ToString.Trim
                                    Case Else
                                        ' Any award without its own column here reads REF.
                                        idQSO = NTV(daRowa("REF"), "").ToString.Trim

                                End Select

                                ' The scan stops at the first grid row that matches. A grid ref
                                ' that is Nothing throws in ToString, and the outer Catch then
                                ' ends the method with no event.
                                For Each RIGa As DataGridViewRow In nVista.Rows
                                    If nAward = ClassAward.tipoAward.WAS Then
                                        ' WAS compares the ref from its fifth character on, so
                                        ' refs must be at least four characters long. A shorter
                                        ' one makes Substring throw, which ends the whole method
                                        ' in the outer Catch without raising any event.
                                        ' TRIPLE_PLAY_WAS goes through the containment test below
                                        ' instead.
                                        If RIGa.Cells("ref").Value.ToString.Substring(4).Trim = idQSO.Trim Then
                                            trovato = True
                                            Exit For
                                        End If
                                    ElseIf RIGa.Cells("ref").Value.ToString.Contains(idQSO.Trim) Then
                                        trovato = True
                                        Exit For
                                    End If
                                Next

                                ' Only references with no matching grid row reach the table, and
                                ' each is stored trimmed with "|".
                                If trovato = False Then
                                    Try
                                        ' DELETED references are never reported as missing. A
                                        ' repeated reference throws in Add and is skipped.
                                        If Not idQSO.Contains("DELETED") Then TABella.Add(idQSO.Trim, "|")
                                    Catch ex As Exception
                                    End Try
                                End If

                            Next
                        Else
                            ' This path is also taken for an award that has no loader above,
                            ' because dtAward then stays the empty table built at 1429. After this
                            ' event and the message, execution still reaches the final RaiseEvent,
                            ' so the caller receives a second event carrying the empty table.
                            RaiseEvent ButtonClick(nTable, nTitle, False, False)
                            ' This is the same modal message, looked up by the String29 key, that
                            ' the click handler shows for unhandled award types.
                            MsgBox(BBL.GetResource("String29"), MsgBoxStyle.Information)
                        End If
                        ' The reference table is only needed for this comparison.
                        dtAward.Dispose()
                    Else
                        ' The same two-event sequence as above happens when a loader returns
                        ' Nothing.
                        RaiseEvent ButtonClick(nTable, nTitle, False, False)
                        MsgBox(BBL.GetResource("String29"), MsgBoxStyle.Information)
                    End If
                    ' Setting awardDB to Nothing only drops this local reference.
                    awardDB = Nothing

            End Select
            ' ExpData and ResCredAward stay False except in the TotQslAcc and TotQslNotAcc
            ' branches.
            RaiseEvent ButtonClick(TABella, Lbl.Text, ExpData, ResCredAward)

        Catch ex As Exception

        End Try


    End Sub


End Class
