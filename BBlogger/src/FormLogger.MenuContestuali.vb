' Runs the log grid's context-menu actions: bulk edits of QSL status, comment, band, mode and RST
' on the selected QSOs, callbook and DXCC refresh of selected rows, QSL date stamping, deletion,
' and the choice of how many records the grid shows. Most edit helpers follow one path:
' GetMySelectedID collects the selected IDs, one UPDATE per ID goes through BBL.ExecSqlOnDBLog,
' and the matching grid cell is then patched in place instead of reloading. The DXCC check, the
' date updates and the record-count items reload the grid through OpenDBLog instead. Exceptions
' land in empty Catch blocks, so an error partway through ends the loop and keeps the rows already
' written.
Option Strict Off
Option Explicit On

Imports BBlogger.ModuleGlobal

Imports System.Data.OleDb

Partial Public Class FormLogger
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

#Region "Menu Contestuali LogBook"
    ''' <summary>
    ''' Sets the qsls column to arg on every selected QSO. For each ID the UPDATE runs first, and
    ''' only an ExecSqlOK result leads to a scan of the grid for the row whose first cell equals the
    ''' ID. Under Option Strict Off, that Cells(0).Value = iID comparison is late-bound. Each ID
    ''' costs up to one full pass over the grid rows.
    ''' </summary>
    Private Sub QslSModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim mySelection As ArrayList
            Dim Result As String = String.Empty

            mySelection = New ArrayList

            ' GetMySelectedID adds the selected IDs to mySelection, and each element is then read
            ' back as an Integer.
            Call GetMySelectedID(mySelection)

            For Each iID As Integer In mySelection
                ' arg goes through CTsql before it is placed in the statement, while the numeric
                ' ID is appended as it is.
                Result = "UPDATE mylog SET qsls=" & CTsql(arg) & " WHERE ID = " & iID
                If BBL.ExecSqlOnDBLog(Result) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each Record As DataGridViewRow In Me.GridLog.Rows
                    If Record.Cells(0).Value = iID Then
                        Try
                            Record.Cells("qsls").Value = arg
                        Catch ex As Exception
                        End Try
                        ' Only the first row whose first cell matches the ID is patched.
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
        End Try

        ' These lines sit outside the Try, so the cursor is restored and MultiSelect is switched
        ' off and back on even when the loop failed. The same ending closes each bulk-edit helper.
        Me.GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        Me.GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' Same flow as QslSModificati, but it writes the qslr column and its grid cell.
    ''' </summary>
    Private Sub QslRModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim mySelection As ArrayList
            Dim Result As String = String.Empty

            mySelection = New ArrayList

            Call GetMySelectedID(mySelection)

            For Each iID As Integer In mySelection
                Result = "UPDATE mylog SET qslr=" & CTsql(arg) & " WHERE ID = " & iID
                If BBL.ExecSqlOnDBLog(Result) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each Record As DataGridViewRow In Me.GridLog.Rows
                    If Record.Cells(0).Value = iID Then
                        Try
                            Record.Cells("qslr").Value = arg
                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
        End Try

        Me.GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        Me.GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' Same flow, but it writes the free-text COMMENT column. Whatever the user typed reaches the
    ''' SQL only through CTsql.
    ''' </summary>
    Private Sub CommentiQsoModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim mySelection As ArrayList
            Dim Result As String = String.Empty

            mySelection = New ArrayList

            Call GetMySelectedID(mySelection)

            For Each iID As Integer In mySelection
                Result = "UPDATE mylog SET COMMENT=" & CTsql(arg) & " WHERE ID = " & iID
                If BBL.ExecSqlOnDBLog(Result) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each Record As DataGridViewRow In Me.GridLog.Rows
                    If Record.Cells(0).Value = iID Then
                        Try
                            Record.Cells("COMMENT").Value = arg
                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
        End Try

        Me.GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        Me.GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' A band change also blanks freq, in the same UPDATE and in the grid, so a frequency from the
    ''' old band is not left next to the new band.
    ''' </summary>
    Private Sub BandeQsoModificate(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim mySelection As ArrayList
            Dim Result As String = String.Empty

            mySelection = New ArrayList

            Call GetMySelectedID(mySelection)

            For Each iID As Integer In mySelection
                Result = "UPDATE mylog SET banda=" & CTsql(arg) & ",freq='' WHERE ID = " & iID
                If BBL.ExecSqlOnDBLog(Result) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each Record As DataGridViewRow In Me.GridLog.Rows
                    If Record.Cells(0).Value = iID Then
                        ' Both cells share one Try, so if setting banda throws, the grid still
                        ' shows the old freq even though the database has already cleared it.
                        Try
                            Record.Cells("banda").Value = arg
                            Record.Cells("freq").Value = ""
                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
        End Try

        Me.GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        Me.GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' Same flow as the other helpers, writing the modo column.
    ''' </summary>
    Private Sub ModiModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim mySelection As ArrayList
            Dim Result As String = String.Empty

            mySelection = New ArrayList

            Call GetMySelectedID(mySelection)

            For Each iID As Integer In mySelection

                Result = "UPDATE mylog SET modo=" & CTsql(arg) & " WHERE ID = " & iID
                If BBL.ExecSqlOnDBLog(Result) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each Record As DataGridViewRow In Me.GridLog.Rows
                    If Record.Cells(0).Value = iID Then
                        Try
                            Record.Cells("modo").Value = arg
                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
        End Try

        Me.GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        Me.GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' After the user confirms, looks each selected row's callsign up through ClassCallbook. When
    ''' the lookup returns an address, it writes qth, nameom and locator to the database and to that
    ''' row's cells. It walks GridLog.SelectedRows directly, so the row object is at hand and no
    ''' grid scan is needed.
    ''' </summary>
    Private Sub MenuQthSelection_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuQthSelection.Click
        If MsgBox(BBL.GetResource("String137") & "?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub

        Dim myProgress As New FormWaiting

        Try
            Me.Cursor = Cursors.WaitCursor

            Dim Result As String = String.Empty
            Dim myQSO As ClassBBlogger.QSOLOG = Nothing
            Dim iID As Integer = 0
            Dim Obj As New ClassAward
            Dim strsql As String = ""
            Dim qsodata As New ClassBBlogger.OM

            ' A marquee bar gives no count, because the work per row depends on the callbook
            ' lookup.
            myProgress.PB1.Style = ProgressBarStyle.Marquee

            myProgress.Show()

            For Each r As DataGridViewRow In Me.GridLog.SelectedRows

                ' DoEvents lets the progress form repaint between lookups, which can take a while
                ' each.
                Application.DoEvents()

                iID = r.Cells(0).Value
                myQSO = BBL.GetDataQSo(iID)

                ' qsodata is reused for every row, so its fields are cleared first. Without this,
                ' a row whose lookup returns nothing could inherit the previous row's address and
                ' pass the check below.
                qsodata.LOCATOR = ""
                qsodata.NAMEOM = ""
                qsodata.ADDRESS = ""
                qsodata.CALLSIGN = myQSO.CALLSIGN

                ' The stored DXCC code goes along with the callsign, and the four False flags are
                ' passed as they stand.
                ClassCallbook.GetAllInformationFromCallbook(qsodata, myQSO.CODEDXCC, False, False, False, False)
                ' Only a non-empty ADDRESS leads to a write. Name and locator are then written
                ' even if empty, so a result with an address but no locator stores '' as the
                ' locator.
                If qsodata.ADDRESS <> "" Then
                    strsql = "update mylog set "
                    strsql &= "qth=" & CTsql(qsodata.ADDRESS) & ","
                    strsql &= "nameom=" & CTsql(qsodata.NAMEOM) & ","
                    ' The database column locator is shown in the grid column named WWL.
                    strsql &= "locator=" & CTsql(qsodata.LOCATOR) & ""
                    strsql &= " where id=" & iID
                    If BBL.ExecSqlOnDBLog(strsql) = ClassBBlogger.SqlState.ExecSqlOK Then
                        Try
                            ' Each cell has its own Try, so a missing or read-only column does not
                            ' stop the other two from updating.
                            r.Cells("nameom").Value = qsodata.NAMEOM
                        Catch ex As Exception
                        End Try
                        Try
                            r.Cells("qth").Value = qsodata.ADDRESS
                        Catch ex As Exception
                        End Try
                        Try
                            r.Cells("WWL").Value = qsodata.LOCATOR
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

        Me.GridLog.MultiSelect = False
        ' Closing the progress form outside the Try means it closes even after an exception.
        myProgress.Close()
        Me.Cursor = Cursors.Default
        Me.GridLog.MultiSelect = True

    End Sub
    ''' <summary>
    ''' Same flow as the other helpers, writing rstr.
    ''' </summary>
    Private Sub RSTrQsoModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim mySelection As ArrayList
            Dim Result As String = String.Empty

            mySelection = New ArrayList

            Call GetMySelectedID(mySelection)

            For Each iID As Integer In mySelection

                Result = "UPDATE mylog SET rstr=" & CTsql(arg) & " WHERE ID = " & iID
                If BBL.ExecSqlOnDBLog(Result) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each Record As DataGridViewRow In Me.GridLog.Rows
                    If Record.Cells(0).Value = iID Then
                        Try
                            Record.Cells("rstr").Value = arg
                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next

            Next
        Catch ex As Exception

        End Try

        Me.GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        Me.GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' Writes rsts for every selected QSO, following the same shape as RSTrQsoModificati.
    ''' </summary>
    Private Sub RSTsQsoModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim mySelection As ArrayList
            Dim Result As String = String.Empty

            mySelection = New ArrayList

            Call GetMySelectedID(mySelection)

            For Each iID As Integer In mySelection

                Result = "UPDATE mylog SET rsts=" & CTsql(arg) & " WHERE ID = " & iID
                ' The return value is not tested here, so the grid cell below is set whatever the
                ' database outcome.
                BBL.ExecSqlOnDBLog(Result)
                For Each Record As DataGridViewRow In Me.GridLog.Rows
                    If Record.Cells(0).Value = iID Then
                        Try
                            Record.Cells("rsts").Value = arg
                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next

            Next
        Catch ex As Exception

        End Try

        Me.GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        Me.GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' After the user confirms, recomputes the DXCC-derived fields of each selected QSO from its
    ''' callsign and QSO date. It saves each one with BBL.UpdateQso and finally reloads the whole
    ''' grid. The loop reads IDs from GridLog.SelectedRows.
    ''' </summary>
    Private Sub MenuCheckDXCC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuCheckDXCC.Click
        If MsgBox(BBL.GetResource("String146") & " DXCC?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub

        Dim myProgress As New FormWaiting

        Try
            Me.Cursor = Cursors.WaitCursor

            Dim Result As String = String.Empty
            Dim mySelection As ArrayList

            mySelection = New ArrayList

            Call GetMySelectedID(mySelection)

            Dim myQSO As ClassBBlogger.QSOLOG = Nothing
            Dim myDXCC As New ClassDXCC.DXCC
            Dim iID As Integer = 0
            Dim mylist As New List(Of ClassDXCC.DXCC)
            Dim Obj As New ClassAward

            myProgress.PB1.Style = ProgressBarStyle.Marquee

            For Each r As DataGridViewRow In Me.GridLog.SelectedRows

                ' Show runs on each pass, and after the first pass the form is simply already
                ' visible.
                myProgress.Show()
                Application.DoEvents()

                iID = r.Cells(0).Value

                myQSO = BBL.GetDataQSo(iID)

                Try
                    myDXCC = Nothing
                    ' Only the date part of DATAUTC_ON is passed, so the lookup is by day. A
                    ' callsign can resolve to different entities at different dates, and more than
                    ' one entry can come back.
                    mylist = BBL.ObjDxcc.GetDXCC_Info(myQSO.CALLSIGN, myQSO.DATAUTC_ON.Date)

                    ' When several entries match, the user picks one in FormResult. The first
                    ' pipe-separated field of its result is compared with each entry's COUNTRY,
                    ' and the first entry with that country is used.
                    If mylist.Count > 1 Then
                        Dim myResult As New FormResult
                        myResult.LblHeader.Text = "Multi DXCC Results for > " & myQSO.CALLSIGN
                        myResult.LoadResult(mylist)
                        myResult.ShowDialog()
                        Dim resultParts() As String = myResult.result.Split("|"c)
                        For Each Dxcc As ClassDXCC.DXCC In mylist
                            Application.DoEvents()
                            If Dxcc.COUNTRY = resultParts(0) Then
                                myDXCC = Dxcc
                                Exit For
                            End If
                        Next
                        myResult.Dispose()

                    ElseIf mylist.Count = 1 Then
                        myDXCC = mylist(0)
                    End If

                    ' When nothing matches, myDXCC stays Nothing. This test then fails or throws
                    ' into the inner Catch, and in both cases that QSO is left as it was and the
                    ' loop goes on.
                    If myDXCC.CODEDXCC > 0 Then
                        ' Appending "" turns a Nothing string into an empty one before it is
                        ' stored.
                        myQSO.WAC = myDXCC.CONT & ""
                        myQSO.WAZ = myDXCC.CQ_ZONE
                        myQSO.ITU = myDXCC.ITU_ZONE
                        myQSO.DXCC = myDXCC.COUNTRY & ""
                        myQSO.CODEDXCC = myDXCC.CODEDXCC
                        myQSO.ID_PFX = myDXCC.ID_PREF & ""
                        myQSO.EURA = myDXCC.EURA & ""
                        myQSO.IOTA_GROUP = myDXCC.IOTA_DESCR & ""
                        myQSO.IOTA_REF = myDXCC.IOTA & ""
                        ' ISLAND_ID is cleared because the IOTA group and reference are replaced
                        ' from the DXCC entry.
                        myQSO.ISLAND_ID = String.Empty
                        myQSO.WPX = myDXCC.WPX & ""
                        ' An existing locator is kept. The entity's locator fills it only when the
                        ' field is empty.
                        If myQSO.LOCATOR = "" Then myQSO.LOCATOR = myDXCC.LOCATOR & ""
                        BBL.UpdateQso(myQSO)
                    End If

                Catch ex As Exception
                End Try

            Next
        Catch ex As Exception
        End Try

        Me.GridLog.MultiSelect = False
        myProgress.Close()
        Me.Cursor = Cursors.Default
        Me.GridLog.MultiSelect = True

        ' The grid is reloaded rather than patched, because UpdateQso changes many columns that
        ' are not set in any cell here.
        OpenDBLog()

    End Sub
    ''' <summary>
    ''' Stamps the QSL-sent date on each selected QSO through BBL.UpdateDateQsl, with True meaning
    ''' the sent side, then reloads the grid.
    ''' </summary>
    Private Sub DateQslSentModificate(ByVal arg As Date, Optional ByVal solo1900 As Boolean = True, Optional ByVal statoQSL As String = "")
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim mySelection As ArrayList
            Dim Result As String = String.Empty

            mySelection = New ArrayList

            Call GetMySelectedID(mySelection)

            Dim d As New Date

            For Each iID As Integer In mySelection
                ' Rebuilding the date from year, month and day drops the time, so 14:30 on a given
                ' day is stored as midnight of that day.
                d = New Date(arg.Year, arg.Month, arg.Day)
                BBL.UpdateDateQsl(iID, True, d)
            Next

        Catch ex As Exception
        End Try

        OpenDBLog()

        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Mirrors DateQslSentModificate, but passes False to UpdateDateQsl for the received side.
    ''' </summary>
    Private Sub DateQslRecModificate(ByVal arg As Date, Optional ByVal solo1900 As Boolean = True, Optional ByVal statoQSL As String = "")
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim mySelection As ArrayList
            Dim Result As String = String.Empty

            mySelection = New ArrayList

            Call GetMySelectedID(mySelection)

            Dim d As New Date

            For Each iID As Integer In mySelection
                d = New Date(arg.Year, arg.Month, arg.Day)
                BBL.UpdateDateQsl(iID, False, d)
            Next

        Catch ex As Exception

        End Try

        OpenDBLog()

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub MenuDelSelection_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuDelSelection.Click
        ' Nothing is deleted unless the user answers Yes. Each QSO is then deleted one at a time
        ' by its ID.
        If MsgBox(BBL.GetResource("MsgDeleteQsos"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                Me.Cursor = Cursors.WaitCursor

                Dim Result As String = String.Empty

                For Each row As DataGridViewRow In Me.GridLog.SelectedRows
                    Application.DoEvents()
                    ' Val and CInt turn a non-numeric first cell into 0 instead of throwing. Each
                    ' row is removed from the grid right after a successful delete call, with no reload.
                    If BBL.CancellaSingoloQso(CInt(Val(row.Cells(0).Value))) Then GridLog.Rows.Remove(row)
                Next

            Catch ex As Exception

            End Try
            ' Restoring the cursor and MultiSelect happens only inside the confirmed branch. After
            ' a No nothing was changed, so nothing needs restoring.
            Me.GridLog.MultiSelect = False
            Me.Cursor = Cursors.Default
            Me.GridLog.MultiSelect = True
        End If
    End Sub

    ''' <summary>
    ''' Each record-count item writes its value under MainConfiguration with the key spelled exactly
    ''' RecordDiplayed, then reloads the grid with OpenDBLog. This one writes 0.
    ''' </summary>
    Private Sub ExactToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExactToolStripMenuItem.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "0")
        OpenDBLog()
    End Sub

    ''' <summary>
    ''' Same as the other record-count items, with 100.
    ''' </summary>
    Private Sub Menu100rec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu100rec.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "100")
        OpenDBLog()
    End Sub

    ''' <summary>
    ''' Same again, with 1000.
    ''' </summary>
    Private Sub Menu1000rec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu1000rec.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "1000")
        OpenDBLog()
    End Sub

    ''' <summary>
    ''' Same again, with 5000.
    ''' </summary>
    Private Sub Menu5000rec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu5000rec.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "5000")
        OpenDBLog()
    End Sub

    ''' <summary>
    ''' Same again, with 10000.
    ''' </summary>
    Private Sub Menu10000rec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu10000rec.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "10000")
        OpenDBLog()
    End Sub

    ''' <summary>
    ''' Same again, with 20000, the largest count offered here.
    ''' </summary>
    Private Sub Menu20000rec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu20000rec.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "20000")
        OpenDBLog()
    End Sub
#End Region

End Class
