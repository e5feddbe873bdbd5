' Builds the Triple Play WAS award view: one grid row per entry of BBL.ListUSA, with CW, phone and
' digital cells filled from log QSOs that a SQL query returns after applying band, mode, continent
' and date criteria. GetTotalTRIPLE_PLAYtable drives the flow: it creates the columns, runs the
' query, runs every LotW pass and then every QSL pass, and finally runs SummaryTRIPLE_PLAY. Each
' pass only fills empty cells, so a LotW-confirmed QSO (yellow) keeps its cell and later passes
' can only add orange-red entries. The summary reads those background colours back to count worked
' and confirmed states, so the colour is the state that passes between the methods. The file also
' fills the award information text with clickable links, and builds the single-row per-band TOP
' BAND totals.
Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

#Region "page3 - Triple Play"

#Region "page3.3 - Triple Play (WAS)"
    ''' <summary>
    ''' The hidden id columns must stay first, because they are hidden by index 0 to 2 below. One
    ''' empty row is created per ListUSA entry, and the loop then writes each entry's trimmed Value
    ''' into the entity cell, in the order ListUSA enumerates.
    ''' </summary>
    Private Sub CreaColonneTRIPLE_PLAY()
        With Me.gAW.GridAward
            .Columns.Add("cw_id", "CWid")
            .Columns.Add("phone_id", "PHONEid")
            .Columns.Add("digi_id", "DIGIid")
            .Columns.Add("entity", "ENTITY")
            .Columns.Add("cw", "CW")
            .Columns.Add("phone", "PHONE")
            .Columns.Add("digi", "DIGITAL")
            .Columns(0).Visible = False
            .Columns(1).Visible = False
            .Columns(2).Visible = False
            Dim curIndex As Integer = 0

            ' Rows.Add(count) creates all rows at once, so curIndex can address them directly; an
            ' empty ListUSA gives a grid with no rows, and the later loops then do nothing.
            .Rows.Add(BBL.ListUSA.Count)

            For Each item As DictionaryEntry In BBL.ListUSA
                Me.gAW.GridAward.Rows(curIndex).Cells("ENTITY").Value = item.Value.ToString.Trim
                curIndex += 1
            Next
        End With
    End Sub

    'ottiene la query da eseguire
    Private Function GetQueryTRIPLE_PLAY() As String
        ' When band, mode or continent criteria come back empty, no query is built and the empty
        ' string is returned; the caller passes it on to GetTableAwardInLog as it is.
        Dim mySQL As String = String.Empty
        Dim CriteryBand As String = GetBandCritery()
        Dim CriteryMode As String = GetModeCritery()
        Dim CriteryContinent As String = GetContinentCriteryLog()
        If CriteryBand <> "" And CriteryMode <> "" And CriteryContinent <> "" Then

            mySQL = "select mylog.id,mylog.datautc as data1,"
            mySQL += "mylog.callsign,mylog.banda,mylog.modo,"
            mySQL += "mylog.was,mylog.qslr,awdtable.aTPWAS,eqsl.lotwqslr"
            ' The left joins keep every matching log QSO even without an award or EQSL row, so
            ' aTPWAS and lotwqslr can be null in the results.
            mySQL += " FROM (mylog LEFT JOIN AWDTABLE ON"
            mySQL += " AWDTABLE.aIDQSO=MYLOG.ID)"
            mySQL += " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"
            mySQL += " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            mySQL += " LOGNAME=" & CTsql(VistaLogOM.LOGNAME) & " AND mylog.was <>''"
            ' GetDateCritery is appended without a leading " AND ", so its text has to carry its
            ' own connector.
            mySQL += GetDateCritery()
            mySQL += " AND " & CriteryBand
            mySQL += " AND " & CriteryMode
            mySQL += " AND " & CriteryContinent
            ' Ascending date order matters, because each loop takes the first matching row, so the
            ' earliest qualifying QSO wins a cell.
            mySQL += " ORDER BY datautc ASC"
        End If
        Return mySQL
    End Function

    'ottiene il totale da lista
    Private Sub GetTotalTRIPLE_PLAYtable()
        ' EndProcess is called after the Try block, so the busy state is closed even when
        ' something inside fails.
        BeginProcess()
        Dim TotUS As ClassAward.BandeOM
        TotUS = New ClassAward.BandeOM
        Dim ArrTotal As New Hashtable
        Try
            Me.CreaColonneTRIPLE_PLAY()
            Dim QuerySQL As String = GetQueryTRIPLE_PLAY()
            Dim Tabella As New DataTable
            AW.DateOfValidity(MyAward.ToString)
            Dim TabellaToCompare As New DataTable
            TabellaToCompare.Columns.Add("e", GetType(String))
            TabellaToCompare.Columns.Add("c", GetType(String))
            TabellaToCompare.Columns.Add("p", GetType(String))
            TabellaToCompare.Columns.Add("d", GetType(String))
            BBL.GetTableAwardInLog(QuerySQL, Tabella, False)
            If Not Tabella Is Nothing Then
                ' All LotW passes run before any QSL pass. Example: a state has a non-LotW CW QSO
                ' early and a LotW CW QSO later; the LotW pass puts the later one in yellow, and
                ' the QSL pass then finds the cell filled and skips it.
                LoopTRIPLE_PLAY_LotW(TotUS, Tabella, "CW", TabellaToCompare)
                LoopTRIPLE_PLAY_LotW(TotUS, Tabella, "PHONE", TabellaToCompare)
                LoopTRIPLE_PLAY_LotW(TotUS, Tabella, "DIGI", TabellaToCompare)
                LoopTRIPLE_PLAY_QSL(TotUS, Tabella, "CW", TabellaToCompare)
                LoopTRIPLE_PLAY_QSL(TotUS, Tabella, "PHONE", TabellaToCompare)
                LoopTRIPLE_PLAY_QSL(TotUS, Tabella, "DIGI", TabellaToCompare)
                Tabella.Dispose()
            End If
            If TotUS.NAAcc < 0 Then
                TotUS.NAAcc = 0
            End If

            ' The summary must run after the passes, because it classifies cells only by the
            ' colour they set.
            SummaryTRIPLE_PLAY(TotUS)

            ' Sorting by entity name happens after the summary, which stores results in hashtables
            ' keyed by state, so row order does not change the totals.
            gAW.GridAward.Sort(gAW.GridAward.Columns("entity"), ComponentModel.ListSortDirection.Ascending)

            gAW.GridAward.Columns("entity").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            gAW.GridAward.Columns("entity").Width = 150

        Catch ex As Exception

        End Try
        EndProcess()
        Me.TabControl1.SelectedTab = Me.TabLista
        ' The detail list gets its two columns here, after the grid work, whether or not that work
        ' succeeded.
        Me.ListDetails.Columns.Add("ENTITY", 200)
        Me.ListDetails.Columns.Add("CALLSIGNS", 500)
        BtnExpNoCreditedExcel.Visible = False

        BtnReqCredit.Visible = False
        BtnResetCredit.Visible = False
        BtnSetAllCredits.Visible = False
    End Sub

    ''' <summary>
    ''' Maps a QSO mode onto one of the three Triple Play groups. CW accepts only "CW"; PHONE
    ''' accepts SSB, AM or FM; DIGI accepts any entry of CheckedDigiMode, or RTTY. For example
    ''' ("PHONE", "CW") gives False, and ("DIGI", "RTTY") gives True even if RTTY is not listed.
    ''' </summary>
    Private Function IsValidModeWas(ByVal modoWas As String, ByVal qsoValue As String) As Boolean

        Dim isValid As Boolean = False
        Try
            If modoWas = "CW" Then
                If qsoValue = "CW" Then isValid = True
            End If

            If modoWas = "PHONE" Then
                If qsoValue = "SSB" Or qsoValue = "AM" Or qsoValue = "FM" Then
                    isValid = True
                End If
            End If

            If modoWas = "DIGI" Then
                ' Items holds every entry of the list, not only the checked ones, so all listed
                ' digital modes count.
                For myKey As Short = 0 To Me.CheckedDigiMode.Items.Count - 1
                    If Me.CheckedDigiMode.Items(myKey) = qsoValue Then
                        isValid = True
                        Exit For
                    End If
                Next
                If isValid = False Then
                    If qsoValue = "RTTY" Then isValid = True
                End If
            End If
        Catch ex As Exception

        End Try

        Return isValid
    End Function


    'aggiorna la griglia (selezioni)
    Private Sub LoopTRIPLE_PLAY_LotW(ByRef ParBand As ClassAward.BandeOM, ByVal ParTable As DataTable, ByVal ParMode As String, ByRef ParTabella As DataTable)
        ' For each grid row, scans every query row for a QSO in that state, in a valid mode for
        ' ParMode, not before the fixed cutoff date and flagged "Y" in lotwqslr. The first such
        ' QSO fills the mode cell in yellow, sets its Tag and stores its log id in the matching
        ' hidden column. The work grows as states times QSOs, and DoEvents runs on every pair to
        ' keep the form responsive.
        Try
            If Not ParTable Is Nothing Then
                For Each rRow As DataGridViewRow In Me.gAW.GridAward.Rows
                    For Each dr As DataRow In ParTable.Rows
                        Application.DoEvents()
                        ' The entity cell holds the trimmed list value, so a WAS field with extra
                        ' spaces will not match.
                        If (dr("WAS").ToString & "") = rRow.Cells("entity").Value.ToString AndAlso
                             IsValidModeWas(ParMode, dr("modo").ToString) AndAlso
                              CDate(dr("data1")) >= #1/1/2009# AndAlso
                               NTV(dr("lotwqslr"), "") = "Y" Then

                            If ParMode = "CW" Then
                                ' A new cell holds Nothing, and in VB Nothing compared with "" as
                                ' strings is equal, so untouched cells count as empty.
                                If rRow.Cells("cw").Value = "" Then
                                    rRow.Cells("cw").Value = dr("callsign").ToString
                                    rRow.Cells("cw").Tag = "Y"
                                    rRow.Cells("cw").Style.BackColor = Color.Yellow
                                    rRow.Cells("cw_id").Value = dr("id").ToString
                                    ' Exit For leaves only the loop over QSOs, so each state gets
                                    ' at most one QSO per mode and the outer loop moves on to the
                                    ' next state.
                                    Exit For
                                End If
                            End If

                            If ParMode = "PHONE" Then
                                If rRow.Cells("phone").Value = "" Then
                                    rRow.Cells("phone").Value = dr("callsign").ToString
                                    rRow.Cells("phone").Tag = "Y"
                                    rRow.Cells("phone").Style.BackColor = Color.Yellow
                                    rRow.Cells("phone_id").Value = dr("id").ToString
                                    Exit For
                                End If
                            End If

                            If ParMode = "DIGI" Then
                                If rRow.Cells("digi").Value = "" Then
                                    rRow.Cells("digi").Value = dr("callsign").ToString
                                    rRow.Cells("digi").Tag = "Y"
                                    rRow.Cells("digi").Style.BackColor = Color.Yellow
                                    rRow.Cells("digi_id").Value = dr("id").ToString
                                    Exit For

                                End If
                            End If

                        End If
                    Next
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same scan as the LotW pass, but with no lotwqslr condition, so any QSO with a valid state,
    ''' mode and date qualifies. It fills only cells that the LotW passes left empty, and marks them
    ''' orange-red, which the summary treats as worked but not confirmed.
    ''' </summary>
    Private Sub LoopTRIPLE_PLAY_QSL(ByRef ParBand As ClassAward.BandeOM, ByVal ParTable As DataTable, ByVal ParMode As String, ByRef ParTabella As DataTable)
        Try
            If Not ParTable Is Nothing Then
                For Each rRow As DataGridViewRow In Me.gAW.GridAward.Rows
                    For Each dr As DataRow In ParTable.Rows
                        Application.DoEvents()
                        If (dr("WAS").ToString & "") = rRow.Cells("entity").Value.ToString AndAlso
                             IsValidModeWas(ParMode, dr("modo").ToString) AndAlso
                              CDate(dr("data1")) >= #1/1/2009# Then
                            If ParMode = "CW" Then
                                If rRow.Cells("cw").Value = "" Then

                                    rRow.Cells("cw").Value = dr("callsign").ToString
                                    rRow.Cells("cw").Tag = "Y"
                                    rRow.Cells("cw").Style.BackColor = Color.OrangeRed
                                    rRow.Cells("cw_id").Value = dr("id").ToString
                                    Exit For

                                End If
                            End If

                            If ParMode = "PHONE" Then
                                If rRow.Cells("phone").Value = "" Then

                                    rRow.Cells("phone").Value = dr("callsign").ToString
                                    rRow.Cells("phone").Tag = "Y"
                                    rRow.Cells("phone").Style.BackColor = Color.OrangeRed
                                    rRow.Cells("phone_id").Value = dr("id").ToString
                                    Exit For

                                End If
                            End If

                            'DIGY (non c'è obbligo di conferma)
                            If ParMode = "DIGI" Then
                                If rRow.Cells("digi").Value = "" Then

                                    rRow.Cells("digi").Value = dr("callsign").ToString
                                    rRow.Cells("digi").Tag = "Y"
                                    rRow.Cells("digi").Style.BackColor = Color.OrangeRed
                                    rRow.Cells("digi_id").Value = dr("id").ToString
                                    Exit For

                                End If
                            End If

                        End If
                    Next
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    'calcola i totali per il TRIPLE PLAY
    Private Sub SummaryTRIPLE_PLAY(ByRef ParBand As ClassAward.BandeOM)

        ' Classifies each state by cell colour: yellow goes to the confirmed table, orange-red to
        ' the unconfirmed one, and both go to the worked table for that mode. Hashtable.Add throws
        ' on a repeated key, so two grid rows with the same entity text end in the Catch before
        ' any InsertAwardInfo call.
        Try
            Dim Stato As String = ""
            Dim ArrOKCW As New Hashtable
            Dim ArrOKPHONE As New Hashtable
            Dim ArrOKDIGI As New Hashtable
            Dim ArrNOKCW As New Hashtable
            Dim ArrNOKPHONE As New Hashtable
            Dim ArrNOKDIGI As New Hashtable
            Dim ArrNONE As New Hashtable
            Dim ArrOK_CW As New Hashtable
            Dim ArrOK_PHONE As New Hashtable
            Dim ArrOK_DIGI As New Hashtable
            Dim ArrRpt As New Hashtable


            Dim Totale As String = ""

            For Each rRow As DataGridViewRow In Me.gAW.GridAward.Rows
                Stato = rRow.Cells("entity").Value.ToString

                ' Example: CW yellow, phone orange-red, digi empty puts the state in ArrOKCW,
                ' ArrOK_CW, ArrNOKPHONE and ArrOK_PHONE, and in ArrRpt as "X1 - X2 - ".
                If rRow.Cells("cw").Value <> "" And rRow.Cells("cw").Style.BackColor = Color.Yellow Then
                    ArrOKCW.Add(Stato, "|" & rRow.Cells("cw").Value)
                    ArrOK_CW.Add(Stato, "|")
                ElseIf rRow.Cells("cw").Value <> "" And rRow.Cells("cw").Style.BackColor = Color.OrangeRed Then
                    ArrNOKCW.Add(Stato, "|" & rRow.Cells("cw").Value)
                    ArrOK_CW.Add(Stato, "|")
                End If

                If rRow.Cells("phone").Value <> "" And rRow.Cells("phone").Style.BackColor = Color.Yellow Then
                    ArrOKPHONE.Add(Stato, "|" & rRow.Cells("phone").Value)
                    ArrOK_PHONE.Add(Stato, "|")
                ElseIf rRow.Cells("phone").Value <> "" And rRow.Cells("phone").Style.BackColor = Color.OrangeRed Then
                    ArrNOKPHONE.Add(Stato, "|" & rRow.Cells("phone").Value)
                    ArrOK_PHONE.Add(Stato, "|")
                End If

                If rRow.Cells("digi").Value <> "" And rRow.Cells("digi").Style.BackColor = Color.Yellow Then
                    ArrOKDIGI.Add(Stato, "|" & rRow.Cells("digi").Value)
                    ArrOK_DIGI.Add(Stato, "|")
                ElseIf rRow.Cells("digi").Value <> "" And rRow.Cells("digi").Style.BackColor = Color.OrangeRed Then
                    ArrNOKDIGI.Add(Stato, "|" & rRow.Cells("digi").Value)
                    ArrOK_DIGI.Add(Stato, "|")
                End If

                'DA CONFERMARE
                If rRow.Cells("cw").Value = "" And rRow.Cells("phone").Value = "" And rRow.Cells("digi").Value = "" Then
                    ArrNONE.Add(Stato, "|")
                Else
                    Totale = rRow.Cells("cw").Value & " - " & rRow.Cells("phone").Value & " - " & rRow.Cells("digi").Value & ""
                    ArrRpt.Add(Stato, "|" & Totale)
                End If

            Next
            ' The worked count is 50 minus the unworked rows, so 3 empty rows give "Worked States
            ' : 47".
            InsertAwardInfo("Worked States : " & 50 - ArrNONE.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TRIPLE_PLAY_WAS, ClassAward.NomiColonne.IDALL, ArrRpt, "", "")
            InsertAwardInfo("States not worked : " & ArrNONE.Count, ClassAward.TipoCalcoloAward.TotNonColl, ClassAward.tipoAward.TRIPLE_PLAY_WAS, ClassAward.NomiColonne.IDALL, ArrNONE, "", "")

            InsertAwardInfo("Worked States (Cw) : " & ArrOK_CW.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TRIPLE_PLAY_WAS, ClassAward.NomiColonne.IDALL, ArrOK_CW, "", "")
            InsertAwardInfo("Worked States (Phone) : " & ArrOK_PHONE.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TRIPLE_PLAY_WAS, ClassAward.NomiColonne.IDALL, ArrOK_PHONE, "", "")
            InsertAwardInfo("Worked States (Digi) : " & ArrOK_DIGI.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TRIPLE_PLAY_WAS, ClassAward.NomiColonne.IDALL, ArrOK_DIGI, "", "")

            InsertAwardInfo("Confirmed States (Cw) : " & ArrOKCW.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TRIPLE_PLAY_WAS, ClassAward.NomiColonne.IDALL, ArrOKCW, "", "")
            InsertAwardInfo("Confirmed States (Phone) : " & ArrOKPHONE.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TRIPLE_PLAY_WAS, ClassAward.NomiColonne.IDALL, ArrOKPHONE, "", "")
            InsertAwardInfo("Confirmed States (Digi) : " & ArrOKDIGI.Count, ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TRIPLE_PLAY_WAS, ClassAward.NomiColonne.IDALL, ArrOKDIGI, "", "")

            ' The score adds the confirmed counts of the three modes out of 3 x 50. For example 40
            ' CW, 35 phone and 20 digital give "95/150"; orange-red cells do not count.
            InsertAwardInfo("Triple Play Score : " & ArrOKCW.Count + ArrOKPHONE.Count + ArrOKDIGI.Count & "/150", ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.TRIPLE_PLAY_WAS, ClassAward.NomiColonne.IDALL, ArrRpt, "@", "")

        Catch ex As Exception

        End Try
    End Sub
#End Region

#End Region

#Region "paging - info"
    ''' <summary>
    ''' Disposing a child removes it from Panel1.Controls, so the loop always takes index 0 and ends
    ''' when the collection is empty. The panel is then collapsed, and TextInfo is rebuilt from the
    ''' first row of the award's directions table.
    ''' </summary>
    Private Sub LoadInfomation()
        Try
            Do While SplitContainer2.Panel1.Controls.Count > 0
                SplitContainer2.Panel1.Controls(0).Dispose()
            Loop
            SplitContainer2.Panel1.Controls.Clear()
            SplitContainer2.Panel1Collapsed = True
            TextInfo.Clear()
            Dim Tab As New DataTable
            Tab = AW.GetAWD_DIRECTIONS(MyAward.ToString)
            If Not Tab Is Nothing Then
                ' An empty table makes Rows(0) throw; the Catch then leaves TextInfo cleared, with
                ' no award text.
                Dim r As DataRow = Tab.Rows(0)
                TextInfo.AppendText("Award Information : " & MyAward.ToString & vbCrLf)
                TextInfo.AppendText(vbCrLf)
                TextInfo.AppendText("Country  : " & vbTab & r("NATION") & vbCrLf)
                TextInfo.AppendText("Sponsor  : " & vbTab & r("SPONSOR") & vbCrLf)
                TextInfo.AppendText("Manager  : " & vbTab & r.Item("MANAGER") & " , " & r.Item("ADDRESS") & " , " & r.Item("ZIP") & " , " & r.Item("TOWN") & " , " & r.Item("COUNTRY") & vbCrLf)
                TextInfo.AppendText(vbCrLf)
                ' The validity dates are optional, so they are printed only when the stored value
                ' parses as a date.
                If IsDate(r.Item("QSO_VALID_FROM")) Then
                    TextInfo.AppendText("Qso valid from :  " & r.Item("QSO_VALID_FROM") & vbCrLf)
                End If
                TextInfo.AppendText(vbCrLf)
                If IsDate(r.Item("WARC_FROM")) Then
                    TextInfo.AppendText("Qso on WARC valid from : " & vbTab & r.Item("WARC_FROM") & vbCrLf)
                End If
                TextInfo.AppendText(vbCrLf)
                ' The INFO value is written as plain text; TextInfo's link detection turns it into
                ' a link, which TextInfo_LinkClicked handles.
                TextInfo.AppendText("Link Internet : " & r.Item("INFO") & vbCrLf)
                TextInfo.AppendText(vbCrLf)
                TextInfo.AppendText("Notes : " & vbTab & r.Item("NOTE") & vbCrLf)
                Tab.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextInfo_LinkClicked(ByVal sender As Object, ByVal e As LinkClickedEventArgs) Handles TextInfo.LinkClicked
        Try
            ' Process.Start hands the clicked link text to the shell, which opens it with the
            ' default handler for its scheme.
            System.Diagnostics.Process.Start(e.LinkText)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "page2 - TOP BAND"
    'ottiene il totale da lista
    Private Sub GetTotalTOPBAND()
        ' Builds a single row of per-band counts from GetTotalTOPLISTonQslYD, plus their sum in
        ' the TOTAL column.
        BeginProcess()
        Try
            Dim strSql As String = String.Empty
            Dim CriteryBand As String = String.Empty
            With Me.gAW.GridAward
                .Columns.Add("10M", "10 Mt")
                .Columns.Add("12M", "12 Mt")
                .Columns.Add("15M", "15 Mt")
                .Columns.Add("17M", "17 Mt")
                .Columns.Add("20M", "20 Mt")
                .Columns.Add("30M", "30 Mt")
                .Columns.Add("40M", "40 Mt")
                .Columns.Add("80M", "80 Mt")
                .Columns.Add("160M", "160 Mt")
                .Columns.Add("total", "TOTAL")
            End With
            Dim TotUS As ClassAward.BandeOM = Me.GetTotalTOPLISTonQslYD()
            Dim TotaleBande As Integer = TotUS.Y10 + TotUS.Y12 + TotUS.Y15 + TotUS.Y17 + TotUS.Y20 + TotUS.Y30 + TotUS.Y40 + TotUS.Y80 + TotUS.Y160
            ' The array order must match the column order added above, because Rows.Add fills the
            ' cells by position.
            Dim MyArray() As String = {CStr(TotUS.Y10), CStr(TotUS.Y12), CStr(TotUS.Y15), CStr(TotUS.Y17), CStr(TotUS.Y20), CStr(TotUS.Y30), CStr(TotUS.Y40),
                                         CStr(TotUS.Y80), CStr(TotUS.Y160), CStr(TotaleBande)}
            gAW.GridAward.Rows.Add(MyArray)

            ' Index 9 is the tenth column, TOTAL, which is highlighted in lime.
            gAW.GridAward.Rows.Item(0).Cells(9).Style.BackColor = Color.Lime

        Catch ex As Exception

        End Try
        EndProcess()
        Me.TabControl1.SelectedTab = Me.TabLista
        ' The information panel is collapsed, so the grid tab shows on its own.
        Me.SplitContainer2.Panel1Collapsed = True
    End Sub
#End Region

End Class
