' Builds the reference list for the special awards by matching logged contacts against the award's
' own reference table, then posts summary counts. GetTotal_SPECIAL_AWARDS runs several passes over
' one log table, and each pass adds a grid row for every reference it finds that is not yet in the
' grid. Because a reference is never added twice, the order of the passes sets its status:
' accredited first, then confirmed, then unconfirmed. GetTotal_SIA delegates its matching to
' Check_SIA_From_IIA, which it calls twice. Both methods end by filling the info panel from a
' BandeOM counter set and passing it to LoadBonusObject.
Imports BBlogger.ClassAward


Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "VARIABILI"
#End Region

#Region "SUB"

#Region "GESTIONE SPECIAL AWARDS"
    ''' <summary>
    ''' Fills gAW.GridAward for the DAI_VFOA, DDI or IDCA award. It reads the contact log, looks up
    ''' each contact's REF in the award reference table, and colours column 3 by status: cyan for
    ''' accredited, light green for paper-confirmed, yellow for eQSL-confirmed and orange-red for
    ''' unconfirmed. The matching counter in bande0M is incremented each time a row is added.
    ''' </summary>
    Private Sub GetTotal_SPECIAL_AWARDS()
        Dim bande0M As BandeOM
        Dim i As Integer
        ' Paired with EndProcess further down; the Catch does not rethrow, so EndProcess and the
        ' totals still run after an error.
        BeginProcess()

        Try

            ' Columns must exist before rows are added, because rows are built from nine values
            ' and cells 3 and 7 are read by index below.
            CreaColonne_SPECIAL_AWARDS()
            Dim strSQL As String = GetQuery_SPECIAL_AWARDS()
            Dim dtb1 As New DataTable
            Dim dtbIDCA As New DataTable
            Dim ib As Boolean = False
            Dim Indice As Integer = 0
            Dim rif As String = ""
            ' One slot per grid column, reused for every added row; every slot is rewritten before
            ' each Rows.Add.
            Dim mydColumnHeader() As String = {"", "", "", "", "", "", "", "", ""}
            Dim CNT As String = String.Empty
            ModuleGlobal.BBL.GetTableAwardInLog(strSQL, dtb1, False)    'estraggo il log dei colleg. solo dei QSO con campo REF non vuoto, uso campo PARAMETRO PER CONTIENE CODICE AWARD
            If dtb1 IsNot Nothing Then

                ' CNT is the suffix of the log column holding the accredited flag; DAI_VFOA and
                ' DDI both read "aDAI", IDCA reads "aDCI". Only these three award types fill
                ' dtbIDCA here.
                Select Case MyAward
                    Case tipoAward.DAI_VFOA
                        CNT = "DAI"
                        AW.SetDataTable_VFOA(dtbIDCA)
                    Case tipoAward.DDI
                        CNT = "DAI"
                        AW.SetDataTable_DDI(dtbIDCA)
                    Case tipoAward.IDCA
                        CNT = "DCI"
                        AW.SetDataTable_IDCA(dtbIDCA)
                End Select

                If dtbIDCA IsNot Nothing Then
                    ' Sorting on REF lets Find look a log REF up in the reference table, returning
                    ' the row index or -1 when the reference is absent.
                    Dim dview As New DataView(dtbIDCA)
                    dview.Sort = "REF"

                    ' First pass: accredited contacts, so an accredited reference takes precedence
                    ' over any later status.
                    For Each dRow As DataRow In dtb1.Rows
                        Application.DoEvents()
                        ' For example, with IDCA the contact is taken only when its "aDCI" field
                        ' equals "A"; a null field counts as empty text and is skipped.
                        If NTV(dRow("a" + CNT), "") = "A" Then
                            rif = dRow("REF").ToString
                            ' A contact whose REF is not in the award table gives -1 and adds
                            ' nothing.
                            Indice = dview.Find(rif)
                            ib = False
                            If Indice >= 0 Then
                                ' The grid keeps one row per REF2 (cell 7), so several contacts
                                ' with the same reference give a single row. This is a linear scan
                                ' of every grid row for each contact.
                                For Each Rige As DataGridViewRow In gAW.GridAward.Rows
                                    If Rige.Cells(7).Value.ToString = dview.Item(Indice).Item("REF2").ToString Then ib = True : Exit For
                                Next
                                ' References with an empty REF2 are never listed. The And
                                ' evaluates both sides, so REF2 is read even when ib is True.
                                If ib = False And dview.Item(Indice).Item("REF2").ToString <> "" Then
                                    mydColumnHeader(0) = dRow("id")
                                    ' The date comes from data1 and the time from data2.
                                    mydColumnHeader(1) = CDate(dRow("data1")).ToString("dd-MM-yyyy")
                                    mydColumnHeader(2) = CDate(dRow("data2")).ToString("HH:mm")
                                    mydColumnHeader(3) = dRow("callsign")
                                    mydColumnHeader(4) = dRow("banda")
                                    mydColumnHeader(5) = dRow("modo")
                                    mydColumnHeader(6) = rif
                                    mydColumnHeader(7) = dview.Item(Indice).Item("REF2").ToString
                                    mydColumnHeader(8) = dview.Item(Indice).Item("NOME").ToString
                                    ' Contacts that AwardIsValid rejects for their data1 date add
                                    ' no row and are not counted.
                                    If AW.AwardIsValid(MyAward.ToString, CDate(dRow.Item("data1")), False, 0) = True Then
                                        gAW.GridAward.Rows.Add(mydColumnHeader)
                                        gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Style.BackColor = Color.Cyan
                                        ' The Tag keeps the raw qslr value alongside the colour.
                                        gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Tag = NTV(dRow("qslr"), "")
                                        bande0M.TotQslAcc += 1
                                    End If
                                End If
                            End If

                        End If
                    Next

                    ' cerco le QSL CONFERMATE
                    If OptOnlyQsl.Checked = True Then
                        For Each dRow As DataRow In dtb1.Rows
                            Application.DoEvents()
                            ' Paper confirmations are qslr "Y" or "D". References already
                            ' accredited in the first pass are found in the grid and not counted
                            ' again.
                            If NTV(dRow("qslr"), "") = "Y" Or NTV(dRow("qslr"), "") = "D" Then
                                rif = dRow("REF").ToString
                                Indice = dview.Find(rif)
                                ib = False
                                If Indice >= 0 Then
                                    For Each Rige As DataGridViewRow In gAW.GridAward.Rows
                                        If Rige.Cells(7).Value.ToString = dview.Item(Indice).Item("REF2").ToString Then ib = True : Exit For
                                    Next
                                    If ib = False And dview.Item(Indice).Item("REF2").ToString <> "" Then
                                        mydColumnHeader(0) = dRow("id")
                                        mydColumnHeader(1) = CDate(dRow("data1")).ToString("dd-MM-yyyy")
                                        mydColumnHeader(2) = CDate(dRow("data2")).ToString("HH:mm")
                                        mydColumnHeader(3) = dRow("callsign")
                                        mydColumnHeader(4) = dRow("banda")
                                        mydColumnHeader(5) = dRow("modo")
                                        mydColumnHeader(6) = rif
                                        mydColumnHeader(7) = dview.Item(Indice).Item("REF2").ToString
                                        mydColumnHeader(8) = dview.Item(Indice).Item("NOME").ToString
                                        If AW.AwardIsValid(MyAward.ToString, CDate(dRow.Item("data1")), False, 0) = True Then
                                            gAW.GridAward.Rows.Add(mydColumnHeader)
                                            gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Style.BackColor = Color.LightGreen
                                            gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Tag = NTV(dRow("qslr"), "")
                                            bande0M.TotQslY += 1
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    Else
                        ' eQSL-only mode takes contacts whose eqslr is "Y"; the Tag still stores
                        ' qslr, not eqslr.
                        If OptOnlyeQsl.Checked = True Then
                            For Each dRow As DataRow In dtb1.Rows
                                Application.DoEvents()
                                If NTV(dRow("eqslr"), "") = "Y" Then
                                    rif = dRow("REF").ToString
                                    Indice = dview.Find(rif)
                                    ib = False
                                    If Indice >= 0 Then
                                        For Each Rige As DataGridViewRow In gAW.GridAward.Rows
                                            If Rige.Cells(7).Value.ToString = dview.Item(Indice).Item("REF2").ToString Then ib = True : Exit For
                                        Next
                                        If ib = False And dview.Item(Indice).Item("REF2").ToString <> "" Then
                                            mydColumnHeader(0) = dRow("id")
                                            mydColumnHeader(1) = CDate(dRow("data1")).ToString("dd-MM-yyyy")
                                            mydColumnHeader(2) = CDate(dRow("data2")).ToString("HH:mm")
                                            mydColumnHeader(3) = dRow("callsign")
                                            mydColumnHeader(4) = dRow("banda")
                                            mydColumnHeader(5) = dRow("modo")
                                            mydColumnHeader(6) = rif
                                            mydColumnHeader(7) = dview.Item(Indice).Item("REF2").ToString
                                            mydColumnHeader(8) = dview.Item(Indice).Item("NOME").ToString
                                            If AW.AwardIsValid(MyAward.ToString, CDate(dRow.Item("data1")), False, 0) = True Then
                                                gAW.GridAward.Rows.Add(mydColumnHeader)
                                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Style.BackColor = Color.Yellow
                                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Tag = NTV(dRow("qslr"), "")
                                                ' eQSL confirmations go into the same TotQslY
                                                ' counter as paper ones.
                                                bande0M.TotQslY += 1
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Else
                            ' In combined mode eQSL runs first, so a reference confirmed both ways
                            ' shows yellow and is counted once. When none of the three options is
                            ' checked, no confirmation pass runs, and contacts with qslr "Y" or
                            ' "D" are listed by no pass.
                            If OpteQslAndQsl.Checked = True Then
                                ' prima le eQSL
                                For Each dRow As DataRow In dtb1.Rows
                                    Application.DoEvents()
                                    If NTV(dRow("eqslr"), "") = "Y" Then
                                        rif = dRow("REF").ToString
                                        Indice = dview.Find(rif)
                                        ib = False
                                        If Indice >= 0 Then
                                            For Each Rige As DataGridViewRow In gAW.GridAward.Rows
                                                If Rige.Cells(7).Value.ToString = dview.Item(Indice).Item("REF2").ToString Then ib = True : Exit For
                                            Next
                                            If ib = False And dview.Item(Indice).Item("REF2").ToString <> "" Then
                                                mydColumnHeader(0) = dRow("id")
                                                mydColumnHeader(1) = CDate(dRow("data1")).ToString("dd-MM-yyyy")
                                                mydColumnHeader(2) = CDate(dRow("data2")).ToString("HH:mm")
                                                mydColumnHeader(3) = dRow("callsign")
                                                mydColumnHeader(4) = dRow("banda")
                                                mydColumnHeader(5) = dRow("modo")
                                                mydColumnHeader(6) = rif
                                                mydColumnHeader(7) = dview.Item(Indice).Item("REF2").ToString
                                                mydColumnHeader(8) = dview.Item(Indice).Item("NOME").ToString
                                                If AW.AwardIsValid(MyAward.ToString, CDate(dRow.Item("data1")), False, 0) = True Then
                                                    gAW.GridAward.Rows.Add(mydColumnHeader)
                                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Style.BackColor = Color.Yellow
                                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Tag = NTV(dRow("qslr"), "")
                                                    bande0M.TotQslY += 1
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                ' poi le QSL 
                                For Each dRow As DataRow In dtb1.Rows
                                    Application.DoEvents()
                                    ' This second loop adds only references that the eQSL loop did
                                    ' not already list.
                                    If NTV(dRow("qslr"), "") = "Y" Or NTV(dRow("qslr"), "") = "D" Then
                                        rif = dRow("REF").ToString
                                        Indice = dview.Find(rif)
                                        ib = False
                                        If Indice >= 0 Then
                                            For Each Rige As DataGridViewRow In gAW.GridAward.Rows
                                                If Rige.Cells(7).Value.ToString = dview.Item(Indice).Item("REF2").ToString Then ib = True : Exit For
                                            Next
                                            If ib = False And dview.Item(Indice).Item("REF2").ToString <> "" Then
                                                mydColumnHeader(0) = dRow("id")
                                                mydColumnHeader(1) = CDate(dRow("data1")).ToString("dd-MM-yyyy")
                                                mydColumnHeader(2) = CDate(dRow("data2")).ToString("HH:mm")
                                                mydColumnHeader(3) = dRow("callsign")
                                                mydColumnHeader(4) = dRow("banda")
                                                mydColumnHeader(5) = dRow("modo")
                                                mydColumnHeader(6) = rif
                                                mydColumnHeader(7) = dview.Item(Indice).Item("REF2").ToString
                                                mydColumnHeader(8) = dview.Item(Indice).Item("NOME").ToString
                                                If AW.AwardIsValid(MyAward.ToString, CDate(dRow.Item("data1")), False, 0) = True Then
                                                    gAW.GridAward.Rows.Add(mydColumnHeader)
                                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Style.BackColor = Color.LightGreen
                                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Tag = NTV(dRow("qslr"), "")
                                                    bande0M.TotQslY += 1
                                                End If
                                            End If
                                        End If
                                    End If
                                Next

                            End If
                        End If
                    End If

                    ' metto in arancio da confermare
                    For Each dRow As DataRow In dtb1.Rows
                        Application.DoEvents()
                        ' Last pass: qslr "N" or "I". It lists only references that no earlier
                        ' pass listed. Concatenating with "" makes a null field compare as empty
                        ' text.
                        If dRow("qslr") & "" = "N" Or dRow("qslr") & "" = "I" Then
                            rif = dRow("REF").ToString
                            Indice = dview.Find(rif)
                            ib = False
                            If Indice >= 0 Then
                                For Each Rige As DataGridViewRow In gAW.GridAward.Rows
                                    If Rige.Cells(7).Value.ToString = dview.Item(Indice).Item("REF2").ToString Then ib = True : Exit For
                                Next
                                If ib = False And dview.Item(Indice).Item("REF2").ToString <> "" Then
                                    mydColumnHeader(0) = dRow("id")
                                    mydColumnHeader(1) = CDate(dRow("data1")).ToString("dd-MM-yyyy")
                                    mydColumnHeader(2) = CDate(dRow("data2")).ToString("HH:mm")
                                    mydColumnHeader(3) = dRow("callsign")
                                    mydColumnHeader(4) = dRow("banda")
                                    mydColumnHeader(5) = dRow("modo")
                                    mydColumnHeader(6) = rif
                                    mydColumnHeader(7) = dview.Item(Indice).Item("REF2").ToString
                                    mydColumnHeader(8) = dview.Item(Indice).Item("NOME").ToString
                                    If AW.AwardIsValid(MyAward.ToString, CDate(dRow.Item("data1")), False, 0) = True Then
                                        gAW.GridAward.Rows.Add(mydColumnHeader)
                                        gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Style.BackColor = Color.OrangeRed
                                        ' Unlike the other passes, the Tag here is always "N",
                                        ' whichever of the two qslr values matched.
                                        gAW.GridAward.Rows(gAW.GridAward.Rows.Count() - 1).Cells(3).Tag = "N"
                                        bande0M.TotQslN += 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                    dtbIDCA.Dispose()
                End If
                dtb1.Dispose()
                ' Sorting by the ref column mixes the status groups, which were added pass by
                ' pass, into reference order.
                gAW.GridAward.Sort(gAW.GridAward.Columns("ref"), System.ComponentModel.ListSortDirection.Ascending)
            End If
        Catch ex As Exception
            ' The error is shown and the method continues with whatever counts were reached.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Maps are loaded only for IDCA and DDI, with the accredited count; DAI_VFOA gets no map.
        If MyAward = ClassAward.tipoAward.IDCA Then LoadMapsIDCA(bande0M.TotQslAcc) Else If MyAward = ClassAward.tipoAward.DDI Then LoadMapsDDI(bande0M.TotQslAcc)
        TabControl1.SelectedTab = TabLista

        ' i is the total number of references the award defines, used for the not-connected
        ' figure.
        i = AW.GetRecordCountAward(MyAward)
        ' Each listed reference fed exactly one counter, so the sum is the number of distinct
        ' references worked. For example, 10 accredited, 20 confirmed and 5 unconfirmed give 35.
        bande0M.TotChallenge = bande0M.TotQslY + bande0M.TotQslN + bande0M.TotQslAcc
        With ModuleGlobal.BBL
            InsertAwardInfo(.GetResource("Str_RefCollegate") + " : " + bande0M.TotChallenge.ToString, ClassAward.TipoCalcoloAward.TotColl, Me.MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            ' With 100 references in the award and 35 worked, 65 is shown as not connected.
            InsertAwardInfo(.GetResource("Str_RefNonCollegate") + " : " + (i - bande0M.TotChallenge).ToString, ClassAward.TipoCalcoloAward.TotNonColl, Me.MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(.GetResource("Str_RefConfermate") + " : " + bande0M.TotQslY.ToString, ClassAward.TipoCalcoloAward.TotQslY, Me.MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(.GetResource("Str_RefNonConfermate") + " : " + bande0M.TotQslN.ToString, ClassAward.TipoCalcoloAward.TotQslN, Me.MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(.GetResource("Str_accreditate") + " : " + bande0M.TotQslAcc.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, Me.MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        End With

        EndProcess()
        TabControl1.SelectedTab = TabLista
        ' Adds a REFERENCE column 200 wide and a CALLSIGN column 900 wide to the detail list.
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
        ' Receives the counters accumulated above.
        LoadBonusObject(bande0M)
    End Sub
#End Region


#Region "GESTIONE SIA"
    ''' <summary>
    ''' Fills the grid for the SIA award using the same log query and columns as the special awards,
    ''' with the matching done by Check_SIA_From_IIA. It then posts the same five summary lines,
    ''' measured against the SIA reference table.
    ''' </summary>
    Private Sub GetTotal_SIA()
        Dim bande0M As BandeOM
        Dim i As Integer
        BeginProcess()

        Try

            CreaColonne_SPECIAL_AWARDS()
            Dim strSQL As String = GetQuery_SPECIAL_AWARDS()
            Dim dtb1 As New DataTable
            ' Starts as Nothing and is replaced by a fresh table before each of the two matching
            ' passes.
            Dim dtbIDCA As DataTable = Nothing
            ModuleGlobal.BBL.GetTableAwardInLog(strSQL, dtb1, False)    'estraggo il log dei colleg. solo dei QSO con campo REF non vuoto, uso campo PARAMETRO PER CONTIENE CODICE AWARD
            If dtb1 IsNot Nothing Then

                ' First pass with the reference table built with False. Its table is disposed
                ' before the second pass builds a new one.
                dtbIDCA = New DataTable : AW.SetDataTable_SIA(dtbIDCA, False) : Check_SIA_From_IIA(bande0M, dtb1, dtbIDCA, False) : dtbIDCA.Dispose()

                ' Second pass with the table built with True, against the same log table; the two
                ' calls always run in this order.
                dtbIDCA = New DataTable : AW.SetDataTable_SIA(dtbIDCA, True) : Check_SIA_From_IIA(bande0M, dtb1, dtbIDCA, True)
            End If

            ' The log table is released whether or not the If body ran.
            dtb1.Dispose()

            ' Sorts the combined rows of both passes by reference.
            gAW.GridAward.Sort(gAW.GridAward.Columns("ref"), System.ComponentModel.ListSortDirection.Ascending)
        Catch ex As Exception
            ' As above, an error is only shown and the totals below still run.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The not-connected figure is measured against the row count of the table that
        ' AW.GetDataTable_SIA returns.
        i = AW.GetDataTable_SIA.Rows.Count
        TabControl1.SelectedTab = TabLista
        ' The same three-counter sum as in GetTotal_SPECIAL_AWARDS; for example, 4 accredited, 12
        ' confirmed and 3 unconfirmed give 19.
        bande0M.TotChallenge = bande0M.TotQslY + bande0M.TotQslN + bande0M.TotQslAcc
        With ModuleGlobal.BBL
            InsertAwardInfo(.GetResource("Str_RefCollegate") + " : " + bande0M.TotChallenge.ToString, ClassAward.TipoCalcoloAward.TotColl, Me.MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            ' With i = 50 and 19 worked, 31 is shown as not connected.
            InsertAwardInfo(.GetResource("Str_RefNonCollegate") + " : " + (i - bande0M.TotChallenge).ToString, ClassAward.TipoCalcoloAward.TotNonColl, Me.MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(.GetResource("Str_RefConfermate") + " : " + bande0M.TotQslY.ToString, ClassAward.TipoCalcoloAward.TotQslY, Me.MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(.GetResource("Str_RefNonConfermate") + " : " + bande0M.TotQslN.ToString, ClassAward.TipoCalcoloAward.TotQslN, Me.MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
            InsertAwardInfo(.GetResource("Str_accreditate") + " : " + bande0M.TotQslAcc.ToString, ClassAward.TipoCalcoloAward.TotQslAcc, Me.MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        End With

        ' Closes the BeginProcess started at the top; it is reached after an error as well.
        EndProcess()
        TabControl1.SelectedTab = TabLista
        ' Adds the same two detail-list columns as the special-awards method.
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
        ' Hands the counters to LoadBonusObject, as GetTotal_SPECIAL_AWARDS does.
        LoadBonusObject(bande0M)
    End Sub

#End Region


#End Region

End Class
