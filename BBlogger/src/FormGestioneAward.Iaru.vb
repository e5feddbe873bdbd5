' Builds the IARU award listing in the award grid from the log's contacts, and defines the grid
' columns and log query for the WAIP award. The IARU listing makes several passes over the same
' contact table, in a fixed order: credited, then confirmed, then unconfirmed. Before adding a
' row, each pass checks that its country is not already in the grid. So each country appears at
' most once, and the earliest pass that reaches it decides its status and colour. Grid columns
' must exist before any row is added. All methods share the form's grid (gAW.GridAward), its
' confirmation option buttons and the current award (MyAward).
Option Explicit On
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Linq
Imports MailKit.Search
Imports MailKit.Security

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the grid with one row per worked country of the IARU list and counts credited,
    ''' confirmed and unconfirmed countries. It then posts these totals through InsertAwardInfo and
    ''' hands the counters to LoadBonusObject.
    ''' </summary>
    Private Sub GetTotal_TABLE_IARU()

        BeginProcess()
        ' Holds the three counters filled by the passes below: TotQslAcc, TotQslY and TotQslN.
        ' Each counter grows once per grid row, so each one counts countries, not contacts.
        Dim BonusIARU As New ClassAward.BandeOM

        ' Declared outside the Try so the totals after it can still use it. It stays 0 if the
        ' reference list fails to load.
        Dim TotReference As Int16 = 0
        Try

            Dim TabQSO As New DataTable

            Dim DataTableIARU As New DataTable
            Dim RefCode As Integer = 0

            Dim RefAnswer As String = String.Empty
            Dim HaveCollegate As Boolean
            Dim OldRefAnswer As String = ""

            '_______Aggiorna/Inizializza colonne__________
            CreaColonneIARU()
            ' The full reference list is used here only for its row count. It is then disposed and
            ' replaced with an empty table, which GetDataTableIARU fills below.
            DataTableIARU = AW.GetDataTable_IARU           '___Prende numero IARU___
            TotReference = DataTableIARU.Rows.Count
            DataTableIARU.Dispose()
            DataTableIARU = New DataTable

            '**********Cerca se c'è il record in MYLOG*********'
            OldRefAnswer = GetQueryIARU()
            ' Runs the query built by GetQueryIARU and loads the matching log contacts into
            ' TabQSO. Every pass below reads this table.
            BBL.GetTableAwardInLog(OldRefAnswer, TabQSO, False)
            If TabQSO IsNot Nothing Then
                AW.GetDataTableIARU(DataTableIARU)             '____Carica l'elenco dei prefissi della nazione____
                If DataTableIARU IsNot Nothing Then
                    Dim myview As New DataView(DataTableIARU)
                    ' DataView.Find searches only on the sort key, so this sort on "code" is what
                    ' lets the passes look up a contact's codedxcc. Find returns the row index, or
                    ' -1 when the code is not in the list.
                    myview.Sort = "code"                           '____Ordina per numero prefisso nazione___

                    '>>>>>>>>>>>>>>>>>>>> CALCOLO di TUTTE le LINEE di Log <<<<<<<<<<<<<<'
                    For Each oneRow As DataRow In TabQSO.Rows      '___Cerca nazione____
                        ' Lets the form process pending messages on each contact, so the window
                        ' stays responsive during long logs.
                        Application.DoEvents()
                        HaveCollegate = False
                        RefAnswer = String.Empty
                        ' The credit flag is read from the column named "a" followed by the award
                        ' name. Appending "" turns a null field into empty text, so the comparison
                        ' with "A" does not fail.
                        If (oneRow("a" & MyAward.ToString) & "") = "A" Then  'Confrontra se la colonna ARRL/IARU  = A
                            RefAnswer = String.Empty                         'In caso affermativo Toglie conferma collegate
                            HaveCollegate = False
                            ' A contact whose DXCC code is not in the IARU list gets -1 and is
                            ' skipped entirely.
                            RefCode = myview.Find(oneRow("codedxcc"))        '____Cerca prefisso nella vista___
                            If RefCode >= 0 Then
                                RefAnswer = myview(RefCode)("country").ToString
                                ' Scans every row already in the grid, comparing the country in
                                ' column 7, so this costs one full grid scan per contact. Because
                                ' rows from earlier passes are included, a country already placed
                                ' is never added again.
                                For Each oneRefRow As DataGridViewRow In gAW.GridAward.Rows
                                    If oneRefRow.Cells(7).Value = RefAnswer _
                                   And RefAnswer <> "" Then
                                        HaveCollegate = True
                                        Exit For
                                    End If
                                Next

                                ' AwardIsValid decides from the contact date whether the contact
                                ' counts. A duplicate country, an empty country or an invalid date
                                ' skips the contact without counting it.
                                If Not (HaveCollegate) And RefAnswer <> "" AndAlso AW.AwardIsValid(MyAward.ToString, oneRow("datautc"), False, 0) Then
                                    Dim RowAndamento = New DataGridViewRow()
                                    RowAndamento.CreateCells(gAW.GridAward)
                                    RowAndamento.Cells(0).Value = oneRow("id").ToString
                                    RowAndamento.Cells(1).Value = CDate(oneRow("datautc")).ToString("dd-MM-yyyy")
                                    RowAndamento.Cells(2).Value = CDate(oneRow("datautc")).ToString("HH:mm")
                                    RowAndamento.Cells(3).Value = oneRow("callsign").ToString
                                    ' Credited rows keep the contact's own qslr value in the
                                    ' callsign cell's Tag. Later passes store a fixed "Y" or "N"
                                    ' there instead.
                                    RowAndamento.Cells(3).Tag = NTV(oneRow("qslr"), "")
                                    RowAndamento.Cells(4).Value = myview(RefCode)("prefix").ToString
                                    RowAndamento.Cells(5).Value = oneRow("banda").ToString
                                    RowAndamento.Cells(6).Value = oneRow("modo").ToString
                                    RowAndamento.Cells(7).Value = RefAnswer
                                    ' The cell colour marks the status: cyan for credited, light
                                    ' green for paper confirmation, yellow for eQSL and orange-red
                                    ' for unconfirmed.
                                    RowAndamento.Cells(3).Style.BackColor = Color.Cyan
                                    gAW.GridAward.Rows.Add(RowAndamento)
                                    BonusIARU.TotQslAcc += 1
                                End If
                            End If
                        End If
                    Next


                    ' Only one confirmation mode runs. If none of the three options is checked, no
                    ' confirmed pass runs, and the list holds only credited rows and rows from the
                    ' final N/I pass.
                    If OptOnlyQsl.Checked Then     '1) VISUALIZZA SOLO LE CONFERMATE
                        For Each RowQSO As DataRow In TabQSO.Rows
                            Application.DoEvents()
                            ' Both "Y" and "D" count as a received paper confirmation.
                            If (RowQSO("qslr") & "") = "Y" Or (RowQSO("qslr") & "") = "D" Then
                                RefAnswer = String.Empty
                                HaveCollegate = False
                                RefCode = myview.Find(RowQSO("codedxcc"))                   '___Cerca prefisso collegata___
                                If RefCode >= 0 Then
                                    RefAnswer = myview(RefCode)("country").ToString
                                    For Each oneRefRow As DataGridViewRow In gAW.GridAward.Rows
                                        If oneRefRow.Cells(7).Value = RefAnswer _
                                       And RefAnswer <> "" Then
                                            HaveCollegate = True
                                            Exit For
                                        End If
                                    Next

                                    If Not (HaveCollegate) And RefAnswer <> "" AndAlso AW.AwardIsValid(MyAward.ToString, RowQSO("datautc"), False, 0) Then

                                        Dim RowAndamento = New DataGridViewRow()
                                        RowAndamento.CreateCells(gAW.GridAward)
                                        RowAndamento.Cells(0).Value = RowQSO("id").ToString
                                        RowAndamento.Cells(1).Value = CDate(RowQSO("datautc")).ToString("dd-MM-yyyy")
                                        RowAndamento.Cells(2).Value = CDate(RowQSO("datautc")).ToString("HH:mm")
                                        RowAndamento.Cells(3).Value = RowQSO("callsign").ToString
                                        ' The Tag is "Y" whatever the stored qslr letter was, so a
                                        ' "D" contact shows as "Y" here.
                                        RowAndamento.Cells(3).Tag = "Y"
                                        RowAndamento.Cells(4).Value = myview(RefCode)("prefix").ToString
                                        RowAndamento.Cells(5).Value = RowQSO("banda").ToString
                                        RowAndamento.Cells(6).Value = RowQSO("modo").ToString
                                        RowAndamento.Cells(7).Value = RefAnswer
                                        RowAndamento.Cells(3).Style.BackColor = Color.LightGreen
                                        gAW.GridAward.Rows.Add(RowAndamento)
                                        BonusIARU.TotQslY += 1
                                    End If
                                End If
                            End If
                        Next
                    ElseIf OptOnlyeQsl.Checked Then
                        ' Only the eQSL received flag is read in this mode. Paper confirmations
                        ' are not consulted.
                        For Each RowQSO As DataRow In TabQSO.Rows             '2) VISUALIZZA SOLO LE CONFERMATE eQSL
                            Application.DoEvents()
                            If (RowQSO("eqslr") & "") = "Y" Then
                                RefAnswer = String.Empty
                                HaveCollegate = False
                                RefCode = myview.Find(RowQSO("codedxcc"))                   '___Cerca prefisso collegata___
                                If RefCode >= 0 Then
                                    RefAnswer = myview(RefCode)("country").ToString
                                    For Each oneRefRow As DataGridViewRow In gAW.GridAward.Rows
                                        If oneRefRow.Cells(7).Value = RefAnswer _
                                       And RefAnswer <> "" Then
                                            HaveCollegate = True
                                            Exit For
                                        End If
                                    Next

                                    If Not (HaveCollegate) And RefAnswer <> "" AndAlso AW.AwardIsValid(MyAward.ToString, RowQSO("datautc"), False, 0) Then

                                        Dim RowAndamento = New DataGridViewRow()
                                        RowAndamento.CreateCells(gAW.GridAward)
                                        RowAndamento.Cells(0).Value = RowQSO("id").ToString
                                        RowAndamento.Cells(1).Value = CDate(RowQSO("datautc")).ToString("dd-MM-yyyy")
                                        RowAndamento.Cells(2).Value = CDate(RowQSO("datautc")).ToString("HH:mm")
                                        RowAndamento.Cells(3).Value = RowQSO("callsign").ToString
                                        RowAndamento.Cells(3).Tag = "Y"
                                        RowAndamento.Cells(4).Value = myview(RefCode)("prefix").ToString
                                        RowAndamento.Cells(5).Value = RowQSO("banda").ToString
                                        RowAndamento.Cells(6).Value = RowQSO("modo").ToString
                                        RowAndamento.Cells(7).Value = RefAnswer
                                        RowAndamento.Cells(3).Style.BackColor = Color.Yellow
                                        gAW.GridAward.Rows.Add(RowAndamento)
                                        BonusIARU.TotQslY += 1
                                    End If
                                End If
                            End If
                        Next
                    ElseIf OpteQslAndQsl.Checked Then
                        ' eQSL runs before paper here. A country confirmed both ways is therefore
                        ' shown once, in yellow, and the paper pass below only adds countries that
                        ' have no eQSL confirmation.
                        For Each RowQSO As DataRow In TabQSO.Rows             '3) VISUALIZZA eQSL E QSL
                            Application.DoEvents()
                            If (RowQSO("eqslr") & "") = "Y" Then
                                RefAnswer = String.Empty
                                HaveCollegate = False
                                RefCode = myview.Find(RowQSO("codedxcc"))                   '___Cerca prefisso collegata___
                                If RefCode >= 0 Then
                                    RefAnswer = myview(RefCode)("country").ToString
                                    For Each oneRefRow As DataGridViewRow In gAW.GridAward.Rows
                                        If oneRefRow.Cells(7).Value = RefAnswer _
                                            And RefAnswer <> "" Then
                                            HaveCollegate = True
                                            Exit For
                                        End If
                                    Next

                                    If Not (HaveCollegate) And RefAnswer <> "" AndAlso AW.AwardIsValid(MyAward.ToString, RowQSO("datautc"), False, 0) Then

                                        Dim RowAndamento = New DataGridViewRow()
                                        RowAndamento.CreateCells(gAW.GridAward)
                                        RowAndamento.Cells(0).Value = RowQSO("id").ToString
                                        RowAndamento.Cells(1).Value = CDate(RowQSO("datautc")).ToString("dd-MM-yyyy")
                                        RowAndamento.Cells(2).Value = CDate(RowQSO("datautc")).ToString("HH:mm")
                                        RowAndamento.Cells(3).Value = RowQSO("callsign").ToString
                                        RowAndamento.Cells(3).Tag = "Y"
                                        RowAndamento.Cells(4).Value = myview(RefCode)("prefix").ToString
                                        RowAndamento.Cells(5).Value = RowQSO("banda").ToString
                                        RowAndamento.Cells(6).Value = RowQSO("modo").ToString
                                        RowAndamento.Cells(7).Value = RefAnswer
                                        RowAndamento.Cells(3).Style.BackColor = Color.Yellow
                                        gAW.GridAward.Rows.Add(RowAndamento)
                                        BonusIARU.TotQslY += 1
                                    End If
                                End If
                            End If
                        Next

                        ' Second half of the combined mode. It adds paper-confirmed countries that
                        ' neither the credited pass nor the eQSL pass has placed.
                        For Each RowQSO As DataRow In TabQSO.Rows
                            Application.DoEvents()
                            If (RowQSO("qslr") & "") = "Y" Or (RowQSO("qslr") & "") = "D" Then
                                RefAnswer = String.Empty
                                HaveCollegate = False
                                RefCode = myview.Find(RowQSO("codedxcc"))                   '___Cerca prefisso collegata___
                                If RefCode >= 0 Then
                                    RefAnswer = myview(RefCode)("country").ToString
                                    For Each oneRefRow As DataGridViewRow In gAW.GridAward.Rows
                                        If oneRefRow.Cells(7).Value = RefAnswer _
                                       And RefAnswer <> "" Then
                                            HaveCollegate = True
                                            Exit For
                                        End If
                                    Next

                                    If Not (HaveCollegate) And RefAnswer <> "" AndAlso AW.AwardIsValid(MyAward.ToString, RowQSO("datautc"), False, 0) Then

                                        Dim RowAndamento = New DataGridViewRow()
                                        RowAndamento.CreateCells(gAW.GridAward)
                                        RowAndamento.Cells(0).Value = RowQSO("id").ToString
                                        RowAndamento.Cells(1).Value = CDate(RowQSO("datautc")).ToString("dd-MM-yyyy")
                                        RowAndamento.Cells(2).Value = CDate(RowQSO("datautc")).ToString("HH:mm")
                                        RowAndamento.Cells(3).Value = RowQSO("callsign").ToString
                                        RowAndamento.Cells(3).Tag = "Y"
                                        RowAndamento.Cells(4).Value = myview(RefCode)("prefix").ToString
                                        RowAndamento.Cells(5).Value = RowQSO("banda").ToString
                                        RowAndamento.Cells(6).Value = RowQSO("modo").ToString
                                        RowAndamento.Cells(7).Value = RefAnswer
                                        RowAndamento.Cells(3).Style.BackColor = Color.LightGreen
                                        gAW.GridAward.Rows.Add(RowAndamento)
                                        BonusIARU.TotQslY += 1
                                    End If
                                End If
                            End If
                        Next

                    End If

                    For Each RowQSO As DataRow In TabQSO.Rows   '4) Adesso le qsl non ricevute
                        Application.DoEvents()
                        If (RowQSO("qslr") & "") = "N" Or (RowQSO("qslr") & "") = "I" Then
                            RefAnswer = String.Empty
                            HaveCollegate = False
                            RefCode = myview.Find(RowQSO("codedxcc"))                   '___Cerca prefisso collegata___
                            If RefCode >= 0 Then
                                RefAnswer = myview(RefCode)("country").ToString
                                For Each oneRefRow As DataGridViewRow In gAW.GridAward.Rows
                                    If oneRefRow.Cells(7).Value = RefAnswer _
                                    And RefAnswer <> "" Then
                                        HaveCollegate = True
                                        Exit For
                                    End If
                                Next

                                If Not (HaveCollegate) And RefAnswer <> "" AndAlso AW.AwardIsValid(MyAward.ToString, RowQSO("datautc"), False, 0) Then

                                    Dim RowAndamento = New DataGridViewRow()
                                    RowAndamento.CreateCells(gAW.GridAward)
                                    RowAndamento.Cells(0).Value = RowQSO("id").ToString
                                    RowAndamento.Cells(1).Value = CDate(RowQSO("datautc")).ToString("dd-MM-yyyy")
                                    RowAndamento.Cells(2).Value = CDate(RowQSO("datautc")).ToString("HH:mm")
                                    RowAndamento.Cells(3).Value = RowQSO("callsign").ToString
                                    RowAndamento.Cells(3).Tag = "N"
                                    RowAndamento.Cells(4).Value = myview(RefCode)("prefix").ToString
                                    RowAndamento.Cells(5).Value = RowQSO("banda").ToString
                                    RowAndamento.Cells(6).Value = RowQSO("modo").ToString
                                    RowAndamento.Cells(7).Value = RefAnswer
                                    RowAndamento.Cells(3).Style.BackColor = Color.OrangeRed
                                    gAW.GridAward.Rows.Add(RowAndamento)
                                    BonusIARU.TotQslN += 1
                                End If
                            End If
                        End If
                    Next

                    ' Disposed only inside the branch where the prefix list loaded.
                    DataTableIARU.Dispose()
                End If
                TabQSO.Dispose()

                ' Sorting by prefix (column 4) happens only after all passes, so the on-screen
                ' order no longer shows which pass added a row.
                gAW.GridAward.Sort(gAW.GridAward.Columns(4), ListSortDirection.Ascending)
            End If

        Catch ex As Exception
            ' After the message, execution continues to the totals with whatever counts were
            ' reached before the error.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        EndProcess()

        TabControl1.SelectedTab = TabLista
        ' & binds looser than +, so the sum is computed first: TotQslY 12, TotQslN 5 and TotQslAcc 3
        ' print as ": 20".
        InsertAwardInfo(BBL.GetResource("Str_RefCollegate") & " : " & BonusIARU.TotQslY + BonusIARU.TotQslN + BonusIARU.TotQslAcc, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' Missing references are the list size less the worked ones, e.g. 340 - (12 + 5 + 3) = 320.
        InsertAwardInfo(BBL.GetResource("Str_RefNonCollegate") & " : " & TotReference - (BonusIARU.TotQslY + BonusIARU.TotQslN + BonusIARU.TotQslAcc), ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' TotQslY includes countries from both the paper and eQSL passes, depending on the chosen
        ' option.
        InsertAwardInfo(BBL.GetResource("Str_RefConfermate") & " : " & BonusIARU.TotQslY, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_RefNonConfermate") & " : " & BonusIARU.TotQslN, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' Counts credited countries only. These are rows from the first pass.
        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & BonusIARU.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' Credited countries never enter TotQslY, so it already counts only the confirmed ones not credited.
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditate") & " : " & BonusIARU.TotQslY, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")

        EndProcess()
        TabControl1.SelectedTab = TabLista
        ' Adds two detail columns 200 and 900 pixels wide before LoadBonusObject receives the
        ' counters.
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
        LoadBonusObject(BonusIARU)

    End Sub

    ''' <summary>
    ''' Sets up the WAIP grid with hidden ID columns paired to visible-named band columns and a
    ''' province column between them. The hide loops below depend on this exact order.
    ''' </summary>
    Private Sub CreaColonneWAIP_Mixed()
        With gAW.GridAward
            .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
            .GridColor = Color.Navy

            ' These 27 ID columns take indices 0 to 26. Each one pairs with the band column 28
            ' places later, e.g. ID630 at 0 with _630M at 28, and ID1000 at 26 with _1MM at 54.
            .Columns.Add("ID630", "ID630")
            .Columns.Add("ID160", "ID160")
            .Columns.Add("ID80", "ID80")
            .Columns.Add("ID40", "ID40")
            .Columns.Add("ID30", "ID30")
            .Columns.Add("ID20", "ID20")
            .Columns.Add("ID17", "ID17")
            .Columns.Add("ID15", "ID15")
            .Columns.Add("ID12", "ID12")
            .Columns.Add("ID10", "ID10")
            .Columns.Add("ID8", "ID8")
            .Columns.Add("ID6", "ID6")
            .Columns.Add("ID4", "ID4")
            .Columns.Add("ID2", "ID2")
            .Columns.Add("ID125", "ID125")
            .Columns.Add("ID700", "ID700")
            .Columns.Add("ID330", "ID330")
            .Columns.Add("ID230", "ID230")
            .Columns.Add("ID130", "ID130")
            .Columns.Add("ID900", "ID900")
            .Columns.Add("ID600", "ID600")
            .Columns.Add("ID300", "ID300")
            .Columns.Add("ID1200", "ID1200")
            .Columns.Add("ID6000", "ID6000")
            .Columns.Add("ID4000", "ID4000")
            .Columns.Add("ID2000", "ID2000")
            .Columns.Add("ID1000", "ID1000")

            ' The province column takes index 27, between the two 27-column blocks.
            .Columns.Add("ref", "PROVINCE")
            .Columns.Add("_630M", "630 Mt")
            .Columns.Add("_160M", "160 Mt")
            .Columns.Add("_80M", "80 Mt")
            .Columns.Add("_40M", "40 Mt")
            .Columns.Add("_30M", "30 Mt")
            .Columns.Add("_20M", "20 Mt")
            .Columns.Add("_17M", "17 Mt")
            .Columns.Add("_15M", "15 Mt")
            .Columns.Add("_12M", "12 Mt")
            .Columns.Add("_10M", "10 Mt")
            .Columns.Add("_8M", "8 Mt")
            .Columns.Add("_6M", "6 Mt")
            .Columns.Add("_4M", "4 Mt")
            .Columns.Add("_2M", "2 Mt")
            .Columns.Add("_125CM", "1.25 Mt")
            .Columns.Add("_70CM", "70 Cm")
            .Columns.Add("_33CM", "33 Cm")
            .Columns.Add("_23CM", "23 Cm")
            .Columns.Add("_13CM", "13 Cm")
            .Columns.Add("_9CM", "9 Cm")
            .Columns.Add("_6CM", "6 Cm")
            .Columns.Add("_3CM", "3 Cm")
            .Columns.Add("_12MM", "1.25 Cm")
            .Columns.Add("_6MM", "6 Mm")
            .Columns.Add("_4MM", "4 Mm")
            .Columns.Add("_2MM", "2 Mm")
            .Columns.Add("_1MM", "1 Mm")

            'Nasconde le colonne del db
            For f As Int16 = 0 To 26
                .Columns(f).Visible = False
            Next
            ' This second loop also hides indices 28 to 54, so after both loops the province
            ' column is the only visible one. Adding or removing a column shifts these fixed
            ' ranges.
            For f As Int16 = 28 To 54
                .Columns(f).Visible = False
            Next

        End With

    End Sub

    ''' <summary>
    ''' Lays out a per-contact WAIP grid: hidden id, date, time, callsign, mode, band and province.
    ''' </summary>
    Private Sub CreaColonneWAIP_Mode(ByVal ParMode As String)
        With gAW.GridAward
            .Columns.Add("id", "ID")
            .Columns.Add("data1", "QSO DATE (DD-MM-YYYY)")
            .Columns.Add("data2", "TIME UTC")
            .Columns.Add("callsign", "CALLSIGN")
            .Columns.Add("modo", "MODE")
            .Columns.Add("banda", "BAND")
            .Columns.Add("ref", "PROVINCE")
            ' The id column at index 0 is kept in the grid but hidden.
            .Columns(0).Visible = False
            ' The time column holds text, and clicking its header does not sort the grid.
            .Columns("data2").SortMode = DataGridViewColumnSortMode.NotSortable
        End With
    End Sub

    ''' <summary>
    ''' Builds the SQL that selects WAIP contacts of the current log matching the band, mode and
    ''' date filters.
    ''' </summary>
    Private Function GetQueryWAIP_Mixed() As String
        Dim myanswer As String = String.Empty
        Dim Banda As String = GetBandCritery()
        Dim Modo As String = GetModeCritery()

        ' If either criterion is empty, the function returns an empty string instead of a query,
        ' so callers must treat "" as nothing to run.
        If Banda <> "" And Modo <> "" Then
            ' DISTINCT collapses identical rows that the left joins can produce when a joined
            ' table has several matching rows.
            myanswer = "SELECT distinct mylog.id,mylog.waip,mylog.banda,"
            myanswer &= ("mylog.callsign,mylog.qslr,mylog.modo,awdtable.aWAIP")

            ' The eQSL table is joined only when an eQSL option is checked, so eqslr is in the
            ' result only in those cases. The first join is parenthesised so the second LEFT JOIN
            ' applies to its result.
            If OpteQslAndQsl.Checked Or OptOnlyeQsl.Checked Then
                myanswer &= (",eqsl.eqslr FROM (mylog LEFT JOIN AWDTABLE ON")
                myanswer &= " AWDTABLE.aIDQSO=MYLOG.ID)"
                myanswer &= (" LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID")
            Else
                myanswer &= (" FROM mylog LEFT JOIN AWDTABLE ON")
                myanswer &= (" AWDTABLE.aIDQSO=MYLOG.ID")

            End If

            ' The station call and log name go through CTsql before being placed in the text.
            myanswer &= (" WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND")
            myanswer &= (" LOGNAME=" & CTsql(VistaLogOM.LOGNAME))
            ' The band and mode criteria are appended as ready-made predicates, each joined with "
            ' AND ".
            myanswer &= (" AND " & Banda & "")
            myanswer &= (" AND " & Modo & "")
            ' Contacts with an empty WAIP field are left out.
            myanswer &= (" AND mylog.WAIP<>''")

            ' The date criterion is appended with no separator, so it must bring its own leading
            ' connector or be empty.
            myanswer &= (GetDateCritery)
        End If
        Return myanswer
    End Function

End Class
