' Fills the award grid gAW.GridAward from a table of logged contacts. LoopCUSTOMERlotW takes rows
' confirmed through LoTW, and LoopCUSTOMER_YD takes rows whose QSL status is "Y" or "D". Both
' methods use ParTabella as a running record of the reference (R), callsign (C) and band (B) of
' every row already listed. Each row they add goes into that table, so a later call that gets the
' same ParTabella sees those rows as already taken. Both also update the ParBand counters and
' ParcountRefNotUniqueY, which the caller passes by reference and which keep growing across calls.
Partial Public Class FormGestioneAward
    Inherits Form

    ''' <summary>
    ''' Caricamento Lotw App Qrg
    ''' </summary>
    Private Sub LoopCUSTOMERlotW(ByRef ParBand As ClassAward.BandeOM, ParReference As String, ParValUnico As Short,
                                 ParTable As DataTable, ByRef ParcountRefNotUniqueY As Short, ParDateValidity As DateTime, ByRef ParTabella As DataTable,
                                 Optional tabelelUsa As DataTable = Nothing)
        ' Walks ParTable and adds LoTW-confirmed contacts ("lotwqslr" = "Y") that pass the award's
        ' reference rules and the validity date. A row that throws is skipped and counted;
        ' the count is shown after the walk.
        Try
            Dim zona As Short = 0
            Dim sFiltro As String = ""
            Dim ss As String = ""

            ' Set to True when ParTabella shows the reference is already used up for this award's
            ' rule. The row is then skipped, and neither the grid nor any counter changes.
            Dim breakbandRef As Boolean = False
            Dim rifr As DataRow
            Dim myOwnCallbook As String = ""
            ' Counts rows whose processing threw, for example when data1 or data2 cannot be read
            ' as a date.
            Dim righeScartate As Integer = 0

            ' Filled only for USA_CA. For other awards it stays Nothing and is never read, because
            ' every use of it is inside a USA_CA test.
            Dim ListDomanda As ArrayList = Nothing
            If MyAward = ClassAward.tipoAward.USA_CA Then
                ListDomanda = AW.ListUserEQSLAG()
            End If

            If ParTable IsNot Nothing Then
                For Each r1 As DataRow In ParTable.Rows
                    Try
                    ' Runs once per row so the form keeps handling events during a long walk.
                    Application.DoEvents()
                    '-- estrae tutti i lotw Y
                    breakbandRef = False ' se la reference è stata già confermata salta riga
                    myOwnCallbook = ""

                    If MyAward = ClassAward.tipoAward.WALA Then
                        ' WALA recomputes ParValUnico per row from the zone in the first two
                        ' characters of the reference, and Val gives 0 for non-digits. A reference
                        ' shorter than two characters is read whole.
                        ' ParValUnico is ByVal, so the caller's value is unchanged.
                        zona = Val(Strings.Left(r1(ParReference).ToString, 2))
                        ParValUnico = GetParUniqueWALA(zona)
                    End If

                    If r1("lotwqslr") & "" = "Y" Then
                        If MyAward = ClassAward.tipoAward.USA_CA Then
                            ' For USA_CA, the row's callsign goes through
                            ' BBL.GetOwnCallforCallbook. A row whose result is not in ListDomanda
                            ' is skipped before any reference or date check.
                            myOwnCallbook = BBL.GetOwnCallforCallbook(r1("callsign"))
                            If Not ListDomanda.Contains(myOwnCallbook) Then
                                Continue For
                            End If
                        End If

                        ' cerca reference 
                        sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                        ' ParTabella is checked before the date test, so rows earlier than
                        ' ParDateValidity never reach it. A reference counts as taken only once an
                        ' earlier row that passed every test has been added.
                        If ParTabella.Select(sFiltro).Length > 0 Then
                            ' ParValUnico = 0 means one confirmation per reference, so any earlier
                            ' row for this reference is enough to skip this one.
                            If ParValUnico = 0 Then ' sta cercando qsl
                                breakbandRef = True
                            Else
                                ' Otherwise ParValUnico is a per-reference limit. Each award below
                                ' adds its own duplicate test, and all of them also cap the total
                                ' number of rows for the reference.
                                Select Case MyAward
                                    Case ClassAward.tipoAward.WABP
                                        ' per wabp essendo differente per banda cerca anche il numero della banda
                                        If VistaLogOM.WAC = "EU" Then
                                            ' In the WABP branch when VistaLogOM.WAC is "EU", the
                                            ' band test is an equality. For example, with
                                            ' ParValUnico = 2 and one earlier row of the same
                                            ' reference on this band, the row is skipped. With
                                            ' zero rows on this band it goes on to the total cap.
                                            sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString()) & " and B='" & r1("banda").ToString & "'")
                                            If ParTabella.Select(sFiltro).Length = ParValUnico - 1 Then
                                                breakbandRef = True
                                            End If
                                            If breakbandRef = False Then
                                                sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                                ' The total cap skips the row when the reference
                                                ' already has ParValUnico rows. For example, with
                                                ' ParValUnico = 3 and 3 rows, 3 > 2 skips it; with 2
                                                ' rows it passes.
                                                If ParTabella.Select(sFiltro).Length > ParValUnico - 1 Then
                                                    breakbandRef = True
                                                End If
                                            End If
                                        Else
                                            sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                            If ParTabella.Select(sFiltro).Length > ParValUnico - 1 Then
                                                breakbandRef = True
                                            End If
                                        End If
                                    Case ClassAward.tipoAward.WASA
                                        ' WASA allows a reference only once per band. Any earlier
                                        ' row with the same reference and band skips the row,
                                        ' whatever the limit.
                                        sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString()) & " and B='" & r1("banda").ToString & "'")
                                        If ParTabella.Select(sFiltro).Length > 0 Then
                                            breakbandRef = True
                                        End If
                                        If breakbandRef = False Then
                                            sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                            If ParTabella.Select(sFiltro).Length > ParValUnico - 1 Then
                                                breakbandRef = True
                                            End If
                                        End If
                                    Case ClassAward.tipoAward.POLSKA,
                                         ClassAward.tipoAward.WALA
                                        ' POLSKA and WALA allow a reference only once per
                                        ' callsign. A second contact with the same station for the
                                        ' same reference is skipped before the total cap is
                                        ' checked.
                                        sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString()) & " and C='" & r1("callsign").ToString & "'")
                                        If ParTabella.Select(sFiltro).Length > 0 Then
                                            breakbandRef = True
                                        End If
                                        If breakbandRef = False Then
                                            sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                            If ParTabella.Select(sFiltro).Length > ParValUnico - 1 Then
                                                breakbandRef = True
                                            End If
                                        End If
                                    Case Else
                                        ' All other awards use only the total cap: at most
                                        ' ParValUnico rows per reference.
                                        sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                        If ParTabella.Select(sFiltro).Length > ParValUnico - 1 Then
                                            breakbandRef = True
                                        End If
                                End Select
                            End If
                        End If


                        ' cerca data validità
                        If breakbandRef = False Then
                            ' Only contacts on or after ParDateValidity are listed or counted. A
                            ' data1 value that cannot be converted throws, and the row ends up in
                            ' righeScartate.
                            If CDate(r1("data1")) >= ParDateValidity Then
                                Dim rr As New DataGridViewRow
                                ' CreateCells takes the column layout from GridAward, so the cell
                                ' indexes below must match that grid's columns. Column 0 is the
                                ' row id, 1 and 2 are date and time, 3 to 5 are callsign, band and
                                ' mode, 6 is the reference, and 7 to 8 are award-specific.
                                rr.CreateCells(Me.gAW.GridAward)
                                rr.Cells(0).Value = r1("id").ToString()
                                ' The date comes from data1 and the time from data2, each
                                ' formatted on its own.
                                rr.Cells(1).Value = CDate((r1("data1"))).ToString("dd-MM-yyyy")
                                rr.Cells(2).Value = CDate((r1("data2"))).ToString("HH:mm")
                                rr.Cells(3).Value = r1("callsign").ToString()
                                rr.Cells(4).Value = r1("banda").ToString()
                                rr.Cells(5).Value = r1("modo").ToString()
                                If MyAward = ClassAward.tipoAward.USA_CA Then
                                    ' For USA_CA, each dash in the stored reference is shown as a
                                    ' comma.
                                    rr.Cells(6).Value = r1(ParReference).ToString.Replace("-", ",")
                                Else
                                    rr.Cells(6).Value = r1(ParReference).ToString
                                End If


                                Select Case MyAward
                                    Case ClassAward.tipoAward.CDM
                                        rr.Cells(7).Value = (BBL.ObjDxcc.GetDxccPrefixOnCode(r1("codedxcc")))
                                    Case ClassAward.tipoAward.USA_CA
                                        ' GetStateFromContea returns text split at the first ";".
                                        ' Text before it goes to Tag and text after it to Value,
                                        ' so "A;B" gives Value "B" and Tag "A". Without ";", Value
                                        ' is empty and Tag is 0.
                                        ss = GetStateFromContea(tabelelUsa, r1(ParReference).ToString)
                                        If ss.Contains(";") Then
                                            rr.Cells(7).Value = ss.Substring(ss.IndexOf(";") + 1)
                                            rr.Cells(7).Tag = ss.Substring(0, ss.IndexOf(";"))
                                        Else
                                            rr.Cells(7).Value = ""
                                            rr.Cells(7).Tag = 0
                                        End If
                                        rr.Cells(8).Value = "E"
                                    Case ClassAward.tipoAward.SOTA
                                        ' The reference name must be longer than 9 characters. Val
                                        ' then reads the number starting 9 characters after "[
                                        ' Points", which is the 8-character marker plus one. For
                                        ' "X [ Points 4 ]" this reads "4 ]" and gives 4. If the
                                        ' marker is missing, IndexOf is -1 and reading starts at
                                        ' character 8.
                                        ss = AW.GetCustomerReferenceName(r1(ParReference).ToString(), MyAward, r1("codedxcc"), "")
                                        If ss.Length > 9 Then
                                            ' Val returns a number, which is stored back into the
                                            ' string ss. Text with no leading digits gives 0.
                                            ss = Val(ss.Substring(ss.IndexOf("[ Points") + 9))
                                        Else
                                            ss = "0"
                                        End If
                                        rr.Cells(7).Value = ss
                                        rr.Cells(7).Tag = ss
                                    Case ClassAward.tipoAward.DCI
                                        rr.Cells(7).Value = NTV(r1("qth"), "")
                                    Case ClassAward.tipoAward.DAI
                                        rr.Cells(7).Value = NTV(r1("qth"), "")
                                    Case ClassAward.tipoAward.IIA

                                        rr.Cells(7).Value = AW.GetCustomerReferenceName(r1(ParReference).ToString(), MyAward, r1("codedxcc"), "")
                                        rr.Cells(8).Value = AW.GetIIAgroup(r1(ParReference).ToString)
                                    Case ClassAward.tipoAward.IIA_NEW

                                        rr.Cells(7).Value = AW.GetCustomerReferenceName(r1(ParReference).ToString(), MyAward, r1("codedxcc"), "")
                                        rr.Cells(8).Value = AW.GetIIA_New_Group(r1(ParReference).ToString)
                                    ' WALA and WANCA leave column 7 unset. Only ss is reset.
                                    Case ClassAward.tipoAward.WALA
                                        ss = ""
                                    Case ClassAward.tipoAward.WANCA
                                        ss = ""
                                    Case Else
                                        rr.Cells(7).Value = AW.GetCustomerReferenceName(r1(ParReference).ToString(), MyAward, r1("codedxcc"), "")
                                End Select

                                ' The callsign cell is colored yellow so LoTW rows can be told
                                ' apart in the grid.
                                rr.Cells(3).Style.BackColor = Color.Yellow
                                Me.gAW.GridAward.Rows.Add(rr)
                                ' The row is recorded in ParTabella only after it is in the grid.
                                ' Later rows in this walk, and later calls that share ParTabella,
                                ' therefore see it in their duplicate tests.
                                rifr = ParTabella.NewRow
                                rifr("R") = r1(ParReference).ToString
                                rifr("C") = r1("callsign").ToString
                                rifr("B") = r1("banda").ToString
                                ParTabella.Rows.Add(rifr)
                                ' incrementa se non conferma reference 
                                If ParValUnico = 0 Then
                                    ' tutti i lotw uguali
                                    ParBand.TotQslY += 1
                                    ParBand.NAAcc += 1
                                    ' Only in the single-confirmation case is the callsign cell
                                    ' tagged "Y" and are the band totals raised. With a limit, the
                                    ' band totals are left alone.
                                    rr.Cells(3).Tag = "Y"
                                Else
                                    sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                    ' The count now includes the row just added, so it equals
                                    ' ParValUnico exactly once per reference, on the row that
                                    ' reaches the limit. For example, with ParValUnico = 3 the
                                    ' third row raises ParcountRefNotUniqueY, and a fourth is
                                    ' skipped by the cap.
                                    If ParTabella.Select(sFiltro).Length = ParValUnico Then
                                        ParcountRefNotUniqueY += 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                    Catch
                        righeScartate += 1
                    End Try
                Next
                ' The message appears only after the whole table has been walked, and only if at
                ' least one row failed.
                If righeScartate > 0 Then
                    MessageBox.Show("Rows not processed: " & righeScartate.ToString)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works like LoopCUSTOMERlotW, with three differences. It tests the qslr column instead of
    ''' lotwqslr, it has no USA_CA callbook filter, and Parcolor sets both the callsign cell color
    ''' and, in the single-confirmation case, which counter is raised.
    ''' </summary>
    Private Sub LoopCUSTOMER_YD(ByRef ParBand As ClassAward.BandeOM, ParReference As String, ParValUnico As Short,
                                ParTable As DataTable, ByRef ParcountRefNotUniqueY As Short, ParDateValidity As DateTime, ByRef ParTabella As DataTable,
                                Parcolor As Color, Optional tabelelUsa As DataTable = Nothing)

        ' A row that throws is skipped and counted; the count is shown after the walk.
        Try
            Dim zona As Short = 0
            Dim sFiltro As String = ""
            Dim ss As String = ""
            Dim breakbandRef As Boolean = False
            Dim rifr As DataRow
            Dim righeScartate As Integer = 0

            ' A Nothing table adds nothing and shows no message.
            If ParTable IsNot Nothing Then
                For Each r1 As DataRow In ParTable.Rows
                    Try
                    Application.DoEvents()
                    '-- estrae tutti i lotw Y
                    breakbandRef = False ' se la reference è stata già confermata salta riga
                    ' WALA recomputes the limit for each row from the first two characters of the
                    ' reference. The caller's ParValUnico is left unchanged.
                    If MyAward = ClassAward.tipoAward.WALA Then
                        zona = Val(Strings.Left(r1(ParReference).ToString, 2))
                        ParValUnico = GetParUniqueWALA(zona)
                    End If

                    ' Both "Y" and "D" are accepted. A DBNull status becomes empty text after
                    ' concatenation, so that row is simply skipped.
                    If (r1("qslr") & "" = "Y" Or r1("qslr") & "" = "D") Then ' D valitato in import QSL cartacee

                        ' cerca reference 
                        sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                        ' The duplicate and cap tests here match the LoTW loop rule for rule. A
                        ' reference listed by an earlier call on the same ParTabella is treated
                        ' like one listed in this walk.
                        If ParTabella.Select(sFiltro).Length > 0 Then
                            If ParValUnico = 0 Then ' sta cercando qsl
                                breakbandRef = True
                            Else
                                Select Case MyAward
                                    Case ClassAward.tipoAward.WABP
                                        ' per wabp essendo differente per banda cerca anche il numero della banda
                                        If VistaLogOM.WAC = "EU" Then
                                            sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString()) & " and B='" & r1("banda").ToString & "'")
                                            If ParTabella.Select(sFiltro).Length = ParValUnico - 1 Then
                                                breakbandRef = True
                                            End If
                                            If breakbandRef = False Then
                                                sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                                If ParTabella.Select(sFiltro).Length > ParValUnico - 1 Then
                                                    breakbandRef = True
                                                End If
                                            End If
                                        Else
                                            sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                            If ParTabella.Select(sFiltro).Length > ParValUnico - 1 Then
                                                breakbandRef = True
                                            End If
                                        End If
                                    Case ClassAward.tipoAward.WASA
                                        sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString()) & " and B='" & r1("banda").ToString & "'")
                                        If ParTabella.Select(sFiltro).Length > 0 Then
                                            breakbandRef = True
                                        End If
                                        If breakbandRef = False Then
                                            sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                            If ParTabella.Select(sFiltro).Length > ParValUnico - 1 Then
                                                breakbandRef = True
                                            End If
                                        End If
                                    Case ClassAward.tipoAward.POLSKA,
                                         ClassAward.tipoAward.WALA
                                        sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString()) & " and C='" & r1("callsign").ToString & "'")
                                        If ParTabella.Select(sFiltro).Length > 0 Then
                                            breakbandRef = True
                                        End If
                                        If breakbandRef = False Then
                                            sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                            If ParTabella.Select(sFiltro).Length > ParValUnico - 1 Then
                                                breakbandRef = True
                                            End If
                                        End If
                                    Case Else

                                        sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                        If ParTabella.Select(sFiltro).Length > ParValUnico - 1 Then
                                            breakbandRef = True
                                        End If
                                End Select
                            End If
                        End If


                        ' cerca data validità
                        If breakbandRef = False Then
                            ' As in the LoTW loop, the date filter comes after the duplicate tests
                            ' and before anything is added.
                            If CDate(r1("data1")) >= ParDateValidity Then
                                Dim rr As New DataGridViewRow
                                rr.CreateCells(Me.gAW.GridAward)
                                rr.Cells(0).Value = r1("id").ToString()
                                rr.Cells(1).Value = CDate((r1("data1"))).ToString("dd-MM-yyyy")
                                rr.Cells(2).Value = CDate((r1("data2"))).ToString("HH:mm")
                                rr.Cells(3).Value = r1("callsign").ToString()
                                rr.Cells(4).Value = r1("banda").ToString()
                                rr.Cells(5).Value = r1("modo").ToString()
                                If MyAward = ClassAward.tipoAward.USA_CA Then
                                    rr.Cells(6).Value = r1(ParReference).ToString.Replace("-", ",")
                                Else
                                    rr.Cells(6).Value = r1(ParReference).ToString
                                End If

                                Select Case MyAward
                                    Case ClassAward.tipoAward.CDM
                                        rr.Cells(7).Value = (BBL.ObjDxcc.GetDxccPrefixOnCode(r1("codedxcc")))
                                    Case ClassAward.tipoAward.USA_CA
                                        ss = GetStateFromContea(tabelelUsa, r1(ParReference).ToString)
                                        If ss.Contains(";") Then
                                            rr.Cells(7).Value = ss.Substring(ss.IndexOf(";") + 1)
                                            rr.Cells(7).Tag = ss.Substring(0, ss.IndexOf(";"))
                                        Else
                                            rr.Cells(7).Value = ""
                                            rr.Cells(7).Tag = 0
                                        End If
                                        ' USA_CA rows from this method put "X" in column 8, where
                                        ' the LoTW loop puts "E".
                                        rr.Cells(8).Value = "X"
                                    Case ClassAward.tipoAward.SOTA
                                        ss = AW.GetCustomerReferenceName(r1(ParReference).ToString(), MyAward, r1("codedxcc"), "")
                                        If ss.Length > 9 Then
                                            ss = Val(ss.Substring(ss.IndexOf("[ Points") + 9))
                                        Else
                                            ss = "0"
                                        End If
                                        rr.Cells(7).Value = ss
                                        rr.Cells(7).Tag = ss
                                    Case ClassAward.tipoAward.DCI
                                        rr.Cells(7).Value = NTV(r1("qth"), "")
                                    Case ClassAward.tipoAward.DAI
                                        rr.Cells(7).Value = NTV(r1("qth"), "")
                                    Case ClassAward.tipoAward.IIA

                                        rr.Cells(7).Value = AW.GetCustomerReferenceName(r1(ParReference).ToString(), MyAward, r1("codedxcc"), "")
                                        rr.Cells(8).Value = AW.GetIIAgroup(r1(ParReference).ToString)
                                    Case ClassAward.tipoAward.IIA_NEW

                                        rr.Cells(7).Value = AW.GetCustomerReferenceName(r1(ParReference).ToString(), MyAward, r1("codedxcc"), "")
                                        rr.Cells(8).Value = AW.GetIIA_New_Group(r1(ParReference).ToString)
                                    Case ClassAward.tipoAward.WALA
                                        ss = ""
                                    Case ClassAward.tipoAward.WANCA
                                        ss = ""
                                    Case Else
                                        rr.Cells(7).Value = AW.GetCustomerReferenceName(r1(ParReference).ToString(), MyAward, r1("codedxcc"), "")
                                End Select

                                ' The callsign cell takes the caller's color instead of the fixed
                                ' yellow.
                                rr.Cells(3).Style.BackColor = Parcolor
                                Me.gAW.GridAward.Rows.Add(rr)
                                rifr = ParTabella.NewRow
                                rifr("R") = r1(ParReference).ToString
                                rifr("C") = r1("callsign").ToString
                                rifr("B") = r1("banda").ToString
                                ParTabella.Rows.Add(rifr)
                                ' incrementa se non conferma reference 
                                If ParValUnico = 0 Then
                                    ' With ParValUnico = 0, LightGreen rows count as confirmed:
                                    ' they raise TotQslY and NAAcc and are tagged "Y". Any other
                                    ' color raises only TotQslN and is tagged "N".
                                    If Parcolor = Color.LightGreen Then
                                        ' tutti i lotw uguali
                                        ParBand.TotQslY += 1
                                        ParBand.NAAcc += 1
                                        rr.Cells(3).Tag = "Y"
                                    Else
                                        ParBand.TotQslN += 1
                                        rr.Cells(3).Tag = "N"
                                    End If
                                Else
                                    sFiltro = ("R" & "=" & ModuleGlobal.CTsql(r1(ParReference).ToString())) & ""
                                    ' Same rule as the LoTW loop: the counter goes up when this
                                    ' row brings the reference to exactly ParValUnico rows. Rows
                                    ' from both methods count toward that total when they share
                                    ' ParTabella.
                                    If ParTabella.Select(sFiltro).Length = ParValUnico Then
                                        ParcountRefNotUniqueY += 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                    Catch
                        righeScartate += 1
                    End Try
                Next
                ' The number of failed rows is shown once, after the walk.
                If righeScartate > 0 Then
                    MessageBox.Show("Rows not processed: " & righeScartate.ToString)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
