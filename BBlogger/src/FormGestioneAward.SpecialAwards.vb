' Builds the special-award views of the award form. One routine totals the WAZ award grid row by
' row and posts those totals as summary lines. The other two prepare the grid columns and the SQL
' query for the DAI, DDI, IDCA, WAIL and SIA awards, both branching on MyAward. The query selects
' one reference field per award and restricts rows to the current log's call and log name.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "SPECIAL AWARDS"

#Region "WAZ AWARD"

    Private Sub SommarioWAZ(ByVal nBand As ClassAward.BandeOM)
        ' Zone cells are every column to the right of the waz column, and nIndex marks that
        ' boundary.
        Dim nIndex As Short = gAW.GridAward.Columns("waz").Index
        For Each gRiga As DataGridViewRow In gAW.GridAward.Rows
            Dim gColonna As DataGridViewCell

            ' A row counts as confirmed from the Tag on its waz cell alone, whatever its zone
            ' cells hold. Counts are added with +=, so they build on whatever nBand already holds.
            If gRiga.Cells("waz").Tag = "Y" Then nBand.TotQslY += 1

            'conta il totale delle zone collegate
            For Each gColonna In gRiga.Cells
                ' A row adds one worked zone as soon as any cell right of the waz column has a
                ' value. The jump to Uscita stops later cells in the same row from counting again.
                If gAW.GridAward.Columns(gColonna.ColumnIndex).Index > nIndex Then
                    If gColonna.Value IsNot Nothing Then
                        nBand.TotChallenge += 1
                        GoTo Uscita
                    End If
                End If
            Next
Uscita:
            'conta i fantasmi
            For Each gColonna In gRiga.Cells
                If gAW.GridAward.Columns(gColonna.ColumnIndex).Index > nIndex Then
                    ' This is the same one-per-row scan, but the cell must also be painted Cyan,
                    ' so the colour, not the Tag, decides the accredited count.
                    If gColonna.Value IsNot Nothing And gColonna.Style.BackColor = Color.Cyan Then
                        nBand.TotQslAcc += 1
                        GoTo Uscita1
                    End If
                End If
            Next
