''' <summary>
''' Displays an award's worked-entities grid and lets the user act on one QSO cell at a time: edit
''' the QSO, mark its credit state, swap in a different QSO for the same entity, or delete a vintage
''' entry. The award type and optional custom award name are fixed by the constructor and drive
''' every handler. Each action first resolves the selected cell to a QSO id through GetIdQSO, then
''' writes the new state through BBL and recolours the cell. The cell's back colour records its
''' credit state, and the right-click handler reads that colour to decide whether to offer the menu.
''' </summary>
Public Class UCgriglia

    ''' <summary>
    ''' Award type given to the constructor. It selects which menu items appear, which hidden column
    ''' GetIdQSO and GetColumnName use, which key credit records are written under, and how the
    ''' "ref" and description cells are refreshed after a call change.
    ''' </summary>
    Dim nAward As ClassAward.tipoAward
    ''' <summary>
    ''' Only read for CUSTOMIZE, where it becomes AWD_NAME of the MY_AWARD record and is passed to
    ''' GetListOfCallsCustomize. For other awards it keeps the constructor's default empty string.
    ''' </summary>
    Dim nAwardName As String

    Private Sub GridAward_DoubleClick(sender As System.Object, e As System.EventArgs) Handles GridAward.DoubleClick

        ' Guards against reading CurrentRow on an empty grid.
        If GridAward.Rows.Count = 0 Then Exit Sub
        Dim iq As Integer = GetIdQSO()
        ' GetIdQSO returns 0 when the cell has no QSO behind it or the lookup failed, so
        ' double-clicking an empty entity cell does nothing.
        If iq <> 0 Then
            ' The BBL option switches double-click between opening the QSO editor and showing the
            ' QSL picture viewer for the same QSO id.
            If BBL.OptEditQsoF4 = False Then
                ModificaQso()
            Else
                Dim F As New FormQslPicture()

                ' The picture form is shown non-modally before the image is loaded, so several
                ' viewers can stay open while the grid is still used.
                F.Show()
                F.OpenQsoImage(iq)
            End If
        End If
    End Sub

    Private Sub GridAward_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridAward.MouseDown

        Try
            ' Removing the strip stops an empty grid from showing a stale menu on right-click.
            If GridAward.Rows.Count = 0 Then
                GridAward.ContextMenuStrip = Nothing
                Exit Sub
            End If

            If e.Button = MouseButtons.Right Then

                ' With CellSelect and MultiSelect off (set in the constructor), SelectedCells(0)
                ' is the single cell the user is on.
                Dim ac As System.Drawing.Color = GridAward.SelectedCells(0).Style.BackColor

                ' Only cells painted with a credit-state colour get the menu. The colours used in
                ' this class are: LightGreen for confirmed (Y), Yellow for E status, OrangeRed for
                ' any other status, Cyan for credited, Plum for applied and LightGray for not
                ' accepted.
                If ac = Color.LightGreen Or ac = Color.OrangeRed Or ac = Color.Cyan Or ac = Color.Yellow Or ac = Color.LightGray Or ac = Color.Plum Then

                    GridAward.ContextMenuStrip = MenuGridLog
                    ' The point is in grid coordinates, because it comes from the grid's own mouse
                    ' event.
                    MenuGridLog.Show(GridAward, New System.Drawing.Point(e.X, e.Y))
                    ' Every optional item is hidden first, and the Select below re-enables only
                    ' the ones that fit the award, so no item stays visible from a previous
                    ' right-click on another award branch.
                    MenuAccreditato.Visible = False : MenuApplied.Visible = False : MenuNotApplied.Visible = False
                    MenuNotAccep.Visible = False
                    MenuEliminaQSO.Visible = False
                    MenuNonAccreditato.Visible = False

                    Select Case nAward


                        ' The five DXCC awards are the only ones offering the applied/not-applied
                        ' pair, because MenuApplied_Click sets the "P" state these awards use.
                        Case ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.DXCC_PHONE, ClassAward.tipoAward.DXCC_CW, ClassAward.tipoAward.DXCC_RTTY, ClassAward.tipoAward.DXCC_SAT

                            MenuApplied.Visible = True : MenuNotApplied.Visible = True
                            MenuNotAccep.Visible = True
                            MenuNonAccreditato.Visible = True
                            MenuAccreditato.Visible = True

                            Exit Select

                        ' CQ_DX can be credited, uncredited or rejected, but the
                        ' applied/not-applied pair stays hidden.
                        Case ClassAward.tipoAward.CQ_DX

                            MenuNotAccep.Visible = True
                            MenuNonAccreditato.Visible = True
                            MenuAccreditato.Visible = True


                        ' For the Diamond Challenge the only extra action is deleting the vintage
                        ' entry. Changing the call is hidden, and credit items stay hidden from
                        ' the reset above.
                        Case ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE

                            MenuCambiaCall.Visible = False
                            MenuEliminaQSO.Visible = True

                        ' IARU Region 1 and WAB awards allow credit and uncredit but not changing
                        ' the call.
                        Case ClassAward.tipoAward.IARU_R1_ALL_BANDS, ClassAward.tipoAward.IARU_R1_28_MHZ, ClassAward.tipoAward.WAB_SQ, ClassAward.tipoAward.WAB_LARGE_SQ, ClassAward.tipoAward.WAB_ISLANDS, ClassAward.tipoAward.WAB_BOOK_NR, ClassAward.tipoAward.WAB_CHANNEL_ISL, ClassAward.tipoAward.WAB_OVERSEAS_BH, ClassAward.tipoAward.WAB_DX
                            MenuCambiaCall.Visible = False
                            MenuNonAccreditato.Visible = True
                            MenuAccreditato.Visible = True

                        ' Triple Play WAS only hides the change-call item, so none of the credit
                        ' items reset above reappear.
                        Case ClassAward.tipoAward.TRIPLE_PLAY_WAS

                            MenuCambiaCall.Visible = False

                        Case ClassAward.tipoAward.CUSTOMIZE
                            MenuNonAccreditato.Visible = True
                            MenuAccreditato.Visible = True

                        ' Every other award, including the fauna-flora and reference awards, gets
                        ' the plain credit/uncredit pair.
                        Case Else

                            MenuNonAccreditato.Visible = True
                            MenuAccreditato.Visible = True

                    End Select

                Else
                    ' A cell with any other colour, for example an unworked entity, gets no menu
                    ' at all.
                    GridAward.ContextMenuStrip = Nothing

                End If


            End If

        Catch ex As Exception

        End Try


    End Sub

    Private Sub MenuModificaQSO_Click(sender As Object, e As EventArgs) Handles MenuModificaQSO.Click

        ModificaQso()


    End Sub

    ''' <summary>
    ''' Opens the edit form that matches the current log type, passing the QSO id of the selected
    ''' cell. Log types other than the three listed open nothing.
    ''' </summary>
    Private Sub ModificaQso()

        Try
            Dim iq As Integer = GetIdQSO()
            If iq > 0 Then
                Select Case VistaLogOM.TIPOLOG
                    Case ClassBBlogger.TipoLOG.EXPEDITIONER
                        Dim Adif As New FormExpedition()
                        Adif.IDqso = iq
                        ' Each form is shown modally and disposed as soon as it closes, so the
                        ' grid cannot change underneath the editor.
                        Adif.ShowDialog()
                        Adif.Dispose()
                    Case ClassBBlogger.TipoLOG.HUNTER
                        Dim Adif As New FormQSO()
                        Adif.IDqso = iq
                        Adif.ShowDialog()
                        Adif.Dispose()
                    Case ClassBBlogger.TipoLOG.SWL
                        Dim LogSwl As New FormSwl()
                        LogSwl.IDqso = iq
                        LogSwl.ShowDialog()
                        LogSwl.Dispose()
                End Select

            End If
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Resolves the selected cell to the QSO id stored in a hidden column of the same row.
    ''' Band-based awards keep one id column per band, Triple Play keeps one per mode, and the rest
    ''' keep a single "ID" column.
    ''' </summary>
    Private Function GetIdQSO() As Integer

        Dim iq As Integer = 0
        Try

            ' This mapping must match GetColumnName below, which does the reverse lookup from a
            ' band string to the same hidden column.
            Select Case nAward

                ' For these awards, each visible band column "_<band>" has a hidden id column. For
                ' example, a selected cell in "_20M" reads "ID20" of the current row. A column not
                ' listed here leaves iq at 0.
                Case ClassAward.tipoAward.CQ_DX, ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.WAC, ClassAward.tipoAward.WAZ

                    Select Case GridAward.Columns(GridAward.SelectedCells(0).ColumnIndex).Name

                        Case "_2190M" : iq = GridAward.CurrentRow.Cells("ID2190").Value
                        Case "_630M" : iq = GridAward.CurrentRow.Cells("ID630").Value
                        Case "_560M" : iq = GridAward.CurrentRow.Cells("ID560").Value
                        Case "_160M" : iq = GridAward.CurrentRow.Cells("ID160").Value
                        Case "_80M" : iq = GridAward.CurrentRow.Cells("ID80").Value
                        Case "_60M" : iq = GridAward.CurrentRow.Cells("ID60").Value
                        Case "_40M" : iq = GridAward.CurrentRow.Cells("ID40").Value
                        Case "_30M" : iq = GridAward.CurrentRow.Cells("ID30").Value
                        Case "_20M" : iq = GridAward.CurrentRow.Cells("ID20").Value
                        Case "_17M" : iq = GridAward.CurrentRow.Cells("ID17").Value
                        Case "_15M" : iq = GridAward.CurrentRow.Cells("ID15").Value
                        Case "_12M" : iq = GridAward.CurrentRow.Cells("ID12").Value
                        Case "_10M" : iq = GridAward.CurrentRow.Cells("ID10").Value
                        Case "_6M" : iq = GridAward.CurrentRow.Cells("ID6").Value
                        Case "_4M" : iq = GridAward.CurrentRow.Cells("ID4").Value
                        Case "_2M" : iq = GridAward.CurrentRow.Cells("ID2").Value
                        Case "_125CM" : iq = GridAward.CurrentRow.Cells("ID125").Value
                        ' The suffixes do not simply copy the band: "_70CM" maps to "ID700" and
                        ' "_125CM" to "ID125". New bands must follow the same names used by
                        ' GetColumnName.
                        Case "_70CM" : iq = GridAward.CurrentRow.Cells("ID700").Value
                        Case "_33CM" : iq = GridAward.CurrentRow.Cells("ID330").Value
                        Case "_23CM" : iq = GridAward.CurrentRow.Cells("ID230").Value
                        Case "_13CM" : iq = GridAward.CurrentRow.Cells("ID130").Value
                        Case "_9CM" : iq = GridAward.CurrentRow.Cells("ID900").Value
                        Case "_6CM" : iq = GridAward.CurrentRow.Cells("ID600").Value
                        Case "_3CM" : iq = GridAward.CurrentRow.Cells("ID300").Value
                        Case "_12MM" : iq = GridAward.CurrentRow.Cells("ID1200").Value
                        Case "_6MM" : iq = GridAward.CurrentRow.Cells("ID6000").Value
                        Case "_4MM" : iq = GridAward.CurrentRow.Cells("ID4000").Value
                        Case "_2MM" : iq = GridAward.CurrentRow.Cells("ID2000").Value
                        Case "_1MM" : iq = GridAward.CurrentRow.Cells("ID1000").Value

                    End Select

                ' WAIP uses only the HF band columns. Any other selected column, such as the
                ' reference or description, falls back to the row's single "ID" column.
                Case ClassAward.tipoAward.WAIP

                    Select Case GridAward.Columns(GridAward.SelectedCells(0).ColumnIndex).Name

                        Case "_160M" : iq = GridAward.CurrentRow.Cells("ID160").Value
                        Case "_80M" : iq = GridAward.CurrentRow.Cells("ID80").Value
                        Case "_40M" : iq = GridAward.CurrentRow.Cells("ID40").Value
                        Case "_30M" : iq = GridAward.CurrentRow.Cells("ID30").Value
                        Case "_20M" : iq = GridAward.CurrentRow.Cells("ID20").Value
                        Case "_17M" : iq = GridAward.CurrentRow.Cells("ID17").Value
                        Case "_15M" : iq = GridAward.CurrentRow.Cells("ID15").Value
                        Case "_12M" : iq = GridAward.CurrentRow.Cells("ID12").Value
                        Case "_10M" : iq = GridAward.CurrentRow.Cells("ID10").Value

                        Case Else
                            iq = GridAward.CurrentRow.Cells("ID").Value

                    End Select

                Case ClassAward.tipoAward.TRIPLE_PLAY_WAS

                    ' ToUpper makes the mode column match case-insensitive, so "cw" and "Cw" both
                    ' read "cw_id".
                    Select Case GridAward.Columns(GridAward.SelectedCells(0).ColumnIndex).Name.ToUpper

                        Case "CW" : iq = GridAward.CurrentRow.Cells("cw_id").Value
                        Case "PHONE" : iq = GridAward.CurrentRow.Cells("phone_id").Value
                        Case "DIGI" : iq = GridAward.CurrentRow.Cells("digi_id").Value
                    End Select
                Case Else

                    ' Covers DXCC_PHONE, DXCC_CW, DXCC_RTTY, DXCC_SAT and all reference awards,
                    ' which store one QSO per row.
                    iq = GridAward.CurrentRow.Cells("ID").Value

            End Select

        Catch ex As Exception


        End Try

        ' Any exception, such as a DBNull or non-numeric id cell that cannot convert to Integer,
        ' is caught, so callers see 0 and do nothing.
        Return iq


    End Function

    ''' <summary>
    ''' Stores the award type and custom name before styling the grid, because every later handler
    ''' branches on them.
    ''' </summary>
    Public Sub New(ByVal ParAward As ClassAward.tipoAward, Optional ByVal CustomizeName As String = "")

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        nAward = ParAward
        nAwardName = CustomizeName

        With GridAward

            ' The grid starts hidden.
            .Visible = False

            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
            .CellBorderStyle = DataGridViewCellBorderStyle.Raised
            ' Single-cell selection is what lets handlers treat SelectedCells(0) and CurrentCell
            ' as the one QSO being acted on.
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .RowHeadersVisible = False
            ' Cells are never edited directly. All value and colour changes go through the menu
            ' handlers.
            .ReadOnly = True
            ' Rows use BBL.MyFont regular and headers the same font in bold, so the grid follows
            ' the program's chosen font.
            .RowsDefaultCellStyle.Font = New Drawing.Font(BBL.MyFont, FontStyle.Regular)
            .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font(BBL.MyFont, FontStyle.Bold)
            .MultiSelect = False
        End With

        GridAward.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells

        ' Menu captions come from BBL's localized resources, so the designer texts are overwritten
        ' at runtime.
        MenuModificaQSO.Text = BBL.GetResource("String222")
        MenuAccreditato.Text = BBL.GetResource("String223")
        MenuNonAccreditato.Text = BBL.GetResource("String224")
        MenuNotAccep.Text = BBL.GetResource("String164")
        MenuEliminaQSO.Text = BBL.GetResource("String135")

        ' The change-call item gets a different caption for CQ_DX and the DXCC family, the same
        ' awards whose crediting in MenuCambiaCall_Click follows the applied path.
        Select Case nAward
            Case ClassAward.tipoAward.CQ_DX, ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.DXCC_PHONE, ClassAward.tipoAward.DXCC_CW, ClassAward.tipoAward.DXCC_RTTY, ClassAward.tipoAward.DXCC_SAT
                MenuCambiaCall.Text = BBL.GetResource("String229")
            Case Else
                MenuCambiaCall.Text = BBL.GetResource("String225")
        End Select


    End Sub

    ''' <summary>
    ''' Marks the selected QSO as credited ("A") for this award and paints the cell Cyan. DXCC and
    ''' IOTA first require a confirmed QSL.
    ''' </summary>
    Private Sub MenuAccreditato_Click(sender As Object, e As EventArgs) Handles MenuAccreditato.Click

        Dim iq As Integer = GetIdQSO()

        If iq > 0 Then

            Select Case nAward

                ' DXCC checks the live QSL state in the database. Only Y or E allow the credit,
                ' otherwise a warning is shown and nothing changes.
                Case ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.DXCC_PHONE, ClassAward.tipoAward.DXCC_CW, ClassAward.tipoAward.DXCC_RTTY, ClassAward.tipoAward.DXCC_SAT

                    Dim status As String = BBL.GetQSLStateOfQso(iq, nAward)
                    If status = "Y" OrElse status = "E" Then
                        ' Rows(CurrentRow.Index).Cells(CurrentCell column name) is the current
                        ' cell itself, so only that cell is recoloured.
                        GridAward.Rows(GridAward.CurrentRow.Index).Cells(GridAward.CurrentCell.OwningColumn.Name).Style.BackColor = Color.Cyan
                        BBL.SetCreditOnTableAWD(nAward.ToString, iq, "A", "", True)
                    Else
                        MsgBox(BBL.GetResource("String232"), MsgBoxStyle.Exclamation)
                    End If

                Case ClassAward.tipoAward.IOTA

                    ' IOTA reads the QSL state stored in the cell's Tag when the grid was filled,
                    ' instead of querying BBL.
                    Dim t As Object = GridAward.Rows(GridAward.CurrentRow.Index).Cells(GridAward.CurrentCell.OwningColumn.Name).Tag
                    If t = "Y" OrElse t = "E" Then
                        GridAward.Rows(GridAward.CurrentRow.Index).Cells(GridAward.CurrentCell.OwningColumn.Name).Style.BackColor = Color.Cyan
                        BBL.SetCreditOnTableAWD(nAward.ToString, iq, "A", "", True)
                    Else
                        MsgBox(BBL.GetResource("String232"), MsgBoxStyle.Exclamation)
                    End If

                Case Else
                    ' All other awards are credited without a QSL check. The colour is set before
                    ' the write, so the cell turns Cyan even if the write fails.
                    GridAward.Rows(GridAward.CurrentRow.Index).Cells(GridAward.CurrentCell.OwningColumn.Name).Style.BackColor = Color.Cyan
                    Select Case nAward
                        Case ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                            ' The Diamond Challenge keeps its credit in the vintage table, not in
                            ' the award table.
                            BBL.SetCreditVintage(iq, "A")

                        Case ClassAward.tipoAward.CUSTOMIZE
                            Dim My_Award As New ClassBBlogger.MY_AWARD
                            ' Custom awards are keyed by reference, award name and QSO id, so the
                            ' row's "ref" value must be read before any call change alters it.
                            My_Award.AWD_REF = GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value
                            My_Award.AWD_NAME = nAwardName
                            My_Award.AWD_GRANT = "A"
                            BBL.SetCreditOnTableMyAWD(My_Award, iq)
                            My_Award = Nothing

                        Case ClassAward.tipoAward.TRIPLE_PLAY_WAS
                            ' Triple Play WAS is stored under the key "TPWAS", not the enum name
                            ' used by the other awards.
                            BBL.SetCreditOnTableAWD("TPWAS", iq, "A", "", True)

                        Case Else
                            BBL.SetCreditOnTableAWD(nAward.ToString, iq, "A", "", True)

                    End Select


            End Select

        End If

    End Sub

    ''' <summary>
    ''' Uncrediting and not-applied share one routine, because both return the cell to its QSL-state
    ''' colour and write "N".
    ''' </summary>
    Private Sub MenuNonAccreditato_Click(sender As Object, e As EventArgs) Handles MenuNonAccreditato.Click

        TogliCreditApplicato()

    End Sub

    Private Sub MenuNotApplied_Click(sender As Object, e As EventArgs) Handles MenuNotApplied.Click

        TogliCreditApplicato()

    End Sub

    ''' <summary>
    ''' Marks the QSO as not accepted ("R") and paints it LightGray, which the right-click colour
    ''' test still accepts.
    ''' </summary>
    Private Sub MenuNotAccep_Click(sender As Object, e As EventArgs) Handles MenuNotAccep.Click

        Dim iq As Integer = GetIdQSO()

        If iq > 0 Then
            GridAward.Rows(GridAward.CurrentRow.Index).Cells(GridAward.CurrentCell.OwningColumn.Name).Style.BackColor = Color.LightGray
            ' This write always uses the enum name as the table key.
            BBL.SetCreditOnTableAWD(nAward.ToString, iq, "R", "", True)
        End If


    End Sub

    ''' <summary>
    ''' Removes credit or applied state from the selected QSO. The cell goes back to the colour of
    ''' its QSL status, and "N" is written to whichever table the award uses.
    ''' </summary>
    Private Sub TogliCreditApplicato()


        Dim iq As Integer = GetIdQSO()
        If iq > 0 Then
            ' The colour follows the current QSL state. For example, a QSO with status "E" becomes
            ' Yellow, and any status other than Y or E becomes OrangeRed.
            Dim status As String = BBL.GetQSLStateOfQso(iq, nAward)
            Dim nc As System.Drawing.Color = New System.Drawing.Color
            Select Case status
                Case "Y"
                    nc = System.Drawing.Color.LightGreen
                Case "E"
                    nc = System.Drawing.Color.Yellow
                Case Else
                    nc = System.Drawing.Color.OrangeRed
            End Select

            GridAward.Rows(GridAward.CurrentRow.Index).Cells(GridAward.CurrentCell.OwningColumn.Name).Style.BackColor = nc
            ' The table choice mirrors MenuAccreditato_Click, so a credit written there is cleared
            ' from the same place here.
            Select Case nAward
                Case ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                    BBL.SetCreditVintage(iq, "N")
                Case ClassAward.tipoAward.CUSTOMIZE
                    Dim My_Award As New ClassBBlogger.MY_AWARD
                    My_Award.AWD_REF = GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value
                    My_Award.AWD_NAME = nAwardName
                    My_Award.AWD_GRANT = "N"
                    BBL.SetCreditOnTableMyAWD(My_Award, iq)
                    My_Award = Nothing

                Case ClassAward.tipoAward.TRIPLE_PLAY_WAS
                    BBL.SetCreditOnTableAWD("TPWAS", iq, "N", "", True)

                Case Else
                    BBL.SetCreditOnTableAWD(nAward.ToString, iq, "N", "", True)

            End Select


        End If


    End Sub


    ''' <summary>
    ''' Marks a confirmed DXCC QSO as applied ("P") and paints it Plum.
    ''' </summary>
    Private Sub MenuApplied_Click(sender As Object, e As EventArgs) Handles MenuApplied.Click

        Dim iq As Integer = GetIdQSO()
        If iq > 0 Then
            Dim status As String = BBL.GetQSLStateOfQso(iq, nAward)
            ' A QSO that is not Y or E is left unchanged without any message.
            If status = "Y" Or status = "E" Then
                BBL.SetCreditOnTableAWD(nAward.ToString, iq, "P", "", True)
                GridAward.Rows(GridAward.CurrentRow.Index).Cells(GridAward.CurrentCell.OwningColumn.Name).Style.BackColor = Color.Plum
            End If
        End If

    End Sub


    ''' <summary>
    ''' Replaces the QSO that counts for the selected entity. It lists candidate QSOs for the same
    ''' entity, lets the user pick one, refreshes the row from the chosen QSO, credits it, and
    ''' uncredits the previous one if it differs.
    ''' </summary>
    Private Sub MenuCambiaCall_Click(sender As Object, e As EventArgs) Handles MenuCambiaCall.Click

        Try


            Dim iq As Integer
            iq = GetIdQSO()

            ' The original id is kept so its credit can be removed after a different QSO is
            ' chosen.
            Dim iqorgnal As Integer = iq

            Dim QSo As ClassBBlogger.QSOLOG
            ' The original QSO is needed both for the candidate search and for its band, from
            ' which the target id column is derived.
            QSo = BBL.GetDataQSo(iq, 0)

            Dim Dt As DataTable = Nothing

            Select Case nAward

                ' All national fauna-flora awards share the WFF candidate list, so any
                ' WFF-compatible QSO can be offered.
                Case ClassAward.tipoAward.IFFA, ClassAward.tipoAward.FFF, ClassAward.tipoAward.YOFF, ClassAward.tipoAward.DLFF, ClassAward.tipoAward.GFF, ClassAward.tipoAward.LZFF, ClassAward.tipoAward.RFFA, ClassAward.tipoAward.MFF, ClassAward.tipoAward.URFF, ClassAward.tipoAward.UNFF, ClassAward.tipoAward.EAFF, ClassAward.tipoAward.LYFF, ClassAward.tipoAward.DPRN, ClassAward.tipoAward.SPFF, ClassAward.tipoAward.HAFF, ClassAward.tipoAward.GMFF, ClassAward.tipoAward.SVFF, ClassAward.tipoAward.ONFF, ClassAward.tipoAward.EWFF, ClassAward.tipoAward._9AFF, ClassAward.tipoAward.EIFF, ClassAward.tipoAward.SMFF, ClassAward.tipoAward.OEFF, ClassAward.tipoAward.Z3FF, ClassAward.tipoAward.E7WFF, ClassAward.tipoAward.EXFFA, ClassAward.tipoAward.OHFF, ClassAward.tipoAward.KFF

                    Dt = BBL.GetListOfCalls(QSo, ClassAward.tipoAward.WFF)

                Case ClassAward.tipoAward.CUSTOMIZE

                    Dim ref As String = GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value
                    ' Custom awards search by award name and the row's reference, since there is
                    ' no enum-based reference field.
                    Dt = BBL.GetListOfCallsCustomize(QSo, nAwardName, ref)

                Case Else

                    Dt = BBL.GetListOfCalls(QSo, nAward)

            End Select

            ' A null table ends the method silently. An empty table shows the "not found" message
            ' instead.
            If Dt IsNot Nothing Then

                If Dt.Rows.Count > 0 Then
                    Dim F As New FormResult

                    Select Case nAward
                        Case ClassAward.tipoAward.CQ_DX, ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.DXCC_PHONE, ClassAward.tipoAward.DXCC_CW, ClassAward.tipoAward.DXCC_RTTY, ClassAward.tipoAward.DXCC_SAT, ClassAward.tipoAward.DXCC_DIAMOND_CHALLENGE
                            ' For DXCC-style awards the header uses the enum name with underscores
                            ' turned into spaces, for example DXCC_CW becomes "DXCC CW".
                            F.LblHeader.Text = "Stations for " & nAward.ToString.Replace("_", " ")
                        Case ClassAward.tipoAward.WAC
                            F.LblHeader.Text = "Stations for this Continent"
                        Case ClassAward.tipoAward.WAZ
                            F.LblHeader.Text = "Stations for this Zone"
                        Case ClassAward.tipoAward.IOTA
                            F.LblHeader.Text = "Stations for this Island"
                        Case ClassAward.tipoAward.WAS
                            F.LblHeader.Text = "Stations for this State"
                        Case Else
                            F.LblHeader.Text = "Stations for this Award"
                    End Select

                    F.LoadResult(Dt)
                    F.ShowDialog()
                    ' A Nothing result means the user closed the picker without choosing, so the
                    ' form is disposed and no change is made.
                    If F.result Is Nothing Then F.Dispose() : Exit Sub
                    Dim ar() As String
                    ' The chosen row arrives as a "|"-separated string whose first field is the
                    ' new QSO id. Assigning it to iq converts it to Integer, and a non-numeric
                    ' value throws into the Catch, stopping the change.
                    ar = F.result.Split("|")
                    F.Dispose()
                    iq = ar(0)
                    ' This must run before QSo is reloaded: the id column comes from the original
                    ' QSO's band. For example, "20m" gives "ID20", so the new id lands in the same
                    ' band slot the user clicked.
                    Dim colname As String = GetColumnName(QSo.BANDA)
                    QSo = BBL.GetDataQSo(iq, 0)
                    ' The loop only checks which named columns exist in this row, so each of the
                    ' columns below is refreshed once if the grid has it and skipped otherwise.
                    For Each c As DataGridViewCell In GridAward.CurrentRow.Cells
                        ' The UTC start time is split into a date cell (dd-MM-yyyy) and a time
                        ' cell (HH:mm).
                        If c.OwningColumn.Name = "data1" Then GridAward.Rows(GridAward.CurrentRow.Index).Cells("data1").Value = QSo.DATAUTC_ON.ToString("dd-MM-yyyy")
                        If c.OwningColumn.Name = "data2" Then GridAward.Rows(GridAward.CurrentRow.Index).Cells("data2").Value = QSo.DATAUTC_ON.ToString("HH:mm")
                        If c.OwningColumn.Name = "modo" Then GridAward.Rows(GridAward.CurrentRow.Index).Cells("modo").Value = QSo.MODO
                        If c.OwningColumn.Name = "banda" Then GridAward.Rows(GridAward.CurrentRow.Index).Cells("banda").Value = QSo.BANDA

                        If c.OwningColumn.Name = "ref" Then
                            Select Case nAward
                                ' Each award takes its reference from the matching REF_AWD field.
                                ' A few differ from the enum name: USA_CA uses COUNTY, RUSSIA uses
                                ' OBLAST and SPPA uses SP_POWIAT. IOTA reads the separate IOTA_REF
                                ' field.
                                Case ClassAward.tipoAward.USA_CA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.COUNTY
                                Case ClassAward.tipoAward.TRIPLE_PLAY_WAS, ClassAward.tipoAward.WAS : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WAS
                                Case ClassAward.tipoAward.WABP : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WABP
                                Case ClassAward.tipoAward.CCC : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.CCC
                                Case ClassAward.tipoAward.C19D : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.C19D
                                Case ClassAward.tipoAward.CORA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.CORA
                                Case ClassAward.tipoAward.DAI : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DAI
                                Case ClassAward.tipoAward.DCI : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DCI
                                Case ClassAward.tipoAward.DCIN : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DCIN
                                Case ClassAward.tipoAward.DCS : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DCS
                                Case ClassAward.tipoAward.DDFM : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DDFM
                                Case ClassAward.tipoAward.DPF : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DPF
                                Case ClassAward.tipoAward.DOK : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DOK
                                Case ClassAward.tipoAward.H26 : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.H26
                                Case ClassAward.tipoAward.IIA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.IIA
                                Case ClassAward.tipoAward.IOTA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.IOTA_REF
                                Case ClassAward.tipoAward.IOCA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.IOCA
                                Case ClassAward.tipoAward.JCC : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.JCC
                                Case ClassAward.tipoAward.JCG : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.JCG
                                Case ClassAward.tipoAward.MIA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.MIA
                                Case ClassAward.tipoAward.RUSSIA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.OBLAST
                                Case ClassAward.tipoAward.POLSKA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.POLSKA
                                Case ClassAward.tipoAward.RDA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.RDA
                                Case ClassAward.tipoAward.SPPA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.SP_POWIAT
                                Case ClassAward.tipoAward.TRA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.TRA
                                Case ClassAward.tipoAward.WACE : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WACE
                                Case ClassAward.tipoAward.WABRA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WABRA
                                Case ClassAward.tipoAward.WAU : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WAU
                                Case ClassAward.tipoAward.URDA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.URDA
                                Case ClassAward.tipoAward.CDM : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.CDM
                                Case ClassAward.tipoAward.IOSA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.IOSA
                                Case ClassAward.tipoAward.LIGHTHOUSES : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.LIGHTHOUSES
                                Case ClassAward.tipoAward.DLI : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DLI
                                Case ClassAward.tipoAward.WAIP : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WAIP
                                Case ClassAward.tipoAward.WAJA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WAJA
                                Case ClassAward.tipoAward.WASL : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WASL
                                Case ClassAward.tipoAward.TPEA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.TPEA
                                Case ClassAward.tipoAward.DFCF : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DFCF
                                Case ClassAward.tipoAward.BCA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.BCA
                                Case ClassAward.tipoAward.DCE : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DCE
                                Case ClassAward.tipoAward.DIE : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DIE
                                Case ClassAward.tipoAward.DME : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DME
                                Case ClassAward.tipoAward.DIEI : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DIEI
                                Case ClassAward.tipoAward.DIA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DIA
                                Case ClassAward.tipoAward.GIA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.GIA
                                Case ClassAward.tipoAward.DIFM : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DIFM
                                Case ClassAward.tipoAward.CANADAWARD : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.CANADAWARD
                                Case ClassAward.tipoAward.CISA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.CISA
                                Case ClassAward.tipoAward.USISL : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.USISL
                                Case ClassAward.tipoAward.CASHOTA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.CASHOTA
                                Case ClassAward.tipoAward.GCOTA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.GCOTA
                                Case ClassAward.tipoAward.COTA_RUSSIA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.COTA_RUSSIA
                                Case ClassAward.tipoAward.WFF : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WFF
                                Case ClassAward.tipoAward.WALA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WALA
                                Case ClassAward.tipoAward.WANCA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WANCA
                                Case ClassAward.tipoAward.HOLYLAND : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.HOLYLAND
                                Case ClassAward.tipoAward.WASA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WASA
                                Case ClassAward.tipoAward.SCA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.SCA
                                Case ClassAward.tipoAward.IFFA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.IFFA
                                Case ClassAward.tipoAward.DMI : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DMI
                                Case ClassAward.tipoAward.EURA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.EURA
                                Case ClassAward.tipoAward.RAAG : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.RAAG
                                Case ClassAward.tipoAward.CCA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.CCA
                                Case ClassAward.tipoAward.WAHUC : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WAHUC
                                Case ClassAward.tipoAward.WLOTA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WLOTA
                                Case ClassAward.tipoAward.SCOTIA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.SCOTIA
                                Case ClassAward.tipoAward.SOTA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.SOTA
                                Case ClassAward.tipoAward.JIA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.JIA
                                Case ClassAward.tipoAward.RRA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.RRA
                                Case ClassAward.tipoAward.PIP_PORTUGAL : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.PIP_PORTUGAL
                                Case ClassAward.tipoAward.DIP : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DIP
                                Case ClassAward.tipoAward.DIFO : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DIFO
                                Case ClassAward.tipoAward.SPIA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.SPIA
                                Case ClassAward.tipoAward.ATDA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.ATDA
                                Case ClassAward.tipoAward.ROMANIA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.ROMANIA
                                Case ClassAward.tipoAward.DAV : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DAV
                                Case ClassAward.tipoAward.WVA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WVA
                                Case ClassAward.tipoAward.DAS : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DAS
                                Case ClassAward.tipoAward.DAIN : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DAIN
                                Case ClassAward.tipoAward.PGA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.PGA
                                Case ClassAward.tipoAward.GIOTA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.GIOTA
                                Case ClassAward.tipoAward.DVGE : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DVGE
                                Case ClassAward.tipoAward.WCA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.WCA
                                Case ClassAward.tipoAward.OK_COUNTIES_AWARD : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.OK_COUNTIES_AWARD
                                Case ClassAward.tipoAward.SLOVENSKO : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.SLOVENSKO
                                Case ClassAward.tipoAward.COTA_9A : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.COTA_9A
                                Case ClassAward.tipoAward.CCA_OK : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.CCA_OK
                                Case ClassAward.tipoAward.SCA_OM : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.SCA_OM
                                Case ClassAward.tipoAward.S5_WCA : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.S5_WCA
                                Case ClassAward.tipoAward.ZWP : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.ZWP
                                Case ClassAward.tipoAward.RHO : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.RHO
                                Case ClassAward.tipoAward.COTA_YL : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.COTA_YL
                                Case ClassAward.tipoAward.DCFP : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DCFP
                                Case ClassAward.tipoAward.DMHP : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.DMHP
                                Case ClassAward.tipoAward.IDES : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.IDES
                                Case ClassAward.tipoAward.ASC_AWARD : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.ASC_AWARD
                                Case ClassAward.tipoAward.IIA_NEW : GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value = QSo.REF_AWD.IIA_NEW
                            End Select
                        End If
                        ' The description is written to cell index 7 by position, not by name, so
                        ' the description must stay the eighth column.
                        If c.OwningColumn.Name = "descr" Then
                            Dim AW As New ClassAward
                            Dim S As String = ""
                            Select Case nAward
                                Case ClassAward.tipoAward.CDM
                                    ' For CDM the description is the DXCC prefix of the new QSO's
                                    ' country code.
                                    S = BBL.ObjDxcc.GetDxccPrefixOnCode(QSo.CODEDXCC)
                                    GridAward.Rows(GridAward.CurrentRow.Index).Cells(7).Value = S
                                Case ClassAward.tipoAward.USA_CA
                                    ' The lookup returns "code|name". The name after the first
                                    ' pipe becomes the cell text and the code before it goes to
                                    ' the Tag. Without a pipe the description is left unchanged.
                                    S = AW.GetCustomerReferenceName("COUNTY", ClassAward.tipoAward.USA_CA, QSo.CODEDXCC, "")
                                    If S.Contains("|") Then
                                        GridAward.Rows(GridAward.CurrentRow.Index).Cells(7).Value = S.Substring(S.IndexOf("|") + 1)
                                        GridAward.Rows(GridAward.CurrentRow.Index).Cells(7).Tag = S.Substring(0, S.IndexOf("|"))
                                    End If

                                Case ClassAward.tipoAward.ATDA : GridAward.Rows(GridAward.CurrentRow.Index).Cells(7).Value = ""

                                Case ClassAward.tipoAward.SOTA
                                    S = AW.GetCustomerReferenceName(QSo.REF_AWD.SOTA.ToString, nAward, QSo.CODEDXCC, "")
                                    GridAward.Rows(GridAward.CurrentRow.Index).Cells(7).Value = S
                                    ' The SOTA description carries "[ Points n". Skipping the
                                    ' 8-character marker plus one more character and applying Val
                                    ' keeps the leading number, for example "... [ Points 4]"
                                    ' gives 4, which is stored in the Tag.
                                    S = Val(S.Substring(S.IndexOf("[ Points") + 9))
                                    GridAward.Rows(GridAward.CurrentRow.Index).Cells(7).Tag = S


                                Case ClassAward.tipoAward.IDCA
                                    ' IDCA shows the DCI reference as its description, while DCI
                                    ' and DAI show the QSO's QTH. NTV supplies "" when the field
                                    ' has no value.
                                    GridAward.Rows(GridAward.CurrentRow.Index).Cells(7).Value = NTV(QSo.REF_AWD.DCI, "")

                                Case ClassAward.tipoAward.DCI : GridAward.Rows(GridAward.CurrentRow.Index).Cells(7).Value = NTV(QSo.QTH, "")
                                Case ClassAward.tipoAward.DAI : GridAward.Rows(GridAward.CurrentRow.Index).Cells(7).Value = NTV(QSo.QTH, "")

                                Case Else
                                    ' The default lookup uses the "ref" cell written just above,
                                    ' so the description matches the new reference.
                                    S = AW.GetCustomerReferenceName(GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value, nAward, QSo.CODEDXCC, "")
                                    GridAward.Rows(GridAward.CurrentRow.Index).Cells(7).Value = S

                            End Select
                            AW = Nothing
                        End If

                    Next
                    ' Credits the newly chosen QSO: DXCC-style awards as applied (Plum), custom
                    ' and other awards as credited (Cyan). In each case the cell shows the new
                    ' callsign and the hidden id column gets the new id.
                    Select Case nAward
                        Case ClassAward.tipoAward.CQ_DX, ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.DXCC_PHONE, ClassAward.tipoAward.DXCC_CW, ClassAward.tipoAward.DXCC_RTTY, ClassAward.tipoAward.DXCC_SAT
                            Dim status As String = BBL.GetQSLStateOfQso(iq, nAward)
                            ' If the new DXCC QSO is not confirmed, the method exits here. The
                            ' original QSO keeps its credit and the selected cell keeps its old
                            ' callsign and id.
                            If status = "Y" Or status = "E" Then
                                BBL.SetCreditOnTableAWD(nAward.ToString, iq, "P", "", True)
                                GridAward.Rows(GridAward.CurrentRow.Index).Cells(GridAward.CurrentCell.OwningColumn.Name).Style.BackColor = Color.Plum
                                GridAward.CurrentCell.Value = QSo.CALLSIGN
                                GridAward.Rows(GridAward.CurrentRow.Index).Cells(colname).Value = iq

                            Else
                                Exit Sub
                            End If

                        Case ClassAward.tipoAward.CUSTOMIZE
                            GridAward.Rows(GridAward.CurrentRow.Index).Cells(GridAward.CurrentCell.OwningColumn.Name).Style.BackColor = Color.Cyan
                            Dim My_Award As New ClassBBlogger.MY_AWARD
                            My_Award.AWD_REF = GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value
                            My_Award.AWD_NAME = nAwardName
                            My_Award.AWD_GRANT = "A"
                            BBL.SetCreditOnTableMyAWD(My_Award, iq)
                            GridAward.CurrentCell.Value = QSo.CALLSIGN
                            GridAward.Rows(GridAward.CurrentRow.Index).Cells(colname).Value = iq

                        Case Else
                            GridAward.Rows(GridAward.CurrentRow.Index).Cells(GridAward.CurrentCell.OwningColumn.Name).Style.BackColor = Color.Cyan
                            BBL.SetCreditOnTableAWD(nAward.ToString, iq, "A", "", True)
                            GridAward.CurrentCell.Value = QSo.CALLSIGN
                            GridAward.Rows(GridAward.CurrentRow.Index).Cells(colname).Value = iq

                    End Select

                    ' Choosing the same QSO again skips uncrediting, so the credit written just
                    ' above stays in place.
                    If iq <> iqorgnal Then

                        If nAward = ClassAward.tipoAward.CUSTOMIZE Then
                            Dim My_Award As New ClassBBlogger.MY_AWARD
                            My_Award.AWD_REF = GridAward.Rows(GridAward.CurrentRow.Index).Cells("ref").Value
                            My_Award.AWD_NAME = nAwardName
                            My_Award.AWD_GRANT = "N"
                            ' The original QSO gets "N" in the same table the new one was credited
                            ' in, so only one QSO holds credit for the entity.
                            BBL.SetCreditOnTableMyAWD(My_Award, iqorgnal)
                        Else
                            BBL.SetCreditOnTableAWD(nAward.ToString, iqorgnal, "N", "", True)
                        End If

                    End If
                    QSo = Nothing

                Else
                    MsgBox(BBL.GetResource("StringNoFound"), MsgBoxStyle.Exclamation)
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reverse of GetIdQSO's band mapping: turns a QSO band string such as "20m" into its hidden id
    ''' column name.
    ''' </summary>
    Private Function GetColumnName(banda As String) As String

        Dim c As String = ""

        Try

            Select Case nAward

                Case ClassAward.tipoAward.CQ_DX, ClassAward.tipoAward.DXCC_MIXED, ClassAward.tipoAward.WAC, ClassAward.tipoAward.WAZ

                    ' Band strings are matched exactly in lowercase, as stored in the QSO, for
                    ' example "70cm" gives "ID700".
                    Select Case banda

                        Case "2190m" : c = "ID2190"
                        Case "630m" : c = "ID630"
                        Case "560m" : c = "ID560"
                        Case "160m" : c = "ID160"
                        Case "80m" : c = "ID80"
                        Case "60m" : c = "ID60"
                        Case "40m" : c = "ID40"
                        Case "30m" : c = "ID30"
                        Case "20m" : c = "ID20"
                        Case "17m" : c = "ID17"
                        Case "15m" : c = "ID15"
                        Case "12m" : c = "ID12"
                        Case "10m" : c = "ID10"
                        Case "6m" : c = "ID6"
                        Case "4m" : c = "ID4"
                        Case "2m" : c = "ID2"
                        Case "70cm" : c = "ID700"
                        Case "125cm" : c = "ID125"
                        Case "23cm" : c = "ID230"
                        Case "33cm" : c = "ID330"
                        Case "13cm" : c = "ID130"
                        Case "9cm" : c = "ID900"
                        Case "6cm" : c = "ID600"
                        Case "3cm" : c = "ID300"
                        Case "12mm" : c = "ID1200"
                        Case "6mm" : c = "ID6000"
                        Case "4mm" : c = "ID4000"
                        Case "2mm" : c = "ID2000"
                        Case "1mm" : c = "ID1000"

                    End Select

                Case Else
                    ' Awards without per-band columns always use the single "ID" column.
                    c = "ID"

            End Select

        Catch ex As Exception

        End Try

        ' An unknown band returns an empty string, so writing the new id to Cells(colname) fails
        ' and the call-change handler's Catch stops the rest of the change.
        Return c

    End Function

    ''' <summary>
    ''' Deletes the selected QSO's Diamond Challenge vintage record after a Yes/No confirmation and
    ''' blanks the row's id, callsign, band and mode cells.
    ''' </summary>
    Private Sub MenuEliminaQSO_Click(sender As Object, e As EventArgs) Handles MenuEliminaQSO.Click

        Dim r As MsgBoxResult = MsgBox(BBL.GetResource("MsgDeleteQso"), MsgBoxStyle.YesNo)
        If r = MsgBoxResult.Yes Then
            Try
                Dim iq As Integer = GetIdQSO()
                ' The id is an Integer, so the concatenated SQL only ever holds digits.
                Dim SQ As String = "DELETE FROM DXCC_VINTAGE WHERE IDQSO=" & iq
                Dim esit As Integer
                esit = BBL.ExecSqlOnDBLog(SQ)
                ' The row is cleared only when ExecSqlOnDBLog returns 0. Any other result leaves
                ' the grid as it was.
                If esit = 0 Then
                    GridAward.Rows(GridAward.CurrentRow.Index).Cells("id").Value = ""
                    GridAward.Rows(GridAward.CurrentRow.Index).Cells("callsign").Value = ""
                    GridAward.Rows(GridAward.CurrentRow.Index).Cells("banda").Value = ""
                    GridAward.Rows(GridAward.CurrentRow.Index).Cells("modo").Value = ""
                    ' The callsign cell is painted White, which is not a credit colour, so
                    ' right-clicking it afterwards shows no menu.
                    GridAward.Rows(GridAward.CurrentRow.Index).Cells("callsign").Style.BackColor = Color.White

                End If
            Catch ex As Exception

            End Try
        End If
    End Sub
End Class
