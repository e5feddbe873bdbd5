' Fills the award grid with one row per reference found in the log, and builds the grid columns
' and the select string for the WAB award family. Check_SIA_From_IIA makes several passes over the
' log table in a fixed priority order: award-flagged QSOs first, then eQSL and/or paper
' confirmations depending on the checked option, then unconfirmed QSOs. A reference already
' present in grid column 6 is never added again, so the first pass to reach a reference decides
' its cell color and which ParBand counter goes up. CreaColonneWAB and GetQueryWAB both branch on
' the shared MyAward value, and both work on the same gAW.GridAward.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Imports zlib = ICSharpCode.SharpZipLib.Zip.Compression.Streams

Partial Public Class FormGestioneAward
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes log rows from ParLog and matches each row's IIA or IIA_NEW value against the "ref"
    ''' column of ParIIA. ParLog rows must carry id, data1, data2, callsign, banda, modo, codedxcc,
    ''' qslr, eqslr, the chosen IIA column and its "a"-prefixed flag column. ParBand is passed ByRef
    ''' so that its counter increments reach the caller's variable even if BandeOM is a value type.
    ''' For example, a reference with both a flagged row and an eQSL row appears once, in cyan, and
    ''' adds 1 to TotQslAcc only.
    ''' </summary>
    Private Sub Check_SIA_From_IIA(ByRef ParBand As ClassAward.BandeOM,
                                   ByVal ParLog As DataTable,
                                   ByVal ParIIA As DataTable,
                                   ByVal IsIIAnew As Boolean)
        ' An exception on any row ends all remaining passes and is shown in a message box. Rows
        ' already added to the grid and counters already incremented stay as they are.
        Try

            Dim item As Boolean = False
            Dim j As Integer = 0
            Dim chiave As String = String.Empty
            Dim IIA As String = String.Empty
            ' One buffer is reused for every added row. This works because every one of its eight
            ' slots is overwritten before each Rows.Add call.
            Dim GridRow As String() = {"", "", "", "", "", "", "", ""}

            If ParLog Is Nothing Then
                Exit Sub
            End If

            ' Picks the column suffix, and so the flag column "a" & chiave. For example, IsIIAnew
            ' = True reads IIA_NEW and aIIA_NEW.
            chiave = CStr(IIf(IsIIAnew, "IIA_NEW", "IIA"))

            Dim mDV As DataView

            If ParIIA Is Nothing Then
                Exit Sub
            End If

            mDV = New DataView(ParIIA)
            ' DataView.Find searches on the sort key, so the view must be sorted on "ref" before
            ' any Find call below.
            mDV.Sort = "ref"

            For Each row As DataRow In ParLog.Rows
                ' Lets the form repaint and handle input while long logs are scanned.
                Application.DoEvents()

                ' Only rows whose flag column equals "A" are considered in this first pass. Any
                ' other value, including an empty or null one mapped to "", skips the row.
                If (NTV(row("a" & chiave), "") = "A") Then   'check award is flag

                    If (IsIIAnew) Then
                        IIA = row("IIA_NEW").ToString
                    Else
                        IIA = row("IIA").ToString
                    End If

                    ' Find returns -1 when the reference is not in ParIIA, and such rows never
                    ' reach the grid. Otherwise j indexes the matching view row, whose "ref" is
                    ' compared against the grid below.
                    j = mDV.Find(IIA)
                    item = False
                    If (j >= 0) Then
                        ' Scans the whole grid's column 6 linearly, so each reference gets at most
                        ' one grid row. The cost grows with the number of rows already shown.
                        For Each ctrlrow As DataGridViewRow In gAW.GridAward.Rows
                            If ctrlrow.Cells(6).Value.ToString = mDV(j).Item("ref").ToString Then
                                item = True
                                Exit For
                            End If
                        Next

                        If item = False Then
                            'inserting row
                            GridRow(0) = CStr(row("id"))
                            ' The date is taken from data1 and the time from data2, each formatted
                            ' separately for columns 1 and 2.
                            GridRow(1) = CDate(row("data1")).ToString("dd-MM-yyyy")
                            GridRow(2) = CDate(row("data2")).ToString("HH:mm")
                            GridRow(3) = CStr(row("callsign"))
                            GridRow(4) = CStr(row("banda"))
                            GridRow(5) = CStr(row("modo"))
                            GridRow(6) = IIA
                            ' Column 7 gets the reference name from GetCustomerReferenceName,
                            ' using the award type that matches the chosen IIA column and the
                            ' row's codedxcc.
                            GridRow(7) = AW.GetCustomerReferenceName(IIA,
                                                                     CType(IIf(IsIIAnew, ClassAward.tipoAward.IIA_NEW, ClassAward.tipoAward.IIA), ClassAward.tipoAward),
                                                                     CShort(row("codedxcc")), "")
                            ' QSOs dated on or before 1 Jan 1990 are neither shown nor counted.
                            ' Their reference stays open for a later row or pass.
                            If (CDate(row("data1"))) > #1/1/1990# Then
                                gAW.GridAward.Rows.Add(GridRow)
                                ' Cyan in the callsign cell marks a reference confirmed by the
                                ' award flag. The cell's Tag keeps the row's raw qslr value.
                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.Cyan
                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Tag = NTV(row("qslr"), "")
                                ParBand.TotQslAcc += 1S
                            End If
                        End If
                    End If
                End If
            Next

            ' Only one branch runs, according to the checked option. Paper (qslr Y or D) gives
            ' light green, eQSL (eqslr Y) gives yellow, and the combined option runs the eQSL pass
            ' before the paper pass. If no option is checked, the code goes straight to the
            ' unconfirmed pass.
            If OptOnlyQsl.Checked Then
                For Each row As DataRow In ParLog.Rows
                    Application.DoEvents()
                    'check paper qsl (pqsl flag no more used: when pqsl card is incorporated use qslr: Y),
                    If NTV(row("qslr"), "") = "Y" Or NTV(row("qslr"), "") = "D" Then
                        If (IsIIAnew) Then
                            IIA = row("IIA_NEW").ToString
                        Else
                            IIA = row("IIA").ToString
                        End If
                        ' Same lookup and duplicate check as the first pass. A reference already
                        ' added as cyan is skipped here.
                        j = mDV.Find(IIA)
                        item = False
                        If (j >= 0) Then
                            For Each ctrlrow As DataGridViewRow In gAW.GridAward.Rows
                                If ctrlrow.Cells(6).Value.ToString = mDV(j).Item("ref").ToString Then
                                    item = True
                                    Exit For
                                End If
                            Next

                            If item = False Then
                                'inserting row
                                GridRow(0) = CStr(row("id"))
                                GridRow(1) = CDate(row("data1")).ToString("dd-MM-yyyy")
                                GridRow(2) = CDate(row("data2")).ToString("HH:mm")
                                GridRow(3) = CStr(row("callsign"))
                                GridRow(4) = CStr(row("banda"))
                                GridRow(5) = CStr(row("modo"))
                                GridRow(6) = IIA
                                GridRow(7) = AW.GetCustomerReferenceName(IIA,
                                                                         CType(IIf(IsIIAnew, ClassAward.tipoAward.IIA_NEW, ClassAward.tipoAward.IIA),
                                                                               ClassAward.tipoAward), CShort(row("codedxcc")), "")
                                If (CDate(row("data1"))) > #1/1/1990# Then
                                    gAW.GridAward.Rows.Add(GridRow)
                                    ' Light green marks a paper confirmation, and the Tag again
                                    ' keeps qslr.
                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.LightGreen
                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Tag = NTV(row("qslr"), "")
                                    ' Paper confirmations add to TotQslY, the same counter the
                                    ' eQSL passes use.
                                    ParBand.TotQslY += 1S
                                End If
                            End If
                        End If
                    End If
                Next
            ElseIf OptOnlyeQsl.Checked Then
                For Each row As DataRow In ParLog.Rows
                    Application.DoEvents()
                    ' Only eqslr equal to "Y" counts in the eQSL-only mode. qslr is not looked at
                    ' for the match.
                    If NTV(row("eqslr"), "") = "Y" Then
                        If (IsIIAnew) Then
                            IIA = row("IIA_NEW").ToString
                        Else
                            IIA = row("IIA").ToString
                        End If
                        j = mDV.Find(IIA)
                        item = False
                        If (j >= 0) Then
                            For Each ctrlrow As DataGridViewRow In gAW.GridAward.Rows
                                If ctrlrow.Cells(6).Value.ToString = mDV(j).Item("ref").ToString Then
                                    item = True
                                    Exit For
                                End If
                            Next

                            If item = False Then
                                'inserting row
                                GridRow(0) = CStr(row("id"))
                                GridRow(1) = CDate(row("data1")).ToString("dd-MM-yyyy")
                                GridRow(2) = CDate(row("data2")).ToString("HH:mm")
                                GridRow(3) = CStr(row("callsign"))
                                GridRow(4) = CStr(row("banda"))
                                GridRow(5) = CStr(row("modo"))
                                GridRow(6) = IIA
                                GridRow(7) = AW.GetCustomerReferenceName(IIA,
                                                                         CType(IIf(IsIIAnew, ClassAward.tipoAward.IIA_NEW, ClassAward.tipoAward.IIA),
                                                                               ClassAward.tipoAward), CShort(row("codedxcc")), "")
                                If (CDate(row("data1"))) > #1/1/1990# Then
                                    gAW.GridAward.Rows.Add(GridRow)
                                    ' Yellow marks an eQSL confirmation. The Tag still stores
                                    ' qslr, not eqslr.
                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.Yellow
                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Tag = NTV(row("qslr"), "")
                                    ParBand.TotQslY += 1S
                                End If
                            End If
                        End If
                    End If
                Next
            ElseIf OpteQslAndQsl.Checked Then
                ' The eQSL pass runs first in the combined mode. A reference confirmed both ways
                ' is therefore shown yellow, and the paper pass below skips it.
                For Each row As DataRow In ParLog.Rows
                    Application.DoEvents()
                    If NTV(row("eqslr"), "") = "Y" Then
                        If (IsIIAnew) Then
                            IIA = row("IIA_NEW").ToString
                        Else
                            IIA = row("IIA").ToString
                        End If

                        j = mDV.Find(IIA)
                        item = False
                        If (j >= 0) Then
                            For Each ctrlrow As DataGridViewRow In gAW.GridAward.Rows
                                If ctrlrow.Cells(6).Value.ToString = mDV(j).Item("ref").ToString Then
                                    item = True
                                    Exit For
                                End If
                            Next

                            If item = False Then
                                'inserting row
                                GridRow(0) = CStr(row("id"))
                                GridRow(1) = CDate(row("data1")).ToString("dd-MM-yyyy")
                                GridRow(2) = CDate(row("data2")).ToString("HH:mm")
                                GridRow(3) = CStr(row("callsign"))
                                GridRow(4) = CStr(row("banda"))
                                GridRow(5) = CStr(row("modo"))
                                GridRow(6) = IIA
                                GridRow(7) = AW.GetCustomerReferenceName(IIA,
                                                                         CType(IIf(IsIIAnew, ClassAward.tipoAward.IIA_NEW, ClassAward.tipoAward.IIA),
                                                                               ClassAward.tipoAward), CShort(row("codedxcc")), "")
                                If (CDate(row("data1"))) > #1/1/1990# Then
                                    gAW.GridAward.Rows.Add(GridRow)
                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.Yellow
                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Tag = NTV(row("qslr"), "")
                                    ParBand.TotQslY += 1S
                                End If
                            End If
                        End If
                    End If
                Next

                ' This pass adds only references that neither the flag pass nor the eQSL pass has
                ' already placed in the grid.
                For Each row As DataRow In ParLog.Rows
                    Application.DoEvents()
                    'check paper qsl (pqsl flag no more used: when pqsl card is incorporated use qslr: Y),
                    If NTV(row("qslr"), "") = "Y" Or NTV(row("qslr"), "") = "D" Then
                        If (IsIIAnew) Then
                            IIA = row("IIA_NEW").ToString
                        Else
                            IIA = row("IIA").ToString
                        End If

                        j = mDV.Find(IIA)
                        item = False
                        If (j >= 0) Then
                            For Each ctrlrow As DataGridViewRow In gAW.GridAward.Rows
                                If ctrlrow.Cells(6).Value.ToString = mDV(j).Item("ref").ToString Then
                                    item = True
                                    Exit For
                                End If
                            Next

                            If item = False Then
                                'inserting row
                                GridRow(0) = CStr(row("id"))
                                GridRow(1) = CDate(row("data1")).ToString("dd-MM-yyyy")
                                GridRow(2) = CDate(row("data2")).ToString("HH:mm")
                                GridRow(3) = CStr(row("callsign"))
                                GridRow(4) = CStr(row("banda"))
                                GridRow(5) = CStr(row("modo"))
                                GridRow(6) = IIA
                                GridRow(7) = AW.GetCustomerReferenceName(IIA,
                                                                         CType(IIf(IsIIAnew, ClassAward.tipoAward.IIA_NEW, ClassAward.tipoAward.IIA),
                                                                               ClassAward.tipoAward), CShort(row("codedxcc")), "")
                                If (CDate(row("data1"))) > #1/1/1990# Then
                                    gAW.GridAward.Rows.Add(GridRow)
                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.LightGreen
                                    gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Tag = NTV(row("qslr"), "")
                                    ' Each reference is counted once in TotQslY in the combined
                                    ' mode, because the duplicate check stops a second add.
                                    ParBand.TotQslY += 1S
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            ' Runs whatever option is checked. It picks up references whose QSOs have qslr "N" or
            ' "I" and that no earlier pass has added.
            For Each row As DataRow In ParLog.Rows
                Application.DoEvents()
                If row("qslr") & "" = "N" Or row("qslr") & "" = "I" Then
                    If (IsIIAnew) Then
                        IIA = row("IIA_NEW").ToString
                    Else
                        IIA = row("IIA").ToString
                    End If
                    ' A reference already shown by a confirmation pass is skipped, so an
                    ' unconfirmed QSO never overrides a confirmed one.
                    j = mDV.Find(IIA)
                    item = False
                    If (j >= 0) Then
                        For Each ctrlrow As DataGridViewRow In gAW.GridAward.Rows
                            If ctrlrow.Cells(6).Value.ToString = mDV(j).Item("ref").ToString Then
                                item = True
                                Exit For
                            End If
                        Next

                        If item = False Then
                            'inserting row
                            GridRow(0) = CStr(row("id"))
                            GridRow(1) = CDate(row("data1")).ToString("dd-MM-yyyy")
                            GridRow(2) = CDate(row("data2")).ToString("HH:mm")
                            GridRow(3) = CStr(row("callsign"))
                            GridRow(4) = CStr(row("banda"))
                            GridRow(5) = CStr(row("modo"))
                            GridRow(6) = IIA
                            GridRow(7) = AW.GetCustomerReferenceName(IIA,
                                                                     CType(IIf(IsIIAnew, ClassAward.tipoAward.IIA_NEW, ClassAward.tipoAward.IIA),
                                                                           ClassAward.tipoAward), CShort(row("codedxcc")), "")
                            If (CDate(row("data1"))) > #1/1/1990# Then
                                gAW.GridAward.Rows.Add(GridRow)
                                ' OrangeRed marks a reference still unconfirmed. The Tag is set to
                                ' "N" even when qslr is "I".
                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Style.BackColor = Color.OrangeRed
                                gAW.GridAward.Rows(gAW.GridAward.Rows.Count - 1).Cells(3).Tag = "N"
                                ' TotQslN counts unconfirmed references, one per reference, not
                                ' one per QSO.
                                ParBand.TotQslN += 1S
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' Reports the error with the form title as caption and leaves the grid partly filled.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds grid columns for the current WAB award type. The first argument of each Columns.Add is
    ''' the column name and the second is its header text. Award types outside the listed cases get
    ''' only the id column.
    ''' </summary>
    Private Sub CreaColonneWAB()
        With gAW.GridAward
            ' The id column must be added first, because it is hidden below by index 0.
            .Columns.Add("id", "ID")

            ' Layouts differ in size. Counting id, WAB_LARGE_SQ, WAB_SQ/WAB_CHANNEL_ISL and
            ' WAB_OVERSEAS_BH/WAB_DX each get 7 columns, WAB_BOOK_NR gets 4, and WAB_ISLANDS gets
            ' 8.
            Select Case MyAward
                Case ClassAward.tipoAward.WAB_LARGE_SQ
                    .Columns.Add("ref", "Sq.")

                    .Columns.Add("no", "No.")
                    .Columns.Add("callsign", "Callsign")
                    .Columns.Add("datautc", "Date (DD-MM-YYYY)")
                    .Columns.Add("band", "Band")
                    .Columns.Add("mode", "Mode")
                Case ClassAward.tipoAward.WAB_SQ, ClassAward.tipoAward.WAB_CHANNEL_ISL
                    .Columns.Add("ref", "Area")


                    .Columns.Add("ctry", "Ctry")
                    .Columns.Add("callsign", "Callsign")
                    .Columns.Add("datautc", "Date (DD-MM-YYYY)")
                    .Columns.Add("band", "Band")
                    .Columns.Add("mode", "Mode")
                Case ClassAward.tipoAward.WAB_BOOK_NR
                    .Columns.Add("serie", "Series")

                    .Columns.Add("callsign", "Callsign")
                    .Columns.Add("book", "Books")
                Case ClassAward.tipoAward.WAB_OVERSEAS_BH, ClassAward.tipoAward.WAB_DX
                    .Columns.Add("no", "No.")
                    .Columns.Add("book", "Book No.")
                    .Columns.Add("callsign", "Callsign")
                    .Columns.Add("ref", "Country")
                    .Columns.Add("band", "Band")
                    .Columns.Add("mode", "Mode")
                Case ClassAward.tipoAward.WAB_ISLANDS
                    .Columns.Add("no", "No.")
                    .Columns.Add("square", "Grid Square")
                    .Columns.Add("island", "Island")
                    .Columns.Add("callsign", "Callsign")
                    .Columns.Add("datautc", "Date (DD-MM-YYYY)")
                    .Columns.Add("band", "Band")
                    .Columns.Add("mode", "Mode")
            End Select

            ' Keeps the QSO id in the grid for lookups while hiding it from the user.
            .Columns(0).Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Builds the select string for the current WAB award. It returns an empty string when either
    ''' the band or the mode criterion is empty, so callers must handle "".
    ''' </summary>
    Private Function GetQueryWAB() As String
        Dim sql As String = String.Empty
        Dim critBand As String = GetBandCritery()
        Dim critMode As String = GetModeCritery()
        If critBand <> "" And critMode <> "" Then
            Select Case MyAward
                'query base

                Case ClassAward.tipoAward.WAB_SQ, ClassAward.tipoAward.WAB_LARGE_SQ, ClassAward.tipoAward.WAB_ISLANDS, ClassAward.tipoAward.WAB_CHANNEL_ISL
                    ' The flag column name comes from the enum member name. For example, WAB_SQ
                    ' selects awdtable.aWAB_SQ. The left join keeps QSOs that have no AWDTABLE
                    ' row.
                    sql = "select mylog.id,mylog.datautc,mylog.codedxcc,"
                    sql &= "mylog.callsign,mylog.banda,mylog.modo,mylog.wab_sq,"
                    sql &= "mylog.qslr,awdtable.a" & MyAward.ToString
                    sql &= " FROM mylog LEFT JOIN AWDTABLE ON"
                    sql &= " AWDTABLE.aIDQSO=MYLOG.ID"
                    ' MYCALL and LOGNAME values are passed through CTsql before being concatenated
                    ' into the string.
                    sql &= " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
                    ' Only QSOs with a non-empty wab_sq are returned for the square and island
                    ' awards.
                    sql &= " LOGNAME" & "=" & CTsql(VistaLogOM.LOGNAME) & " AND wab_sq <>''"

                Case ClassAward.tipoAward.WAB_BOOK_NR
                    ' distinct collapses identical rows. The cfm_swl left join can still return
                    ' several rows for one QSO when their swl_callsign values differ.
                    sql = "select distinct mylog.id,mylog.callsign,mylog.qslr,"
                    sql &= "mylog.datautc,cfm_swl.swl_callsign,awdtable.a" & MyAward.ToString
                    ' The first join is wrapped in parentheses because Jet/Access SQL over OleDb
                    ' requires nested joins to be parenthesized when more than one join is
                    ' chained.
                    sql &= " FROM (mylog LEFT JOIN AWDTABLE ON"
                    sql &= " AWDTABLE.aIDQSO=MYLOG.ID)"
                    sql &= " LEFT JOIN cfm_swl on cfm_swl.idqso=mylog.id"
                    sql &= " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
                    sql &= " LOGNAME" & "=" & CTsql(VistaLogOM.LOGNAME)

                Case ClassAward.tipoAward.WAB_OVERSEAS_BH
                    sql = "select distinct mylog.id,mylog.callsign,mylog.qslr,"
                    sql &= "mylog.banda, mylog.modo, mylog.dxcc,mylog.datautc,"
                    sql &= "cfm_swl.swl_callsign,awdtable.a" & MyAward.ToString
                    sql &= " FROM (mylog LEFT JOIN AWDTABLE ON AWDTABLE.aIDQSO=MYLOG.ID)"
                    sql &= " LEFT JOIN cfm_swl on cfm_swl.idqso=mylog.id"
                    sql &= " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
                    sql &= " LOGNAME" & "=" & CTsql(VistaLogOM.LOGNAME)
                    ' This award's query leaves out seven codedxcc values. The existing note names
                    ' two of them.
                    sql &= " and mylog.codedxcc <> 294 and mylog.codedxcc <> 279" 'exclude scotland and wales
                    sql &= " and mylog.codedxcc <> 265 and mylog.codedxcc <> 223"
                    sql &= " and mylog.codedxcc <> 122 and mylog.codedxcc <>114"
                    sql &= " and mylog.codedxcc <> 106"

                Case ClassAward.tipoAward.WAB_DX
                    sql = "select distinct mylog.id,mylog.callsign,mylog.qslr,"
                    sql &= "mylog.dxcc,mylog.banda,mylog.modo,mylog.datautc,"
                    sql &= "cfm_swl.swl_callsign,awdtable.a" & MyAward.ToString
                    sql &= " FROM (mylog LEFT JOIN AWDTABLE ON"
                    sql &= " AWDTABLE.aIDQSO=MYLOG.ID)"
                    sql &= " LEFT JOIN cfm_swl on cfm_swl.idqso=mylog.id"
                    sql &= " where MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
                    sql &= " LOGNAME" & "=" & CTsql(VistaLogOM.LOGNAME)
            End Select
            ' Band and mode criteria are each joined with " AND " after the case-specific WHERE
            ' clause.
            sql &= " AND " & critBand
            sql &= " AND " & critMode
            ' GetDateCritery is appended with no connector, so its result must begin with its own
            ' " AND ..." or be empty.
            sql &= GetDateCritery()
        End If
        Return sql
    End Function

End Class
