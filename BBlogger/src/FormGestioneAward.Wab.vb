' Builds the award grid and its summary totals for three reference-based awards from the log rows
' that the award query returns. Each row's reference becomes a key, and each key is listed at most
' once in the grid. GetTotalWABtable does the work in four passes over the same rows: credited,
' paper-confirmed, eQSL-confirmed and unconfirmed. A reference therefore takes the status of the
' earliest pass that lists it. Every listed row updates one shared BandeOM tally, split into VHF
' and HF by SetTotalOnBandWAB, while GetCtryWab fills the country column. After sorting, the tally
' and a fixed reference total per award become summary lines and are handed to LoadBonusObject.
Imports System.Net.Mail
Imports MailKit.Net.Smtp
Imports MimeKit
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.ComponentModel

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form


#Region "WAB & WAC"
    ''' <summary>
    ''' Returns a short prefix for each of seven code strings and an empty string for any other
    ''' value, including an empty one; the result depends only on arg, so "122" always gives "GJ"
    ''' whatever c holds.
    ''' </summary>
    Private Function GetCtryWab(ByVal arg As String, Optional ByVal c As String = "") As String

        Dim res As String = ""
        Try

            Select Case arg
                Case "223"
                    res = "G"
                Case "294"
                    res = "GW"
                Case "279"
                    res = "GM"
                Case "265"
                    res = "GI"
                Case "122"
                    res = "GJ"
                Case "114"
                    res = "GD"
                Case "106"
                    res = "GU"
            End Select

        Catch ex As Exception

        End Try
        Return res
    End Function

    ''' <summary>
    ''' Adds one to a VHF or HF counter of the tally; arg is passed ByRef, so the increment reaches
    ''' the caller's BandeOM whether it is a class or a structure. ParType "Y" goes to the Y counter
    ''' and any other value to the N counter, while a band in neither list, such as "70cm", changes
    ''' nothing.
    ''' </summary>
    Private Sub SetTotalOnBandWAB(ByRef arg As ClassAward.BandeOM, ByVal ParBand As String, ByVal ParType As String)

        Try


            Select Case ParBand
                Case "2m", "4m", "6m", "8m"

                    If ParType = "Y" Then
                        arg.Y_VHF += 1
                    Else
                        arg.N_VHF += 1
                    End If

                Case "10m", "12m", "15m", "17m", "20m", "30m", "40m", "80m", "160m"

                    If ParType = "Y" Then
                        arg.Y_HF += 1
                    Else
                        arg.N_HF += 1
                    End If

            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Ref is the name of the dt column holding the reference, and MyAward decides how that value
    ''' becomes the grid key. The grid is filled first and then summarised, so the summary always
    ''' reflects exactly the rows that were listed.
    ''' </summary>
    Private Sub GetTotalWABtable(ByVal [Ref] As String)


        ' Opens the busy state; it is closed by EndProcess either in the error handler or after
        ' the totals are written.
        BeginProcess()

        ' One tally shared by all four passes and by SetTotalOnBandWAB, read at the end for the
        ' summary lines and LoadBonusObject.
        Dim BO As New ClassAward.BandeOM


        Try
            ' Columns must exist before rows are built, because every new row is shaped from the
            ' grid and filled by index 0 to 6.
            CreaColonneWAB()

            Dim sql As String = GetQueryWAB()

            Dim dt As New DataTable
            Dim Fine As String = String.Empty
            Dim myCTY As String = String.Empty

            ' Set when the current key is already in the grid, so the row is skipped and nothing
            ' is counted twice.
            Dim _CicloSecondario As Boolean = False

            BBL.GetTableAwardInLog(sql, dt, False)

            If Not (dt Is Nothing) Then


                For Each riga As DataRow In dt.Rows
                    '--------------------------------
                    'Select a field with blank for test
                    '--------------------------------

                    System.Windows.Forms.Application.DoEvents()

                    ' The credited flag lives in a column named after the award, e.g. "a" followed
                    ' by the enum name. Appending an empty string makes the test a string
                    ' comparison, and only "A" passes.
                    If riga("a" & MyAward.ToString & "") & "" = "A" Then

                        Fine = String.Empty
                        _CicloSecondario = False

                        Select Case MyAward
                            Case ClassAward.tipoAward.WAB_LARGE_SQ
                                ' A 4-character reference keeps its first two characters and a
                                ' 3-character one its first; e.g. "AB12" gives "AB" and "A12"
                                ' gives "A". Any other length leaves Fine empty, so the row is
                                ' skipped.
                                If riga(Ref).ToString().Length = 4 Then
                                    Fine = riga(Ref).ToString().Substring(0, 2)
                                ElseIf riga(Ref).ToString().Length = 3 Then
                                    Fine = riga(Ref).ToString().Substring(0, 1)
                                End If

                            Case ClassAward.tipoAward.WAB_SQ
                                Fine = riga(Ref).ToString
                                myCTY = GetCtryWab(riga("codedxcc").ToString, "")
                            Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                                ' Only rows with these two codes yield a key; all others leave
                                ' Fine empty and are not listed.
                                If riga("codedxcc").ToString = "122" Or riga("codedxcc").ToString = "106" Then
                                    Fine = riga(Ref).ToString
                                    myCTY = GetCtryWab(riga("codedxcc").ToString, "")
                                End If
                        End Select


                        '--------------------------------
                        'Clear records searched
                        '--------------------------------

                        For Each r As DataGridViewRow In gAW.GridAward.Rows

                            ' Linear search of the whole grid for each row, comparing the key in
                            ' column 1 against the references already listed.
                            If r.Cells(1).Value = Fine And Fine <> "" Then
                                _CicloSecondario = True
                                Exit For
                            End If
                        Next

                        '--------------------------------


                        If Not _CicloSecondario And Fine <> "" Then

                            ' A reference whose contact date AW.AwardIsValid rejects is neither
                            ' listed nor counted, and a later pass may still list it from another
                            ' row.
                            If AW.AwardIsValid(MyAward.ToString, riga("datautc"), False, 0) Then

                                Dim GV As New DataGridViewRow
                                GV.CreateCells(gAW.GridAward)

                                GV.Cells(0).Value = riga("id").ToString
                                GV.Cells(1).Value = Fine
                                Select Case MyAward
                                    Case ClassAward.tipoAward.WAB_LARGE_SQ
                                        GV.Cells(2).Value = ""
                                    Case ClassAward.tipoAward.WAB_SQ
                                        GV.Cells(2).Value = myCTY
                                    Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                                        GV.Cells(2).Value = myCTY
                                End Select
                                GV.Cells(3).Value = riga("callsign").ToString
                                ' Assumes datautc converts to a date; a value that does not
                                ' throws, and the handler below ends the whole build.
                                GV.Cells(4).Value = CDate(riga("datautc")).ToString("dd-MM-yyyy")
                                GV.Cells(5).Value = riga("banda").ToString
                                GV.Cells(6).Value = riga("modo").ToString
                                ' Cyan marks credited references; later passes use light green for
                                ' confirmed and orange-red for unconfirmed.
                                GV.Cells(3).Style.BackColor = Color.Cyan
                                gAW.GridAward.Rows.Add(GV)
                                ' A credited reference adds to both TotQslAcc and TotQslY.
                                BO.TotQslAcc += 1
                                ' Every credited reference is also counted as confirmed, which
                                ' keeps TotQslY at least as large as TotQslAcc.
                                BO.TotQslY += 1

                                SetTotalOnBandWAB(BO, riga("banda").ToString, "Y")

                            End If


                        End If

                    End If

                Next

                '------------------------------------------------------------------------------------
                For Each riga As DataRow In dt.Rows
                    System.Windows.Forms.Application.DoEvents()

                    ' Both "Y" and "D" count as a paper confirmation.
                    If riga("qslr") & "" = "Y" Or riga("qslr") & "" = "D" Then

                        Fine = String.Empty
                        _CicloSecondario = False

                        Select Case MyAward
                            Case ClassAward.tipoAward.WAB_LARGE_SQ
                                If riga(Ref).ToString().Length = 4 Then
                                    Fine = riga(Ref).ToString().Substring(0, 2)
                                ElseIf riga(Ref).ToString().Length = 3 Then
                                    Fine = riga(Ref).ToString().Substring(0, 1)
                                End If

                            Case ClassAward.tipoAward.WAB_SQ
                                Fine = riga(Ref).ToString
                                ' For WAB_SQ the key is the whole reference value, and the country
                                ' column comes from the row's code.
                                myCTY = GetCtryWab(riga("codedxcc").ToString, riga("callsign").ToString)
                            Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                                If riga("codedxcc").ToString = "122" Or riga("codedxcc").ToString = "106" Then
                                    Fine = riga(Ref).ToString
                                    myCTY = GetCtryWab(riga("codedxcc").ToString, "")
                                End If
                        End Select


                        '--------------------------------
                        'Clear records searched
                        '--------------------------------

                        For Each r As DataGridViewRow In gAW.GridAward.Rows

                            If r.Cells(1).Value = Fine And Fine <> "" Then
                                _CicloSecondario = True
                                Exit For
                            End If
                        Next


                        '--------------------------------


                        If Not _CicloSecondario And Fine <> "" Then

                            ' Same date rule as the credited pass, so a reference already credited
                            ' never reaches this check.
                            If AW.AwardIsValid(MyAward.ToString, riga("datautc"), False, 0) Then

                                Dim GV As New DataGridViewRow
                                GV.CreateCells(gAW.GridAward)

                                GV.Cells(0).Value = riga("id").ToString
                                GV.Cells(1).Value = Fine
                                Select Case MyAward
                                    Case ClassAward.tipoAward.WAB_LARGE_SQ
                                        GV.Cells(2).Value = ""
                                    Case ClassAward.tipoAward.WAB_SQ
                                        GV.Cells(2).Value = myCTY
                                    Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                                        GV.Cells(2).Value = myCTY
                                End Select
                                GV.Cells(3).Value = riga("callsign").ToString
                                GV.Cells(4).Value = CDate(riga("datautc")).ToString("dd-MM-yyyy")
                                GV.Cells(5).Value = riga("banda").ToString

                                GV.Cells(6).Value = riga("modo").ToString
                                ' Confirmed but not credited, hence TotQslY only.
                                GV.Cells(3).Style.BackColor = Color.LightGreen
                                gAW.GridAward.Rows.Add(GV)
                                BO.TotQslY += 1

                                SetTotalOnBandWAB(BO, riga("banda").ToString, "Y")

                            End If
                        End If

                    End If

                Next


                ' eQSL confirmations are used only with one of these two options checked. Without
                ' them, a reference confirmed only by eQSL can still appear in the last pass, as
                ' unconfirmed, if its qslr is "N".
                If OpteQslAndQsl.Checked Or OptOnlyeQsl.Checked Then


                    For Each riga As DataRow In dt.Rows
                        System.Windows.Forms.Application.DoEvents()

                        ' Runs after the paper pass, so a reference already confirmed on paper
                        ' keeps its paper row.
                        If riga("eqslr") & "" = "Y" Then

                            Fine = String.Empty
                            _CicloSecondario = False

                            Select Case MyAward
                                Case ClassAward.tipoAward.WAB_LARGE_SQ
                                    If riga(Ref).ToString().Length = 4 Then
                                        Fine = riga(Ref).ToString().Substring(0, 2)
                                    ElseIf riga(Ref).ToString().Length = 3 Then
                                        Fine = riga(Ref).ToString().Substring(0, 1)
                                    End If

                                Case ClassAward.tipoAward.WAB_SQ
                                    Fine = riga(Ref).ToString
                                    myCTY = GetCtryWab(riga("codedxcc").ToString, riga("callsign").ToString)
                                Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                                    If riga("codedxcc").ToString = "122" Or riga("codedxcc").ToString = "106" Then
                                        Fine = riga(Ref).ToString
                                        myCTY = GetCtryWab(riga("codedxcc").ToString, "")
                                    End If
                            End Select


                            '--------------------------------
                            'Clear records searched
                            '--------------------------------

                            For Each r As DataGridViewRow In gAW.GridAward.Rows

                                If r.Cells(1).Value = Fine And Fine <> "" Then
                                    _CicloSecondario = True
                                    Exit For
                                End If
                            Next


                            '--------------------------------


                            If Not _CicloSecondario And Fine <> "" Then

                                If AW.AwardIsValid(MyAward.ToString, riga("datautc"), False, 0) Then

                                    Dim GV As New DataGridViewRow
                                    GV.CreateCells(gAW.GridAward)

                                    GV.Cells(0).Value = riga("id").ToString
                                    GV.Cells(1).Value = Fine

                                    Select Case MyAward
                                        Case ClassAward.tipoAward.WAB_LARGE_SQ
                                            GV.Cells(2).Value = ""
                                        Case ClassAward.tipoAward.WAB_SQ
                                            GV.Cells(2).Value = myCTY
                                        Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                                            GV.Cells(2).Value = myCTY
                                    End Select

                                    GV.Cells(3).Value = riga("callsign").ToString
                                    GV.Cells(4).Value = CDate(riga("datautc")).ToString("dd-MM-yyyy")
                                    GV.Cells(5).Value = riga("banda").ToString
                                    GV.Cells(6).Value = riga("modo").ToString
                                    GV.Cells(3).Style.BackColor = Color.LightGreen
                                    gAW.GridAward.Rows.Add(GV)
                                    ' Counted exactly like a paper confirmation in the totals.
                                    BO.TotQslY += 1

                                    SetTotalOnBandWAB(BO, riga("banda").ToString, "Y")

                                End If


                            End If

                        End If

                    Next
                End If

                For Each riga As DataRow In dt.Rows
                    Application.DoEvents()

                    ' Only "N" counts as unconfirmed. A row with any other qslr value that no
                    ' earlier pass listed never appears in the grid.
                    If riga("qslr") & "" = "N" Then

                        Fine = String.Empty
                        _CicloSecondario = False

                        Select Case MyAward
                            Case ClassAward.tipoAward.WAB_LARGE_SQ
                                If riga(Ref).ToString().Length = 4 Then
                                    Fine = riga(Ref).ToString().Substring(0, 2)
                                ElseIf riga(Ref).ToString().Length = 3 Then
                                    Fine = riga(Ref).ToString().Substring(0, 1)
                                End If

                            Case ClassAward.tipoAward.WAB_SQ
                                Fine = riga(Ref).ToString
                                myCTY = GetCtryWab(riga("codedxcc").ToString, riga("callsign").ToString)
                            Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                                If riga("codedxcc").ToString = "122" Or riga("codedxcc").ToString = "106" Then
                                    Fine = riga(Ref).ToString
                                    myCTY = GetCtryWab(riga("codedxcc").ToString, "")
                                End If
                        End Select


                        '--------------------------------
                        'Clear records searched
                        '--------------------------------

                        For Each r As DataGridViewRow In gAW.GridAward.Rows

                            If r.Cells(1).Value = Fine And Fine <> "" Then
                                _CicloSecondario = True
                                Exit For
                            End If
                        Next


                        '--------------------------------

                        If Not _CicloSecondario And Fine <> "" Then

                            If AW.AwardIsValid(MyAward.ToString, riga("datautc"), False, 0) Then

                                Dim GV As New DataGridViewRow
                                GV.CreateCells(gAW.GridAward)

                                GV.Cells(0).Value = riga("id").ToString
                                GV.Cells(1).Value = Fine

                                Select Case MyAward
                                    Case ClassAward.tipoAward.WAB_LARGE_SQ
                                        GV.Cells(2).Value = ""
                                    Case ClassAward.tipoAward.WAB_SQ
                                        GV.Cells(2).Value = myCTY
                                    Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                                        GV.Cells(2).Value = myCTY
                                End Select

                                GV.Cells(3).Value = riga("callsign").ToString
                                GV.Cells(4).Value = CDate(riga("datautc")).ToString("dd-MM-yyyy")
                                GV.Cells(5).Value = riga("banda").ToString
                                GV.Cells(6).Value = riga("modo").ToString
                                GV.Cells(3).Style.BackColor = Color.OrangeRed
                                gAW.GridAward.Rows.Add(GV)
                                ' Unconfirmed references go to TotQslN and to the N band counters,
                                ' so worked equals TotQslY plus TotQslN.
                                BO.TotQslN += 1

                                SetTotalOnBandWAB(BO, riga("banda").ToString, "N")

                            End If

                        End If

                    End If

                Next

                ' The rows are no longer needed once all passes have copied what they need into
                ' the grid.
                dt.Dispose()

            End If

            ' Sorting happens after all passes, so pass order decides only which row wins a
            ' reference, not where it is shown.
            gAW.GridAward.Sort(gAW.GridAward.Columns("ref"), System.ComponentModel.ListSortDirection.Ascending)

        Catch ex As Exception
            ' Closes the busy state before the message, and Exit Sub skips the totals so no
            ' partial summary is written.
            EndProcess()
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try


        ' Number of references the award has in all, used only to derive the not-worked count.
        Dim TotRef As Integer = 0

        Select Case MyAward

            Case ClassAward.tipoAward.WAB_LARGE_SQ
                ' With 40 confirmed and 5 unconfirmed references, the not-worked line shows 63 -
                ' 45 = 18.
                TotRef = 9 * 7

                ' For this award the country column is unused, so after the sort it is overwritten
                ' with a running number starting at 1, following reference order.
                Dim _count As Integer = 1
                For Each riga As DataGridViewRow In gAW.GridAward.Rows

                    riga.Cells(2).Value = _count
                    _count += 1

                Next


            Case ClassAward.tipoAward.WAB_SQ
                TotRef = 2904
            Case ClassAward.tipoAward.WAB_CHANNEL_ISL
                ' Matches the two codes accepted above, each of which can contribute references.
                TotRef = 6

        End Select


        ' Worked references are TotQslY + TotQslN. Credited references are also counted in
        ' TotQslAcc.
        InsertAwardInfo(BBL.GetResource("Str_RefCollegate") & " : " & (BO.TotQslY + BO.TotQslN), ClassAward.TipoCalcoloAward.TotColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' In Visual Basic, subtraction binds tighter than &, so the count is computed before
        ' concatenation. A result below zero is possible if more keys are listed than TotRef
        ' allows.
        InsertAwardInfo(BBL.GetResource("Str_RefNonCollegate") & " : " & TotRef - (BO.TotQslY + BO.TotQslN), ClassAward.TipoCalcoloAward.TotNonColl, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")

        ' Confirmed covers credited, paper and eQSL rows alike.
        InsertAwardInfo(BBL.GetResource("Str_RefConfermate") & " : " & BO.TotQslY, ClassAward.TipoCalcoloAward.TotQslY, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_RefNonConfermate") & " : " & BO.TotQslN, ClassAward.TipoCalcoloAward.TotQslN, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        InsertAwardInfo(BBL.GetResource("Str_accreditate") & " : " & BO.TotQslAcc, ClassAward.TipoCalcoloAward.TotQslAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")
        ' Confirmed but not credited; it cannot go negative, because each credited increment came
        ' with a confirmed one.
        InsertAwardInfo(BBL.GetResource("Str_nonaccreditate") & " : " & (BO.TotQslY - BO.TotQslAcc), ClassAward.TipoCalcoloAward.TotQslNotAcc, MyAward, ClassAward.NomiColonne.IDALL, Nothing, "", "")

        ' Normal-path close of the busy state opened by BeginProcess.
        EndProcess()

        ' Shows the detail list once the totals are written; the two columns are added on every
        ' call.
        TabControl1.SelectedTab = TabLista
        ListDetails.Columns.Add("REFERENCE", 200)
        ListDetails.Columns.Add("CALLSIGN", 900)

        ' Called last, so it receives the tally with all passes and band counters complete.
        LoadBonusObject(BO)


    End Sub

#End Region

End Class
