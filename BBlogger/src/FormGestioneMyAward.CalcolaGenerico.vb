' Builds a custom-award report. It queries the log for QSOs that carry a reference of the selected
' award, keeps one grid row per reference, colours and counts each row by confirmation state, and
' then adds summary boxes. CalcolaGenericoAward creates the grid columns, gets its SQL from
' GetQueryCUSTOM, and passes the same rows, the shared BandeOM counters and the shared reference
' table to the LoopCUSTOMER methods in a fixed order. The loops share that table, so the first
' loop to store a reference decides its colour and the counter it adds to. Later loops skip that
' reference. InsertAwardInfo then turns the totals into clickable info boxes.
Partial Public Class FormGestioneMyAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a filter on the prop column from the items in CheckProp. Any exception is swallowed
    ''' and the text built so far is returned.
    ''' </summary>
    Private Function GetPropCritery() As String

        Dim Criteri As String = String.Empty

        Try
            ' Exclude mode: checked items are ANDed as prop<>'x', and unchecked items are ORed as
            ' prop='y'. For example, with A checked and B unchecked the result is (prop<>'A') and
            ' (prop='B' or  prop<>'').
            If CheckPropExclude.Checked Then

                Dim StringaSI As String = ""
                Dim StringaNO As String = ""

                For i As Int16 = 0 To CheckProp.Items.Count - 1

                    If CheckProp.GetItemChecked(i) Then
                        StringaSI += "prop<>'" & CheckProp.Items.Item(i) & "' and "
                    Else
                        StringaNO += "prop='" & CheckProp.Items.Item(i) & "' or "
                    End If
                Next

                ' Appending prop<>'' means the text no longer ends in " or ", so the trim of
                ' StringaNO below only applies when this line did not run.
                If StringaNO <> "" Then StringaNO = StringaNO & " prop<>''"

                ' Removes the trailing " and " (5 characters) left by the last checked item.
                If StringaSI.EndsWith(" and ") Then StringaSI = StringaSI.Substring(0, StringaSI.Length - 5)

                If StringaNO.EndsWith(" or ") Then StringaNO = StringaNO.Substring(0, StringaNO.Length - 4)

                Criteri = "(" & StringaSI & ")"
                If StringaNO <> "" Then

                    Criteri = Criteri & " and (" & StringaNO & ")"

                End If

            Else

                ' Include mode: only checked items are ORed and the group is wrapped in
                ' parentheses. With nothing checked, Criteri stays empty and the result is an
                ' empty string.
                For i As Int16 = 0 To CheckProp.Items.Count - 1

                    If CheckProp.GetItemChecked(i) Then
                        Criteri = Criteri & "prop='" & CheckProp.Items.Item(i) & "' or "

                    End If
                Next

                If Criteri.EndsWith(" or ") Then

                    Criteri = "(" & Criteri.Substring(0, Criteri.Length - 4) & ")"

                End If

            End If

        Catch Eca As Exception

        End Try

        Return Criteri

    End Function
    ''' <summary>
    ''' Adds one summary box to FlowAward. Boxes appear in call order. Each box receives the grid,
    ''' the award type, the calculation kind and the column, and its ButtonClick is routed to
    ''' AddToListSummary.
    ''' </summary>
    Private Sub InsertAwardInfo(ByVal Testo As String, ByVal TipoC As ClassAward.TipoCalcoloAward, ByVal TipoA As ClassAward.tipoAward, ByVal TipoColonna As ClassAward.NomiColonne,
                                Optional ByVal partable As Hashtable = Nothing, Optional ByVal nTestoLotw As String = "", Optional ByVal nContinent As String = "")

        Dim MyLabel As UCinfoaward
        MyLabel = New UCinfoaward(TipoC, TipoColonna, gAW.GridAward, TipoA, partable, nTestoLotw, nContinent)

        MyLabel.Lbl.Text = Testo

        AddHandler MyLabel.ButtonClick, AddressOf Me.AddToListSummary
        FlowAward.Controls.Add(MyLabel)

    End Sub
    ''' <summary>
    ''' Runs the whole custom-award calculation between BeginProcess and EndProcess. If an exception
    ''' reaches the outer Catch, EndProcess still runs and the sub exits before any summary box is
    ''' added.
    ''' </summary>
    Private Sub CalcolaGenericoAward()

        BeginProcess()

        Dim BandeOM As New ClassAward.BandeOM

        Try

            ' The LoopCUSTOMER methods fill cells by index 0 to 7, so the column order here must
            ' match theirs: id (hidden), date, time, callsign, band, mode, reference and
            ' description.
            With gAW.GridAward


                Call .Columns.Add("id", "ID")

                Call .Columns.Add("data1", "QSO DATE (DD-MM-YYYY)")
                Call .Columns.Add("data2", "TIME UTC")
                Call .Columns.Add("callsign", "CALLSIGN")
                Call .Columns.Add("banda", "BAND")
                Call .Columns.Add("modo", "MODE")

                Call .Columns.Add("ref", "REFERENCE")
                Call .Columns.Add("descr", "DESCRIPTION")

                .Columns(0).Visible = False

                ' data1 and data2 both come from datautc. Sorting the time column alone would
                ' order times across different days, so it is left unsortable.
                .Columns("data2").SortMode = DataGridViewColumnSortMode.NotSortable

            End With


            Dim myquery As String = GetQueryCUSTOM()

            Dim dt As New DataTable
            ' Holds one row per reference already placed in the grid: R is the reference, C the
            ' callsign and B the band. Every loop looks up R here before adding a grid row, so
            ' each reference appears once.
            Dim tabella As New DataTable

            tabella.Columns.Add("R", GetType(String))
            tabella.Columns.Add("C", GetType(String))
            tabella.Columns.Add("B", GetType(String))


            BBL.GetTableAwardInLog(myquery, dt, False)

            If Not dt Is Nothing Then

                ' Credited references (awd_grant "A") are claimed first, so they always show in
                ' cyan and count as credited, whatever the other options say.
                LoopCUSTOMERcredited(BandeOM, dt, tabella)

                ' The order inside each branch sets precedence. With OptOnlyLotw, LotW claims
                ' references first in yellow as confirmed, and paper or direct QSLs then claim the
                ' rest in OrangeRed as unconfirmed. With OptLotwAndQsl the paper loop runs first
                ' in LightGreen.
                If OptOnlyQsl.Checked() Then

                    LoopCUSTOMER_YD(BandeOM, dt, tabella, Color.LightGreen)

                ElseIf OptOnlyLotw.Checked() Then

                    LoopCUSTOMERlotW(BandeOM, dt, tabella)

                    LoopCUSTOMER_YD(BandeOM, dt, tabella, Color.OrangeRed)

                ElseIf OptOnlyeQsl.Checked Then

                    LoopCUSTOMER_Eqsl(BandeOM, dt, tabella)

                    LoopCUSTOMER_YD(BandeOM, dt, tabella, Color.OrangeRed)


                ElseIf OptLotwAndQsl.Checked Then

                    LoopCUSTOMER_YD(BandeOM, dt, tabella, Color.LightGreen)

                    LoopCUSTOMERlotW(BandeOM, dt, tabella)


                ElseIf OpteQslAndQsl.Checked Then

                    LoopCUSTOMER_YD(BandeOM, dt, tabella, Color.LightGreen)

                    LoopCUSTOMER_Eqsl(BandeOM, dt, tabella)

                ElseIf Opt_Low_Qsl_EQsl.Checked Then

                    LoopCUSTOMER_YD(BandeOM, dt, tabella, Color.LightGreen)

                    LoopCUSTOMERlotW(BandeOM, dt, tabella)

                    LoopCUSTOMER_Eqsl(BandeOM, dt, tabella)


                End If

                ' Runs after every branch and claims the still-unclaimed references whose qslr is
                ' N or I. References matching none of the loops never reach the grid.
                LoopCUSTOMER_N(BandeOM, dt, tabella)

                Call dt.Dispose()

            End If

            ' NAAcc counts grid rows added by the non-credited loops. This line keeps the
            ' displayed value from going below zero.
            If BandeOM.NAAcc < 0 Then BandeOM.NAAcc = 0

            gAW.GridAward.Sort(gAW.GridAward.Columns("ref"), System.ComponentModel.ListSortDirection.Ascending)

        Catch EG As Exception

            MsgBox(EG.Message, MsgBoxStyle.Critical)
            EndProcess()
            Exit Sub

        End Try

        ' MORE STATISTICS

        InsertAwardInfo(BBL.GetResource("Str_RefCollegate") & " : " & Convert.ToInt16(BandeOM.TotQslY + BandeOM.TotQslN), ClassAward.TipoCalcoloAward.TotColl, ClassAward.tipoAward.CUSTOMIZE, ClassAward.NomiColonne.IDALL)
        InsertAwardInfo(BBL.GetResource("Str_RefConfermate") & " : " & Convert.ToInt16(BandeOM.TotQslY), ClassAward.TipoCalcoloAward.TotQslY, ClassAward.tipoAward.CUSTOMIZE, ClassAward.NomiColonne.IDALL)
        InsertAwardInfo(BBL.GetResource("Str_RefNonConfermate") & " : " & Convert.ToInt16(BandeOM.TotQslN), ClassAward.TipoCalcoloAward.TotQslN, ClassAward.tipoAward.CUSTOMIZE, ClassAward.NomiColonne.IDALL)


        ' Example: R1 is granted and confirmed on paper, R2 has qslr Y under OptOnlyQsl, and R3
        ' has qslr N. That gives TotQslAcc 1, NAAcc 2, TotQslY 2 and TotQslN 1.
        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & BandeOM.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslAcc, ClassAward.tipoAward.CUSTOMIZE, ClassAward.NomiColonne.IDALL)
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditate") & " : " & BandeOM.NAAcc, ClassAward.TipoCalcoloAward.TotQslNotAcc, ClassAward.tipoAward.CUSTOMIZE, ClassAward.NomiColonne.IDALL)

        EndProcess()

        ' After the calculation the view switches to the list tab. Its two columns and the credit
        ' buttons are set up for the summary that AddToListSummary fills.
        TabControl1.SelectedTab = TabLista
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)
        BtnSetAllCredits.Visible = True
        BtnResetCredit.Visible = True

    End Sub
    ''' <summary>
    ''' Returns an empty string unless band, mode and continent criteria are all non-empty.
    ''' Otherwise it returns a SELECT of the current log's QSOs for the award named in CmbAward.
    ''' </summary>
    Private Function GetQueryCUSTOM() As String

        Dim mySql As String = String.Empty

        Dim SQLband As String = GetBandCritery()

        Dim SQLmode As String = GetModeCritery()

        Dim SQLcontinent As String = GetContinentCriteryLog()

        If SQLband <> "" And SQLmode <> "" And SQLcontinent <> "" Then

            mySql = "select mylog.id,mylog.datautc as data1,mylog.datautc as data2,"
            mySql += "mylog.callsign,mylog.banda,mylog.modo,"
            mySql += "mylog.qth,mylog.qslr,L.awd_ref,L.awd_grant"

            ' eqslr and lotwqslr are selected only when OptOnlyQsl is not checked. The code that
            ' reads those columns runs only in that case.
            If OptOnlyQsl.Checked Then

                ' The WHERE test on L.awd_name below drops QSO rows that have no matching
                ' LogMYAWARDS record, even though the join is a LEFT JOIN.
                mySql += " FROM mylog LEFT JOIN LogMYAWARDS L ON l.idqso=mylog.id"

            Else

                mySql += ",eqsl.eqslr,eqsl.lotwqslr"

                mySql += " FROM (mylog LEFT JOIN LogMYAWARDS L ON l.idqso=mylog.id)"
                mySql += " LEFT JOIN EQSL ON EQSL.EID=MYLOG.ID"

            End If

            mySql += " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            mySql += " mylog.LOGNAME=" & CTsql(VistaLogOM.LOGNAME)

            mySql += " AND " & SQLcontinent
            mySql += " AND " & SQLband
            mySql += " AND " & SQLmode

            mySql += " AND L.awd_name=" & CTsql(CmbAward.Text)

            ' The date criteria are appended with no separator, so GetDateCritery has to return
            ' either an empty string or text that starts with its own connector.
            mySql += GetDateCritery()

            ' Ascending time order means the earliest qualifying QSO is the one that represents
            ' each reference in the grid.
            mySql += " ORDER BY datautc ASC"

        End If

        GetQueryCUSTOM = mySql

    End Function
    ''' <summary>
    ''' Adds a cyan row for each reference that has a granted record (awd_grant "A") and is not yet
    ''' in ParTabella. It counts the row as credited and, through QsoIsConfirmed, as confirmed or
    ''' not confirmed under the selected option.
    ''' </summary>
    Private Sub LoopCUSTOMERcredited(ByRef ParBand As ClassAward.BandeOM, ByVal ParTable As DataTable, ByRef ParTabella As DataTable)

        Dim MyRIF As String = ""

        Try

            If ParTable Is Nothing Then Exit Sub

            ' DoEvents keeps the form responsive while a large result set is walked row by row.
            For Each myrowdata As DataRow In ParTable.Rows

                Application.DoEvents()

                Dim REFER As DataRow

                ' Concatenating with "" makes a null field compare as an empty string instead of
                ' failing.
                If myrowdata("awd_grant") & "" = "A" Then

                    ' Builds a DataTable.Select filter on column R. An empty array from Select
                    ' means the reference has not been claimed yet.
                    MyRIF = "R=" & CTsql(myrowdata("awd_ref").ToString & "") & ""

                    If ParTabella.Select(MyRIF).Length = 0 Then

                        Dim myrowinfo As New DataGridViewRow
                        myrowinfo.CreateCells(gAW.GridAward)

                        myrowinfo.Cells(0).Value = myrowdata("id").ToString
                        myrowinfo.Cells(1).Value = CDate(myrowdata("data1")).ToString("dd-MM-yyyy")
                        myrowinfo.Cells(2).Value = CDate(myrowdata("data2")).ToString("HH:mm")
                        myrowinfo.Cells(3).Value = myrowdata("callsign").ToString

                        If QsoIsConfirmed(myrowdata) Then

                            ' The "Y" tag on the callsign cell drives the counter choice below. An
                            ' untagged cell counts as not confirmed.
                            myrowinfo.Cells(3).Tag = "Y"

                        End If

                        myrowinfo.Cells(4).Value = myrowdata("banda").ToString
                        myrowinfo.Cells(5).Value = myrowdata("modo").ToString

                        myrowinfo.Cells(6).Value = myrowdata("awd_ref").ToString
                        myrowinfo.Cells(7).Value = BBL.GetDescriptionMyAward(CmbAward.Text, myrowdata("awd_ref").ToString)

                        myrowinfo.Cells(3).Style.BackColor = Color.Cyan

                        gAW.GridAward.Rows.Add(myrowinfo)

                        REFER = ParTabella.NewRow

                        REFER("R") = myrowdata("awd_ref").ToString
                        REFER("C") = myrowdata("callsign").ToString
                        REFER("B") = myrowdata("banda").ToString

                        ParTabella.Rows.Add(REFER)

                        If myrowinfo.Cells(3).Tag = "Y" Then

                            ParBand.TotQslY += 1

                        Else

                            ParBand.TotQslN += 1

                        End If


                        ParBand.TotQslAcc += 1

                    End If

                End If

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally

        End Try


    End Sub

    ''' <summary>
    ''' Claims unclaimed references whose LotW flag is Y. Each one becomes a yellow row that counts
    ''' as confirmed and adds one to NAAcc.
    ''' </summary>
    Private Sub LoopCUSTOMERlotW(ByRef ParBand As ClassAward.BandeOM, ByVal ParTable As DataTable, ByRef ParTabella As DataTable)

        Dim MyRIF As String = ""
        Dim ExistInTable As Boolean = False

        Try

            If ParTable Is Nothing Then Exit Sub

            For Each myrowdata As DataRow In ParTable.Rows

                Application.DoEvents()

                Dim REFER As DataRow

                ExistInTable = False

                ' NTV supplies "" for the flag before the comparison, which keeps null flags from
                ' matching.
                If NTV(myrowdata("lotwqslr"), "") = "Y" Then

                    MyRIF = "R=" & CTsql(myrowdata("awd_ref").ToString & "") & ""

                    If ParTabella.Select(MyRIF).Length > 0 Then

                        ExistInTable = True

                    End If

                    If ExistInTable = False Then


                        Dim myrowinfo As New DataGridViewRow
                        myrowinfo.CreateCells(gAW.GridAward)

                        myrowinfo.Cells(0).Value = myrowdata("id").ToString
                        myrowinfo.Cells(1).Value = CDate(myrowdata("data1")).ToString("dd-MM-yyyy")
                        myrowinfo.Cells(2).Value = CDate(myrowdata("data2")).ToString("HH:mm")
                        myrowinfo.Cells(3).Value = myrowdata("callsign").ToString
                        myrowinfo.Cells(3).Tag = "Y"
                        myrowinfo.Cells(4).Value = myrowdata("banda").ToString
                        myrowinfo.Cells(5).Value = myrowdata("modo").ToString

                        myrowinfo.Cells(6).Value = myrowdata("awd_ref").ToString
                        myrowinfo.Cells(7).Value = BBL.GetDescriptionMyAward(CmbAward.Text, myrowdata("awd_ref").ToString)

                        myrowinfo.Cells(3).Style.BackColor = Color.Yellow

                        gAW.GridAward.Rows.Add(myrowinfo)

                        REFER = ParTabella.NewRow

                        REFER("R") = myrowdata("awd_ref").ToString
                        REFER("C") = myrowdata("callsign").ToString
                        REFER("B") = myrowdata("banda").ToString

                        ParTabella.Rows.Add(REFER)

                        ParBand.TotQslY += 1

                        myrowinfo.Cells(3).Tag = "Y"
                        ParBand.NAAcc += 1


                    End If

                End If

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Claims unclaimed references whose qslr is Y or D. The colour passed in also sets the
    ''' meaning: LightGreen rows are tagged Y and counted as confirmed, and any other colour tags N
    ''' and counts as unconfirmed. Both paths add one to NAAcc.
    ''' </summary>
    Private Sub LoopCUSTOMER_YD(ByRef ParBand As ClassAward.BandeOM, ByVal ParTable As DataTable, ByRef ParTabella As DataTable, parcolor As Color)

        Dim MyRIF As String = ""

        Try

            If ParTable Is Nothing Then Exit Sub

            For Each myrowdata As DataRow In ParTable.Rows

                Application.DoEvents()

                Dim REFER As DataRow

                If myrowdata("qslr") & "" = "Y" Or myrowdata("qslr") & "" = "D" Then

                    MyRIF = "R=" & CTsql(myrowdata("awd_ref").ToString & "") & ""

                    If ParTabella.Select(MyRIF).Length = 0 Then

                        Dim myrowinfo As New DataGridViewRow
                        myrowinfo.CreateCells(gAW.GridAward)

                        myrowinfo.Cells(0).Value = myrowdata("id").ToString
                        myrowinfo.Cells(1).Value = CDate(myrowdata("data1")).ToString("dd-MM-yyyy")
                        myrowinfo.Cells(2).Value = CDate(myrowdata("data2")).ToString("HH:mm")

                        myrowinfo.Cells(3).Value = myrowdata("callsign").ToString
                        myrowinfo.Cells(4).Value = myrowdata("banda").ToString
                        myrowinfo.Cells(5).Value = myrowdata("modo").ToString

                        myrowinfo.Cells(6).Value = myrowdata("awd_ref").ToString
                        myrowinfo.Cells(7).Value = BBL.GetDescriptionMyAward(CmbAward.Text, myrowdata("awd_ref").ToString)

                        myrowinfo.Cells(3).Style.BackColor = parcolor

                        gAW.GridAward.Rows.Add(myrowinfo)

                        REFER = ParTabella.NewRow

                        REFER("R") = myrowdata("awd_ref").ToString
                        REFER("C") = myrowdata("callsign").ToString
                        REFER("B") = myrowdata("banda").ToString

                        ParTabella.Rows.Add(REFER)

                        ' Callers pass LightGreen when paper QSLs count toward the selected option
                        ' and OrangeRed when they do not. For example, under OptOnlyeQsl a QSO
                        ' with qslr D lands here as unconfirmed.
                        If parcolor = Color.LightGreen Then

                            ParBand.TotQslY += 1
                            ParBand.NAAcc += 1

                            myrowinfo.Cells(3).Tag = "Y"

                        Else

                            myrowinfo.Cells(3).Tag = "N"
                            ParBand.TotQslN += 1
                            ParBand.NAAcc += 1

                        End If

                    End If

                End If

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Claims unclaimed references whose eQSL flag is Y. Each one becomes a yellow row counted as
    ''' confirmed and in NAAcc. The eqslr column exists only in the non-OptOnlyQsl query, which is
    ''' the only case where this loop is called.
    ''' </summary>
    Private Sub LoopCUSTOMER_Eqsl(ByRef ParBand As ClassAward.BandeOM, ByVal ParTable As DataTable, ByRef ParTabella As DataTable)

        Dim MyRIF As String = ""

        Try

            If ParTable Is Nothing Then Exit Sub

            For Each myrowdata As DataRow In ParTable.Rows

                Application.DoEvents()

                Dim REFER As DataRow

                If myrowdata("eqslr") & "" = "Y" Then

                    MyRIF = "R=" & CTsql(myrowdata("awd_ref").ToString & "") & ""

                    If ParTabella.Select(MyRIF).Length = 0 Then

                        Dim myrowinfo As New DataGridViewRow
                        myrowinfo.CreateCells(gAW.GridAward)

                        myrowinfo.Cells(0).Value = myrowdata("id").ToString
                        myrowinfo.Cells(1).Value = CDate(myrowdata("data1")).ToString("dd-MM-yyyy")
                        myrowinfo.Cells(2).Value = CDate(myrowdata("data2")).ToString("HH:mm")

                        myrowinfo.Cells(3).Value = myrowdata("callsign").ToString
                        myrowinfo.Cells(4).Value = myrowdata("banda").ToString
                        myrowinfo.Cells(5).Value = myrowdata("modo").ToString

                        myrowinfo.Cells(6).Value = myrowdata("awd_ref").ToString
                        myrowinfo.Cells(7).Value = BBL.GetDescriptionMyAward(CmbAward.Text, myrowdata("awd_ref").ToString)

                        myrowinfo.Cells(3).Style.BackColor = Color.Yellow

                        gAW.GridAward.Rows.Add(myrowinfo)

                        REFER = ParTabella.NewRow

                        REFER("R") = myrowdata("awd_ref").ToString
                        REFER("C") = myrowdata("callsign").ToString
                        REFER("B") = myrowdata("banda").ToString

                        ParTabella.Rows.Add(REFER)

                        ParBand.TotQslY += 1
                        ParBand.NAAcc += 1

                        myrowinfo.Cells(3).Tag = "Y"

                    End If

                End If

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally

        End Try


    End Sub

    ''' <summary>
    ''' Catch-all pass for references still unclaimed whose qslr is N or I. These become OrangeRed
    ''' rows tagged N and are counted as unconfirmed and in NAAcc.
    ''' </summary>
    Private Sub LoopCUSTOMER_N(ByRef ParBand As ClassAward.BandeOM, ByVal ParTable As DataTable, ByRef ParTabella As DataTable)

        Dim MyRIF As String = ""

        Try

            If ParTable Is Nothing Then Exit Sub

            For Each myrowdata As DataRow In ParTable.Rows

                Application.DoEvents()

                Dim REFER As DataRow

                If myrowdata("qslr") = "N" Or myrowdata("qslr") = "I" Then

                    MyRIF = "R=" & CTsql(myrowdata("awd_ref").ToString & "") & ""

                    If ParTabella.Select(MyRIF).Length = 0 Then

                        Dim myrowinfo As New DataGridViewRow

                        myrowinfo.CreateCells(gAW.GridAward)

                        myrowinfo.Cells(0).Value = myrowdata("id").ToString
                        myrowinfo.Cells(1).Value = CDate(myrowdata("data1")).ToString("dd-MM-yyyy")
                        myrowinfo.Cells(2).Value = CDate(myrowdata("data2")).ToString("HH:mm")

                        myrowinfo.Cells(3).Value = myrowdata("callsign").ToString

                        myrowinfo.Cells(3).Tag = "N"

                        myrowinfo.Cells(4).Value = myrowdata("banda").ToString
                        myrowinfo.Cells(5).Value = myrowdata("modo").ToString

                        myrowinfo.Cells(6).Value = myrowdata("awd_ref").ToString
                        myrowinfo.Cells(7).Value = BBL.GetDescriptionMyAward(CmbAward.Text, myrowdata("awd_ref").ToString)

                        myrowinfo.Cells(3).Style.BackColor = Color.OrangeRed

                        gAW.GridAward.Rows.Add(myrowinfo)

                        REFER = ParTabella.NewRow

                        REFER("R") = myrowdata("awd_ref").ToString
                        REFER("C") = myrowdata("callsign").ToString
                        REFER("B") = myrowdata("banda").ToString

                        ParTabella.Rows.Add(REFER)

                        ParBand.NAAcc += 1

                        ParBand.TotQslN += 1

                    End If

                End If

            Next


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally

        End Try


    End Sub
    ' CONTROLLA SE IN BASE AL CRITERIO SELEZIONATO SIA CONFERMATO O MENO
    Private Function QsoIsConfirmed(ByVal ParRow As DataRow) As Boolean

        ' Each option accepts its own set of confirmation fields, and a match on any of them gives
        ' True. For example, under OptLotwAndQsl a row with lotwqslr "N" and qslr "D" returns
        ' True. An exception, such as a missing column, leaves the result False.
        Dim Tornavalore As Boolean = False

        Try

            If OptOnlyQsl.Checked() Then

                If ParRow("qslr") & "" = "Y" Or ParRow("qslr") & "" = "D" Then

                    Tornavalore = True

                End If

            ElseIf OptOnlyeQsl.Checked Then

                If ParRow("eqslr") & "" = "Y" Then

                    Tornavalore = True

                End If

            ElseIf OpteQslAndQsl.Checked Then

                If ParRow("eqslr") & "" = "Y" Then

                    Tornavalore = True

                End If

                If ParRow("qslr") & "" = "Y" Or ParRow("qslr") & "" = "D" Then

                    Tornavalore = True

                End If

            ElseIf OptOnlyLotw.Checked Then

                If ParRow("lotwqslr") & "" = "Y" Then

                    Tornavalore = True

                End If

            ElseIf OptLotwAndQsl.Checked Then

                If ParRow("lotwqslr") & "" = "Y" Then

                    Tornavalore = True

                End If

                If ParRow("qslr") & "" = "Y" Or ParRow("qslr") & "" = "D" Then

                    Tornavalore = True

                End If

            ElseIf Opt_Low_Qsl_EQsl.Checked Then

                ' With OptOnlyQsl none of these branches reads eqslr or lotwqslr, which matches
                ' the narrower query used for that option.
                If ParRow("lotwqslr") & "" = "Y" Or ParRow("eqslr") & "" = "Y" Then

                    Tornavalore = True

                End If

                If ParRow("qslr") & "" = "Y" Or ParRow("qslr") & "" = "D" Then

                    Tornavalore = True

                End If

            End If

        Catch ex As Exception

        End Try

        Return Tornavalore

    End Function
    ''' <summary>
    ''' Creates the same eight columns, in the same order, that CalcolaGenericoAward creates, so
    ''' rows built by index fit this grid as well. Unlike CalcolaGenericoAward, it leaves the time
    ''' column sortable.
    ''' </summary>
    Private Sub CreaColonne_WFF()

        With gAW.GridAward


            Call .Columns.Add("id", "ID")

            Call .Columns.Add("data1", "QSO DATE (DD-MM-YYYY)")
            Call .Columns.Add("data2", "TIME UTC")
            Call .Columns.Add("callsign", "CALLSIGN")
            Call .Columns.Add("banda", "BAND")
            Call .Columns.Add("modo", "MODE")

            Call .Columns.Add("ref", "REFERENCE")
            Call .Columns.Add("descr", "DESCRIPTION")

            .Columns(0).Visible = False


        End With

    End Sub

End Class