Uscita1:
        Next
        ' WAZ has a fixed total of 40 zones, so the not-worked figure is derived from it, e.g. 3
        ' worked rows give 37 not worked.
        Dim totZone As Short = 40
        ' With 3 worked rows, 2 tagged Y and 1 cyan, the six lines read 3, 37, 2, 1 (3-2), 1 and 1
        ' (2-1).
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefCollegate") & " : " & nBand.TotChallenge, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.WAZ, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefNonCollegate") & " : " & totZone - nBand.TotChallenge, ClassAward.TipoCalcoloAward.TotNonColl, ClassAward.tipoAward.WAZ, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefConfermate") & " : " & nBand.TotQslY, ClassAward.TipoCalcoloAward.TotQslY, ClassAward.tipoAward.WAZ, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_RefNonConfermate") & " : " & nBand.TotChallenge - nBand.TotQslY, ClassAward.TipoCalcoloAward.TotQslN, ClassAward.tipoAward.WAZ, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_accreditate") & " : " & nBand.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslAcc, ClassAward.tipoAward.WAZ, ClassAward.NomiColonne.IDALL, Nothing, "", "")

        InsertAwardInfo(ModuleGlobal.BBL.GetResource("Str_nonaccreditate") & " : " & nBand.TotQslY - nBand.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslNotAcc, ClassAward.tipoAward.WAZ, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' The filled counters and the 40-zone total are passed on to Sommari.
        Sommari(nBand, totZone)
        'colonne per la ListBox che fornisce informazioni dettagliate
        ListDetails.Columns.Add("WAZ ZONE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
    End Sub

#End Region

#Region "SPECIAL AWARDS"


    ''' <summary>
    ''' Only DAI_VFOA, IDCA and DDI get the extra REF2 column, so WAIL and SIA grids have no REF2.
    ''' </summary>
    Private Sub CreaColonne_SPECIAL_AWARDS()
        With gAW.GridAward
            .Columns.Add("id", "ID")
            .Columns.Add("data1", "QSO DATE (DD-MM-YYYY)")
            .Columns.Add("data2", "TIME UTC")
            .Columns.Add("callsign", "CALLSIGN")
            .Columns.Add("banda", "BAND")
            .Columns.Add("modo", "MODE")
            Select Case MyAward
                Case ClassAward.tipoAward.DAI_VFOA
                    .Columns.Add("REF2", "DAI")
                Case ClassAward.tipoAward.IDCA
                    .Columns.Add("REF2", "DCI")
                Case ClassAward.tipoAward.DDI
                    .Columns.Add("REF2", "DAI")

            End Select
            .Columns.Add("ref", "ENTITY")
            .Columns.Add("descr", "DESCRIPTION")
            ' Column 0 holds the record id and stays in the grid but hidden.
            .Columns(0).Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Builds the SQL text that joins each log QSO to its award row through AWDTABLE.aIDQSO, picks
    ''' the reference columns for MyAward, then filters by log and period.
    ''' </summary>
    Private Function GetQuery_SPECIAL_AWARDS() As String
        Dim strSQL As String = String.Empty
        'MARZO 2020 migliorare la select, inoltre manca il nominativo
        strSQL = "select mylog.id,mylog.datautc as data1,mylog.datautc as data2,"
        strSQL &= "mylog.callsign,mylog.banda,mylog.modo,mylog.codedxcc,mylog.qslr,"
        Select Case MyAward
            Case ClassAward.tipoAward.DAI_VFOA
                strSQL &= "mylog.DAI as REF,AWDTABLE.aDAI"
            Case ClassAward.tipoAward.DDI
                strSQL &= "mylog.DAI as REF,AWDTABLE.aDAI"
            Case ClassAward.tipoAward.IDCA
                strSQL &= "mylog.DCI as REF,AWDTABLE.aDCI"
            Case ClassAward.tipoAward.WAIL
                strSQL &= "mylog.LIGHTHOUSES as REF,AWDTABLE.aLIGHTHOUSES"
            Case ClassAward.tipoAward.SIA
                ' SIA selects two reference pairs, old and new, and neither is aliased as REF.
                strSQL &= "mylog.IIA,AWDTABLE.aIIA,mylog.IIA_NEW,AWDTABLE.aIIA_NEW"
        End Select
        ' The eQSL table is joined only when an eQSL option is ticked. The first join is
        ' parenthesized so the second LEFT JOIN applies to its result, and the LEFT joins keep
        ' QSOs that lack award or eQSL rows.
        If OpteQslAndQsl.Checked Or OptOnlyeQsl.Checked Then
            strSQL &= ",eqsl.eqslr"
            strSQL &= " FROM (mylog LEFT JOIN AWDTABLE ON"
            strSQL &= " AWDTABLE.aIDQSO=MYLOG.ID)"
            strSQL &= " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
        Else
            strSQL &= " FROM mylog LEFT JOIN AWDTABLE ON"
            strSQL &= " AWDTABLE.aIDQSO=MYLOG.ID"
        End If
        ' Call and log name are passed through CTsql before being embedded in the string.
        strSQL &= " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
        strSQL &= " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
        ' Each award gets a non-empty filter on its reference field.
        Select Case MyAward
            Case ClassAward.tipoAward.WAIL
                strSQL &= " AND mylog.LIGHTHOUSES <>''"
            Case ClassAward.tipoAward.DAI_VFOA
                strSQL &= " AND mylog.DAI <>''"
            Case ClassAward.tipoAward.DDI
                strSQL &= " AND mylog.DAI <>''"
            Case ClassAward.tipoAward.IDCA
                strSQL &= " AND mylog.DCI <>''"
            Case ClassAward.tipoAward.SIA
                ' For SIA a QSO is kept when either the old or the new reference is filled.
                strSQL &= " AND (mylog.IIA <>'' or mylog.IIA_NEW <>'')"
        End Select
        'metodo per selezionare un periodo temporale
        strSQL &= GetDateCritery()
        Return strSQL
    End Function

#End Region

#End Region
End Class
