' Builds and fills the award grids for two views of this form: a vintage DXCC list limited to
' contacts dated in 2012, and a WPX prefix list. For the vintage view, GetTotalDXCCtableVINTAGE
' first purges dxcc_vintage rows that no longer match the log. It then runs the filtered query and
' lets LoopDXCCDiamond place one contact per entity row of gAW.GridAward, with a colour and a Y/N
' tag, before SommarioDXCCDiamond counts those cells into the summary. The WPX view builds its
' query, seeds one grid row per prefix, runs LoopWPX passes for each confirmation source, then
' cleans, sorts and summarises. A ClassAward.BandeOM instance carries the running counters from
' the fill steps to the summary, and BeginProcess/EndProcess bracket each run.
Imports System.ComponentModel

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the vintage DXCC query for the current log, or an empty string when the band or mode
    ''' criterion is empty; callers treat the empty string as the signal to skip loading entirely.
    ''' </summary>
    Private Function GetQueryDXCC_VINTAGE() As String

        Dim wBand, wMode As String

        Dim strSql As String = String.Empty
        wBand = GetBandCritery()
        wMode = GetModeCritery()


        ' Both criteria are spliced in after AND as ready-made SQL fragments, so each must be a
        ' complete condition on its own.
        If wBand <> "" And wMode <> "" Then
            strSql = "SELECT idqso,country,banda,"           'MODIFICA  to add the end card 
            strSql += "callsign,cfm,modo,acc FROM dxcc_vintage"           'MODIFICA  to add the end card 

            ' The call and log name pass through CTsql before being concatenated into the SQL
            ' text.
            strSql += " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            strSql += " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            strSql += " AND " & wBand
            strSql += " AND " & wMode
            ' Only contacts dated within 2012 count; the # literals are Access date syntax in
            ' month/day/year order, and the upper bound excludes the first instant of 2013.
            strSql += " AND datautc >= #1/1/2012# And datautc < #1/1/2013#"
        End If


        Return strSql
    End Function

    ''' <summary>
    ''' Runs the whole vintage view: purge, query, column setup, grid fill, sort and summary. The
    ''' counters in wBd are filled by LoopDXCCDiamond and read by SommarioDXCCDiamond, so both must
    ''' run in that order on the same instance.
    ''' </summary>
    Private Sub GetTotalDXCCtableVINTAGE()
        Dim wBd As ClassAward.BandeOM

        BeginProcess()
        wBd = New ClassAward.BandeOM
        ' The purge runs before the query so that rows pointing at deleted or changed contacts
        ' never reach the grid.
        ClearDxccVintage()
        Dim wStrSql = GetQueryDXCC_VINTAGE()
        Dim wTable = New DataTable
        ' With an empty query no columns are created and no summary is written, but EndProcess
        ' still runs.
        If wStrSql <> "" Then
            CreaColonneDxccDiamond()

            BBL.GetTableAwardInLog(wStrSql, wTable, False)
            ' The pairing pass inside LoopDXCCDiamond works with row indexes, so the sort by
            ' entity has to stay after this call.
            LoopDXCCDiamond(wTable, wBd)

            If wTable IsNot Nothing Then
                wTable.Dispose()
            End If
            '22.7.11
            gAW.GridAward.Sort(gAW.GridAward.Columns("entity"), ListSortDirection.Ascending)
            TabControl1.SelectedTab = TabLista

            SommarioDXCCDiamond(wBd)
        End If
        EndProcess()
    End Sub


    ''' <summary>
    ''' Deletes dxcc_vintage rows whose idqso has no mylog row or whose stored callsign differs from
    ''' the one now in mylog, then deletes rows with an empty country. Any exception shows a message
    ''' and stops the remaining deletes.
    ''' </summary>
    Private Sub ClearDxccVintage()
        Dim wstrSQL As String = ""
        Try   'clear table dxcc vintage if .....
            'Migliora tabella se fa riferimento a un qso non più esistente

            Dim tabvintage As New Hashtable()  'salva valori di dxcc vintage 
            Dim tabMylog As New Hashtable()

            Dim tabError As Boolean = False
            Dim wcall As String = ""
            Dim wID As Integer = 0
            wstrSQL = "SELECT idqso,callsign FROM dxcc_vintage order by idqso asc"

            Dim wtable As New DataTable()

            BBL.GetTableAwardInLog(wstrSQL, wtable, False)
            For Each r As DataRow In wtable.Rows
                ' A repeated idqso keeps the first callsign read; deletes by idqso remove every
                ' row with that id.
                If Not tabvintage.ContainsKey(r("idqso")) Then
                    tabvintage.Add(r("idqso"), r("callsign"))
                End If
            Next

            wtable.Dispose()


            wstrSQL = "SELECT id,callsign FROM mylog order by id asc"

            wtable = New DataTable()

            BBL.GetTableAwardInLog(wstrSQL, wtable, False)
            For Each r As DataRow In wtable.Rows
                ' tabMylog maps each mylog id to its callsign; a repeated id would make Add throw,
                ' which ends the whole purge through the Catch.
                tabMylog.Add(r("id"), r("callsign"))
            Next

            ' Example: a vintage row with idqso 15 survives only if mylog has id 15 with the same
            ' callsign text; a missing id 15 or a changed callsign deletes it.
            For Each de As DictionaryEntry In tabvintage
                tabError = False
                ' The key and value are converted implicitly to Integer and String for the lookups
                ' and the delete statement.
                wcall = de.Value
                wID = de.Key

                If tabMylog.ContainsKey(wID) Then
                    ' This is a plain text comparison of the two callsigns, so any difference in
                    ' the stored text counts as a mismatch.
                    If tabMylog(wID).ToString <> wcall Then
                        tabError = True
                    End If
                Else

                    tabError = True
                End If
                If tabError Then
                    wstrSQL = "delete FROM dxcc_vintage where idqso=" & wID
                    BBL.ExecSqlOnDBLog(wstrSQL)
                End If

            Next

            ' The empty-country delete runs after the mismatch loop, however many rows that loop
            ' removed.
            wstrSQL = "delete FROM dxcc_vintage where country=''"
            BBL.ExecSqlOnDBLog(wstrSQL)


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the entity grid in two passes. First, each empty entity row takes the first matching
    ''' record from ParTable. Then paired entities share a contact when only one of the pair was
    ''' worked. ParTable is only read, and ParBand.TotQslN grows by one for each unconfirmed cell
    ''' placed.
    ''' </summary>
    Private Sub LoopDXCCDiamond(ByRef ParTable As DataTable, ByRef ParBand As ClassAward.BandeOM)
        Try
            If ParTable Is Nothing Then
                Exit Sub
            End If

            ' Every grid row is compared with every table row; DoEvents runs once per grid row so
            ' the window keeps repainting during long logs.
            For Each Rw As DataGridViewRow In gAW.GridAward.Rows
                Application.DoEvents() 'evita che il programma sembri bloccato
                'cicla tutto il file
                For Each r As DataRow In ParTable.Rows  'loop the record table

                    If r("country").ToString = Rw.Cells("entity").Value.ToString Then  'match

                        ' An unset cell holds Nothing, which VB's loose comparison treats as equal
                        ' to an empty string, so both count as empty. Once a cell is filled, later
                        ' records for the same entity are ignored.
                        If Rw.Cells("callsign").Value = String.Empty Then   'loop only empties cell
                            Rw.Cells("id").Value = r("idqso")
                            Rw.Cells("callsign").Value = r("callsign")
                            Rw.Cells("banda").Value = r("banda")
                            Rw.Cells("modo").Value = r("modo")
                            ' Accredited records ("A") are cyan whatever their confirmation, with
                            ' the tag taken from cfm. Other records are light green when confirmed
                            ' and orange-red when not. Every unconfirmed cell, cyan or orange-red,
                            ' adds one to TotQslN.
                            If NTV(r("acc"), "") = "A" Then 'qualifica rosso o giallo
                                Rw.Cells("callsign").Style.BackColor = Color.Cyan
                                If NTV(r("cfm"), "") = "Y" Then   'qual rosso o giallo
                                    Rw.Cells("callsign").Tag = "Y"          'used in empty Rw cell
                                Else
                                    ParBand.TotQslN += 1 'cell only if red
                                    Rw.Cells("callsign").Tag = "N"          'per il vuoto cell
                                End If
                            Else 'se non e' accredited
                                If NTV(r("cfm"), "") = "Y" Then   'qual rosso o giallo
                                    Rw.Cells("callsign").Tag = "Y"
                                    Rw.Cells("callsign").Style.BackColor = Color.LightGreen
                                Else
                                    Rw.Cells("callsign").Tag = "N"  'cell only if red
                                    Rw.Cells("callsign").Style.BackColor = Color.OrangeRed
                                    ParBand.TotQslN += 1
                                End If
                            End If
                        End If
                    End If
                Next
            Next

            ' Cell managing

            Dim wNEWHEBRIDES_BRITISH As Boolean = False
            Dim wNEWHEBRIDES_FRENCH As Boolean = False
            Dim wNEWGUINEATERRITORY As Boolean = False
            Dim wPAPUATERRITORY As Boolean = False

            ' Slot layout: 0 is the row index, 1 the id, 2 the callsign, 3 the mode, 4 the band
            ' and 5 the Y/N tag. Slots 1–5 stay empty unless the entity's row has a callsign.
            Dim wNEWHEBRIDES_BRITISHVAL() As String = {"", "", "", "", "", ""}
            Dim wNEWHEBRIDES_FRENCHVAL() As String = {"", "", "", "", "", ""}
            Dim wNEWGUINEATERRITORYVAL() As String = {"", "", "", "", "", ""}
            Dim wPAPUATERRITORYVAL() As String = {"", "", "", "", "", ""}
            'TEMPORARY MANAGE EMPTY LINE NOT LINKED 2 WORKED
            Dim InteriorBrit As Color
            Dim InteriorFrench As Color
            Dim InteriorGuinea As Color
            Dim InteriorPapua As Color

            ' This second pass records, for each of the four paired entities, its row index and,
            ' when worked, its contact data and cell colour.
            For Each RW As DataGridViewRow In gAW.GridAward.Rows

                If RW.Cells("entity").Value = "NEW HEBRIDES, BRITISH" Then

                    wNEWHEBRIDES_BRITISHVAL(0) = RW.Index 'only for the empty line

                    If RW.Cells("callsign").Value <> "" Then
                        wNEWHEBRIDES_BRITISH = True
                        InteriorBrit = RW.Cells("callsign").Style.BackColor

                        wNEWHEBRIDES_BRITISHVAL(1) = RW.Cells("id").Value
                        wNEWHEBRIDES_BRITISHVAL(2) = RW.Cells("callsign").Value
                        wNEWHEBRIDES_BRITISHVAL(3) = RW.Cells("modo").Value
                        wNEWHEBRIDES_BRITISHVAL(4) = RW.Cells("banda").Value
                        wNEWHEBRIDES_BRITISHVAL(5) = RW.Cells("callsign").Tag

                    End If

                ElseIf RW.Cells("entity").Value = "NEW HEBRIDES, FRENCH" Then
                    wNEWHEBRIDES_FRENCHVAL(0) = RW.Index 'only for the empty line
                    If RW.Cells("callsign").Value <> "" Then
                        wNEWHEBRIDES_FRENCH = True
                        InteriorFrench = RW.Cells("callsign").Style.BackColor

                        wNEWHEBRIDES_FRENCHVAL(1) = RW.Cells("id").Value
                        wNEWHEBRIDES_FRENCHVAL(2) = RW.Cells("callsign").Value
                        wNEWHEBRIDES_FRENCHVAL(3) = RW.Cells("modo").Value
                        wNEWHEBRIDES_FRENCHVAL(4) = RW.Cells("banda").Value
                        wNEWHEBRIDES_FRENCHVAL(5) = RW.Cells("callsign").Tag

                    End If

                ElseIf RW.Cells("entity").Value = "NEW GUINEA TERRITORY" Then
                    wNEWGUINEATERRITORYVAL(0) = RW.Index 'only for the empty line
                    If RW.Cells("callsign").Value <> "" Then
                        wNEWGUINEATERRITORY = True
                        InteriorGuinea = RW.Cells("callsign").Style.BackColor

                        wNEWGUINEATERRITORYVAL(1) = RW.Cells("id").Value
                        wNEWGUINEATERRITORYVAL(2) = RW.Cells("callsign").Value
                        wNEWGUINEATERRITORYVAL(3) = RW.Cells("modo").Value
                        wNEWGUINEATERRITORYVAL(4) = RW.Cells("banda").Value
                        wNEWGUINEATERRITORYVAL(5) = RW.Cells("callsign").Tag

                    End If

                ElseIf RW.Cells("entity").Value = "PAPUA TERRITORY" Then
                    wPAPUATERRITORYVAL(0) = RW.Index 'only for the empty line
                    If RW.Cells("callsign").Value <> "" Then
                        wPAPUATERRITORY = True
                        InteriorPapua = RW.Cells("callsign").Style.BackColor

                        wPAPUATERRITORYVAL(1) = RW.Cells("id").Value
                        wPAPUATERRITORYVAL(2) = RW.Cells("callsign").Value
                        wPAPUATERRITORYVAL(3) = RW.Cells("modo").Value
                        wPAPUATERRITORYVAL(4) = RW.Cells("banda").Value
                        wPAPUATERRITORYVAL(5) = RW.Cells("callsign").Tag

                    End If


                End If

            Next

            ' When exactly one of the two New Hebrides rows is worked, its contact, tag and colour
            ' are copied into the other row. If both or neither are worked, the grid is left
            ' unchanged.
            If wNEWHEBRIDES_BRITISH And Not wNEWHEBRIDES_FRENCH Then   'copias val from end to st
                ' If an entity name is absent from the grid, slot 0 stays "", this index
                ' conversion throws, and the Catch ends the routine with a message.
                gAW.GridAward.Rows(wNEWHEBRIDES_FRENCHVAL(0)).Cells("id").Value = wNEWHEBRIDES_BRITISHVAL(1)
                gAW.GridAward.Rows(wNEWHEBRIDES_FRENCHVAL(0)).Cells("callsign").Value = wNEWHEBRIDES_BRITISHVAL(2)
                gAW.GridAward.Rows(wNEWHEBRIDES_FRENCHVAL(0)).Cells("modo").Value = wNEWHEBRIDES_BRITISHVAL(3)
                gAW.GridAward.Rows(wNEWHEBRIDES_FRENCHVAL(0)).Cells("banda").Value = wNEWHEBRIDES_BRITISHVAL(4)
                gAW.GridAward.Rows(wNEWHEBRIDES_FRENCHVAL(0)).Cells("callsign").Tag = wNEWHEBRIDES_BRITISHVAL(5)
                ' The copied cell counts as another unconfirmed entry, so one unconfirmed contact
                ' shared by a pair adds 2 to TotQslN in total.
                If wNEWHEBRIDES_BRITISHVAL(5) <> "Y" Then
                    ParBand.TotQslN += 1
                End If
                gAW.GridAward.Rows(wNEWHEBRIDES_FRENCHVAL(0)).Cells("callsign").Style.BackColor = InteriorBrit


            ElseIf Not wNEWHEBRIDES_BRITISH And wNEWHEBRIDES_FRENCH Then    'copias val from st to end
                gAW.GridAward.Rows(wNEWHEBRIDES_BRITISHVAL(0)).Cells("id").Value = wNEWHEBRIDES_FRENCHVAL(1)
                gAW.GridAward.Rows(wNEWHEBRIDES_BRITISHVAL(0)).Cells("callsign").Value = wNEWHEBRIDES_FRENCHVAL(2)
                gAW.GridAward.Rows(wNEWHEBRIDES_BRITISHVAL(0)).Cells("modo").Value = wNEWHEBRIDES_FRENCHVAL(3)
                gAW.GridAward.Rows(wNEWHEBRIDES_BRITISHVAL(0)).Cells("banda").Value = wNEWHEBRIDES_FRENCHVAL(4)
                gAW.GridAward.Rows(wNEWHEBRIDES_BRITISHVAL(0)).Cells("callsign").Tag = wNEWHEBRIDES_FRENCHVAL(5)
                If wNEWHEBRIDES_FRENCHVAL(5) <> "Y" Then
                    ParBand.TotQslN += 1
                End If
                gAW.GridAward.Rows(wNEWHEBRIDES_BRITISHVAL(0)).Cells("callsign").Style.BackColor = InteriorFrench

            End If


            ' Same pairing rule, applied to New Guinea Territory and Papua Territory.
            If wNEWGUINEATERRITORY And Not wPAPUATERRITORY Then   'copias val from end to st
                gAW.GridAward.Rows(wPAPUATERRITORYVAL(0)).Cells("id").Value = wNEWGUINEATERRITORYVAL(1)
                gAW.GridAward.Rows(wPAPUATERRITORYVAL(0)).Cells("callsign").Value = wNEWGUINEATERRITORYVAL(2)
                gAW.GridAward.Rows(wPAPUATERRITORYVAL(0)).Cells("modo").Value = wNEWGUINEATERRITORYVAL(3)
                gAW.GridAward.Rows(wPAPUATERRITORYVAL(0)).Cells("banda").Value = wNEWGUINEATERRITORYVAL(4)
                gAW.GridAward.Rows(wPAPUATERRITORYVAL(0)).Cells("callsign").Tag = wNEWGUINEATERRITORYVAL(5)
                If wNEWGUINEATERRITORYVAL(5) <> "Y" Then
                    ParBand.TotQslN += 1
                End If
                gAW.GridAward.Rows(wPAPUATERRITORYVAL(0)).Cells("callsign").Style.BackColor = InteriorGuinea

            ElseIf Not wNEWGUINEATERRITORY And wPAPUATERRITORY Then    'copias val from st to end
                gAW.GridAward.Rows(wNEWGUINEATERRITORYVAL(0)).Cells("id").Value = wPAPUATERRITORYVAL(1)
                gAW.GridAward.Rows(wNEWGUINEATERRITORYVAL(0)).Cells("callsign").Value = wPAPUATERRITORYVAL(2)
                gAW.GridAward.Rows(wNEWGUINEATERRITORYVAL(0)).Cells("modo").Value = wPAPUATERRITORYVAL(3)
                gAW.GridAward.Rows(wNEWGUINEATERRITORYVAL(0)).Cells("banda").Value = wPAPUATERRITORYVAL(4)
                gAW.GridAward.Rows(wNEWGUINEATERRITORYVAL(0)).Cells("callsign").Tag = wPAPUATERRITORYVAL(5)
                If wPAPUATERRITORYVAL(5) <> "Y" Then
                    ParBand.TotQslN += 1
                End If
                gAW.GridAward.Rows(wNEWGUINEATERRITORYVAL(0)).Cells("callsign").Style.BackColor = InteriorPapua

            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Counts the filled grid cells and writes six summary lines. Example: 10 rows with 6 filled,
    ''' of which 2 are cyan (tags Y and N), 3 light green and 1 orange-red, give worked 6, not
    ''' worked 4, confirmed 4, accredited 2 and not accredited 4; the unconfirmed total is the 2
    ''' already counted by LoopDXCCDiamond.
    ''' </summary>
    Private Sub SommarioDXCCDiamond(ByVal nBand As ClassAward.BandeOM)
        Dim wCollegati As Int16 = 0
        Dim wNoCollegati As Int16 = 0
        Dim wcount As Int32 = gAW.GridAward.RowCount


        For Each Rw As DataGridViewRow In gAW.GridAward.Rows
            ' A row counts as worked when its callsign cell is not Nothing; cells that were never
            ' filled keep Nothing, so unmatched entities are excluded.
            If (Not Rw.Cells("callsign").Value Is Nothing) Then
                wCollegati += 1
                If Rw.Cells("callsign").Tag = "Y" Then
                    nBand.TotQslY += 1
                End If
                ' Any worked cell that is not cyan is counted as not accredited, whatever its
                ' confirmation.
                If Rw.Cells("callsign").Style.BackColor = Color.Cyan Then
                    nBand.TotQslAcc += 1
                Else
                    wNoCollegati += 1
                End If

            End If
        Next

        InsertAwardInfo(BBL.GetResource("Str_Collegati") & " : " & wCollegati, ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' The not-worked figure is the grid row count minus the worked rows.
        InsertAwardInfo(BBL.GetResource("Str_noncollegati") & " : " & wcount - wCollegati, ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_Confermati") & " : " & nBand.TotQslY, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_NonConfermati") & " : " & nBand.TotQslN, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & nBand.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditati") & " : " & wNoCollegati, ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")

        ' The two columns are appended to ListDetails on every call.
        ListDetails.Columns.Add("COUNTRY", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)

    End Sub

    ''' <summary>
    ''' Returns the WPX query, or an empty string when the band, mode or continent criterion is
    ''' empty. DISTINCT removes duplicate result rows that the left joins could produce.
    ''' </summary>
    Private Function GetQueryWPX() As String

        Dim wBand, wMode, wCont As String

        Dim strSql As String = String.Empty
        wBand = GetBandCritery()
        wMode = GetModeCritery()
        wCont = GetContinentCriteryLog()

        If wBand <> "" And wMode <> "" And wCont <> "" Then
            ' datautc is selected twice, as data1 and data2, to feed the separate date and time
            ' columns created by CreaColonneWPX.
            strSql = "SELECT distinct mylog.id,mylog.wpx,mylog.banda,mylog.modo,"           'MODIFICA  to add the end card 
            strSql += "mylog.datautc as data1,mylog.datautc as data2,"           'MODIFICA  to add the end card 
            strSql += "mylog.callsign,mylog.qslr,awdtable.awpx"           'MODIFICA  to add the end card 

            ' EQSL is joined only for the options whose passes in GetTotalWPXtable read eqslr or
            ' lotwqslr. A new option that reads those columns must be added here too, or the
            ' columns will be missing. Access needs the parentheses around the first join when
            ' chaining two LEFT JOINs.
            If OpteQslAndQsl.Checked Or OptOnlyeQsl.Checked Or OptOnlyLotw.Checked Or OptLotwAndQsl.Checked Or Opt_Low_Qsl_EQsl.Checked Then
                strSql += ",eqsl.eqslr,eqsl.lotwqslr"
                strSql += " FROM (mylog LEFT JOIN AWDTABLE ON"
                strSql += " AWDTABLE.aIDQSO=MYLOG.ID)"
                strSql += " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            Else
                strSql += " FROM mylog LEFT JOIN AWDTABLE ON"
                strSql += " AWDTABLE.aIDQSO=MYLOG.ID"
            End If

            strSql += " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND "
            strSql += " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            strSql += " AND " & wBand
            strSql += " AND " & wMode
            strSql += " AND " & wCont
            ' GetDateCritery is appended with no AND in front, so it must supply its own leading
            ' connector or be empty.
            strSql += GetDateCritery()
            strSql += " order by wpx asc"

        End If


        Return strSql
    End Function

    ''' <summary>
    ''' Creates the eight WPX columns with ID hidden, then adds one row per prefix returned by
    ''' GetArrayListWpx for the same query. The other cells are left for the LoopWPX passes.
    ''' </summary>
    Private Sub CreaColonneWPX(ByVal Parsql As String)
        With gAW.GridAward
            .Columns.Add("ID", "ID")
            .Columns.Add("wpx", "Prefix")
            .Columns.Add("callsign", "Callsign")
            .Columns.Add("data1", "QSO DATE (DD-MM-YYYY)")
            .Columns.Add("data2", "TIME UTC")
            .Columns.Add("banda", "BAND")
            .Columns.Add("modo", "MODE")
            .Columns.Add("qsl", "QSL")
            .Columns(0).Visible = False
        End With

        Dim arrList = New ArrayList()
        arrList = BBL.GetArrayListWpx(Parsql)
        ' Rows.Add with a count requires at least 1, so an empty prefix list throws here; the
        ' caller's Catch absorbs it.
        gAW.GridAward.Rows.Add(arrList.Count)
        For i As Integer = 0 To arrList.Count - 1
            Application.DoEvents() 'evita che il programma sembri bloccato
            gAW.GridAward.Rows(i).Cells("wpx").Value = arrList.Item(i).ToString
        Next

        arrList = Nothing


    End Sub
    ''' <summary>
    ''' Runs the WPX view: query, columns, the LoopWPX passes, cleanup, sort and summary, sharing
    ''' the counters in wBd across all of them.
    ''' </summary>
    Private Sub GetTotalWPXtable()
        Dim wBd As ClassAward.BandeOM

        BeginProcess()
        wBd = New ClassAward.BandeOM
        Try
            Dim wStrSql = GetQueryWPX()
            ' This early exit resets the progress bar and cursor directly and skips EndProcess,
            ' the tab switch and the summary.
            If wStrSql = "" Then
                PBarAwd.Visible = False
                Cursor = Cursors.Default
                Exit Sub
            End If

            CreaColonneWPX(wStrSql)

            Dim wTable = New DataTable
            BBL.GetTableAwardInLog(wStrSql, wTable, False)
            If wTable IsNot Nothing Then
                ' The accredited pass (awpx "A", cyan) runs first, then the confirmation passes
                ' chosen by the option buttons, then the not-confirmed pass. Paper QSLs count when
                ' qslr is either "Y" or "D".
                LoopWPX(wTable, wBd, Color.Cyan, "awpx", "A")

                ' OptOnlyQsl reads only qslr, which matches GetQueryWPX not joining EQSL for this
                ' option.
                If OptOnlyQsl.Checked Then
                    LoopWPX(wTable, wBd, Color.LightGreen, "qslr", "Y")
                    LoopWPX(wTable, wBd, Color.LightGreen, "qslr", "D")
                ElseIf OptLotwAndQsl.Checked Then
                    LoopWPX(wTable, wBd, Color.LightGreen, "qslr", "Y")
                    LoopWPX(wTable, wBd, Color.LightGreen, "qslr", "D")
                    LoopWPX(wTable, wBd, Color.Yellow, "lotwqslr", "Y")
                ElseIf OptOnlyLotw.Checked Then
                    LoopWPX(wTable, wBd, Color.Yellow, "lotwqslr", "Y")
                ElseIf OpteQslAndQsl.Checked Then
                    LoopWPX(wTable, wBd, Color.LightGreen, "qslr", "Y")
                    LoopWPX(wTable, wBd, Color.LightGreen, "qslr", "D")
                    LoopWPX(wTable, wBd, Color.Yellow, "eqslr", "Y")
                ElseIf OptOnlyeQsl.Checked Then
                    LoopWPX(wTable, wBd, Color.Yellow, "eqslr", "Y")
                ElseIf Opt_Low_Qsl_EQsl.Checked Then
                    LoopWPX(wTable, wBd, Color.LightGreen, "qslr", "Y")
                    LoopWPX(wTable, wBd, Color.LightGreen, "qslr", "D")
                    LoopWPX(wTable, wBd, Color.Yellow, "lotwqslr", "Y")
                    LoopWPX(wTable, wBd, Color.Yellow, "eqslr", "Y")
                End If
                LoopWPXNotConfirmed(wTable, wBd)

                'to reduce the HASHTABLE ALSO IF THE PROBLEM REMAIN IN OTHER PART
                Console.WriteLine(wBd.TotQslY)
                Console.WriteLine(wBd.TotQslN)
                LoopWPXcleaner()


                wTable.Dispose()
                gAW.GridAward.Sort(gAW.GridAward.Columns("wpx"), ListSortDirection.Ascending)

            End If
        Catch ex As Exception

        End Try
        ' Any exception in the block above is swallowed silently; EndProcess, the tab switch, the
        ' summary and the credit buttons still run with whatever counters were reached.
        EndProcess()
        TabControl1.SelectedTab = TabLista
        SommarioWPX(wBd)
        BtnSetAllCredits.Visible = True
        BtnResetCredit.Visible = True
    End Sub


End Class
