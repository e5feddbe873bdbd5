' Loads the current log's view settings and QSO records into the GridLog grid, then keeps that
' grid in step with the entry, edit, search and delete forms opened from it. OpenDBLog reads the
' last used log name from the ini file and fetches its view through BBL. It then resets short
' favorite band and mode lists, binds the records and raises LogStarted, or returns control to
' FormBase when the view does not match. NewQso and ModificaQSO pick FormSwl, FormExpedition or
' FormQSO from VistaLogOM.TIPOLOG and subscribe to their events, so saved QSOs come back through
' the refresh handlers. Those handlers find a row with RicercaTrovata by the id in column 0 and
' write values into cells by column name. VistaLogOM and logTable are set by OpenDBLog and read by
' the other methods.
Imports BBlogger.ClassBBlogger

Partial Public Class FormLogger
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Takes the id from column 0 of the first selected row. With no selection, SelectedRows(0)
    ''' throws before the picture form is created, and the empty Catch leaves nothing open.
    ''' </summary>
    Public Sub OpenLoggerImageQsl()
        Try
            Dim Id As Integer = GridLog.Rows(GridLog.SelectedRows(0).Index).Cells(0).Value
            Dim Fq As New FormQslPicture
            Fq.Show()
            Fq.OpenQsoImage(Id)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' DataTable bound to GridLog. OpenDBLog replaces it and disposes the previous one, and its row
    ''' count drives the totals in UpdateStatusBar.
    ''' </summary>
    Private logTable As DataTable

    ''' <summary>
    ''' After a column sort the top row is selected again. On an empty grid Rows(0) throws and the
    ''' error is ignored.
    ''' </summary>
    Private Sub GridLog_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridLog.Sorted
        Try
            GridLog.Rows(0).Selected = True
        Catch : End Try
    End Sub
    Private Sub ConsentiUtilizzo()
        ToolStrip1.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub BloccaLog()
        GridLog.DataSource = Nothing
        ToolStrip1.Enabled = False
    End Sub

    ''' <summary>
    ''' Shows the wait cursor and a wait form while loading. It also needs the ini keys LastLogUsed
    ''' and RecordDiplayed, which are read exactly as spelled here.
    ''' </summary>
    Private Sub OpenDBLog()

        Me.Cursor = Cursors.WaitCursor
        Dim Fw As New FormWaiting
        Try

            Dim LastLogUsed As String = LeggeFileIniBBLogger("MainConfiguration", "LastLogUsed")
            ' Val yields 0 when the key is missing or not numeric, and that value goes straight to
            ' GetDataLogView as the record count.
            Dim RecordDisplayed As Short = Val(LeggeFileIniBBLogger("MainConfiguration", "RecordDiplayed"))
            GridLog.DataSource = Nothing
            GridLog.Visible = False
            VistaLogOM = New VISTALOG
            VistaLogOM = BBL.GetMyVistaData(LastLogUsed)
            ' Loading goes ahead only when the view returned by BBL has the requested name. Any
            ' other result takes the Else path, which gives log selection back to FormBase.
            If VistaLogOM.LOGNAME = LastLogUsed Then
                If logTable IsNot Nothing Then logTable.Dispose()
                logTable = New DataTable
                ' The favorites are semicolon lists of "1;" flags, so a full set of 67 modes is
                ' 134 characters and 29 bands is 58. If either list is shorter than its minimum,
                ' both are rebuilt with every flag on and saved to the viste row with this view's
                ' ID.
                If VistaLogOM.FAVORITEBANDS.Length < 56 Or VistaLogOM.FAVORITEMODES.Length < 134 Then
                    VistaLogOM.FAVORITEMODES = ""
                    VistaLogOM.FAVORITEBANDS = ""
                    For I As Short = 1 To 67
                        VistaLogOM.FAVORITEMODES = VistaLogOM.FAVORITEMODES & "1;"
                    Next
                    For A As Short = 1 To 29
                        VistaLogOM.FAVORITEBANDS = VistaLogOM.FAVORITEBANDS & "1;"
                    Next

                    ' Values are passed through CTsql and concatenated into the statement, which
                    ' BBL runs against the log database.
                    Dim wSql As String = "UPDATE viste SET "
                    wSql = wSql & "favoritebands= " & CTsql(VistaLogOM.FAVORITEBANDS) & ","
                    wSql = wSql & "favoritemodes= " & CTsql(VistaLogOM.FAVORITEMODES) & ""
                    wSql = wSql & " WHERE ID=" & VistaLogOM.ID
                    BBL.ExecSqlOnDBLog(wSql)
                End If
                Fw.PB1.Style = ProgressBarStyle.Marquee
                Fw.Show()
                ' Pumps messages for about 2000 ms, so the wait form is painted and its marquee
                ' runs before GetDataLogView blocks the UI thread.
                Dim TimerEnd As DateTime = Now.AddMilliseconds(2000)
                Do
                    Application.DoEvents()
                Loop Until Now > TimerEnd
                logTable = BBL.GetDataLogView(RecordDisplayed)
                GridLog.DataSource = logTable
                SetGridStyle()
                GridLog.Visible = True
                BtnSearchLog.Enabled = True
                BtnNewQso.Enabled = True
                BtnColonne.Enabled = True
                ' Writes back the name that was just read, so the ini keeps naming the log that
                ' was successfully opened.
                ScriviFileIniBBlogger("MainConfiguration", "LastLogUsed", LastLogUsed)
                ConsentiUtilizzo()
                UpdateStatusBar()
                ' Raised only after the grid is bound, the toolbar is enabled and the status bar
                ' is filled, so listeners see a usable log.
                RaiseEvent LogStarted()
            Else
                ' Disposes the wait form and resets the cursor before FormBase.ScegliunLog runs,
                ' then closes this logger form.
                Fw.Dispose()
                Me.Cursor = Cursors.Default
                My.Forms.FormBase.ScegliunLog()
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' Cursor and wait form are reset on every path, including when an exception was reported
        ' above.
        Me.Cursor = Cursors.Default
        Fw.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the tab and status text from the view name. Totals and the selected call are added
    ''' only when a row is selected. The QSO number counts from the bottom: with 120 rows, index 0
    ''' shows 120 and index 119 shows 1.
    ''' </summary>
    Private Sub UpdateStatusBar()
        Try
            MyLogger.TabText = "MainLog : " & VistaLogOM.LOGNAME
            StatusLog.Text = "MainLog : " & VistaLogOM.LOGNAME
            If GridLog.SelectedRows.Count > 0 Then
                StatusLog.Text &= "      -  Total QSO : " & logTable.Rows.Count
                StatusLog.Text &= "    >>>> CallSign : " & GridLog.SelectedRows(0).Cells("callsign").Value
                StatusLog.Text &= "    Qso N° " & logTable.Rows.Count - GridLog.SelectedRows(0).Index
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Starts from a QSO cleared against the current view, so NewQso opens an empty entry form with
    ''' no call written in.
    ''' </summary>
    Private Sub NewQso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNewQso.Click
        Dim QsoIn As New QSOLOG
        BBL.ClearQSO(QsoIn, VistaLogOM)
        NewQso(QsoIn)
    End Sub

    ''' <summary>
    ''' Does nothing when the ini has no last log, or when TIPOLOG matches none of the three cases.
    ''' Each entry form reports inserts through UpdateGridLog to RefreshLogAfterInsert. Only
    ''' FormExpedition also hooks DeleteLastQso.
    ''' </summary>
    Public Sub NewQso(ByVal ParQso As QSOLOG)
        Dim LastLogUsed As String = LeggeFileIniBBLogger("MainConfiguration", "LastLogUsed")
        If LastLogUsed = "" Then Exit Sub
        Select Case VistaLogOM.TIPOLOG
            Case TipoLOG.SWL
                Dim NewSwl As New FormSwl
                AddHandler NewSwl.UpdateGridLog, AddressOf RefreshLogAfterInsert
                NewSwl.Show()
                If ParQso.CALLSIGN <> "" Then NewSwl.WriteCallToQso(ParQso, True)
            Case TipoLOG.EXPEDITIONER
                Dim FexT As New FormExpedition
                FexT.Text = VistaLogOM.EXPTYPE.ToString & " " & VistaLogOM.AWD_REF
                AddHandler FexT.UpdateGridLog, AddressOf RefreshLogAfterInsert
                AddHandler FexT.DeleteLastQso, AddressOf DeleteQSOfromOtherForm
                FexT.Show()
                If ParQso.CALLSIGN <> "" Then FexT.WriteCallToQso(ParQso)
            Case TipoLOG.HUNTER
                Dim Fq As New FormQSO
                AddHandler Fq.UpdateGridLog, AddressOf RefreshLogAfterInsert
                Fq.Show()
                If ParQso.CALLSIGN <> "" Then Fq.WriteCallToQso(ParQso, True)
        End Select
    End Sub

    ''' <summary>
    ''' Called from other forms. A ParId of 0 means the QSO in the grid's top row. The grid row is
    ''' removed after CancellaSingoloQso is called, without checking its result.
    ''' </summary>
    Private Sub DeleteQSOfromOtherForm(ByVal ParId As Integer)
        Try
            Dim Id As Integer = 0
            If ParId = 0 Then
                Id = GridLog.Rows(0).Cells(0).Value
            Else
                Id = ParId
            End If
            BBL.CancellaSingoloQso(Id)
            ' The grid drops the row whose id was deleted from the database.
            For Each GridRow As DataGridViewRow In GridLog.Rows
                If GridRow.Cells(0).Value = Id Then GridLog.Rows.Remove(GridRow) : Exit For
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuEliminaQSO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEliminaQSO.Click
        If MsgBox(BBL.GetResource("MsgDeleteQso"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                Dim Row As Integer = GridLog.SelectedRows(0).Index
                Dim Id As Integer = GridLog.Rows(Row).Cells(0).Value
                ' Unlike DeleteQSOfromOtherForm, the grid row is removed only when
                ' CancellaSingoloQso returns True.
                If BBL.CancellaSingoloQso(Id) Then GridLog.Rows.Remove(GridLog.SelectedRows(0))
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub MenuModificaQSO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuModificaQSO.Click
        ModificaQSO()
    End Sub

    Public Sub ModificaQSO()
        Try
            ' Skips edits when several rows are selected or when the id cell is 0. Saved edits
            ' return through RefreshLogAfterChange, which updates the existing row in place.
            If GridLog.SelectedRows.Count > 1 Then Exit Sub
            Dim Id As Integer = GridLog.Rows(GridLog.SelectedRows(0).Index).Cells("id").Value
            If Id = 0 Then Exit Sub
            Select Case VistaLogOM.TIPOLOG
                Case TipoLOG.SWL
                    Dim NewSwl As New FormSwl
                    NewSwl.IDqso = Id
                    AddHandler NewSwl.UpdateGridLog, AddressOf RefreshLogAfterChange
                    NewSwl.Show()
                Case TipoLOG.EXPEDITIONER
                    Dim FexT As New FormExpedition
                    FexT.IDqso = Id
                    AddHandler FexT.UpdateGridLog, AddressOf RefreshLogAfterChange
                    FexT.Show()
                Case TipoLOG.HUNTER
                    Dim Fq As New FormQSO
                    Fq.IDqso = Id
                    AddHandler Fq.UpdateGridLog, AddressOf RefreshLogAfterChange
                    Fq.Show()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' While any form named FormQSO, FormSWL or FormExpedition is open, the grid gets no context
    ''' menu. The names are compared case-sensitively.
    ''' </summary>
    Private Sub GridLog_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridLog.MouseDown
        Try
            For Each F As Form In Application.OpenForms
                If F.Name = "FormQSO" Or F.Name = "FormSWL" Or F.Name = "FormExpedition" Then
                    GridLog.ContextMenuStrip = Nothing
                    Exit Sub
                End If
            Next
            If GridLog.Rows.Count = 0 Then GridLog.ContextMenuStrip = Nothing : Exit Sub
            ' A right click shows MenuGridLog2 for a multi-row selection and MenuGridLog for a
            ' single row.
            If e.Button = MouseButtons.Right Then
                If GridLog.SelectedRows.Count > 1 Then
                    GridLog.ContextMenuStrip = MenuGridLog2
                    MenuGridLog2.Show(GridLog, New Point(e.X, e.Y))
                Else
                    GridLog.ContextMenuStrip = MenuGridLog
                    MenuGridLog.Show(GridLog, New Point(e.X, e.Y))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Single selection stays on during the modal search, so rows chosen by the search handlers are
    ''' not added to an earlier selection. ShowDialog blocks until the search form closes, and its
    ''' events reach the handlers while it is open.
    ''' </summary>
    Public Sub SearchLog()
        Me.[Select]()
        GridLog.MultiSelect = False
        Try
            Dim Frq As New FormRicerche
            AddHandler Frq.Deleterecord, AddressOf DeleteQSOfromOtherForm
            AddHandler Frq.RefreshLogAfterFind, AddressOf RefreshLogAfterChange
            AddHandler Frq.RefreshLogAfterQslRx, AddressOf RefreshLogAfterChangeQslRx
            Frq.ShowDialog()
            Frq.Dispose()
        Catch ex As Exception
        End Try
        GridLog.MultiSelect = True
    End Sub

    Private Sub SearchLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSearchLog.Click
        SearchLog()
    End Sub

    ''' <summary>
    ''' Returns the index of the first row whose column 0 equals ParId and scrolls column 2 of that
    ''' row to the top, or returns -1 when no row matches or an error occurs. Every call turns
    ''' MultiSelect back on, including calls made during SearchLog's dialog.
    ''' </summary>
    Private Function RicercaTrovata(ByVal ParId As Integer) As Integer
        Dim R As Integer = -1
        Try
            GridLog.Select()
            For I As Integer = 0 To GridLog.RowCount - 1
                If GridLog.Rows(I).Cells(0).Value = ParId Then
                    GridLog.Rows(I).Selected = True
                    GridLog.FirstDisplayedCell() = GridLog(2, I)
                    R = I
                    Exit For
                End If
            Next
        Catch ex As Exception
            R = -1
        End Try
        GridLog.MultiSelect = True
        Return R
    End Function

    ''' <summary>
    ''' When the id is not found, Irow is -1, Rows(-1) throws, and the Catch leaves the grid
    ''' unchanged.
    ''' </summary>
    Public Sub RefreshLogAfterChangeQslRx(ByVal qsoID As Integer, ByVal TipoQsl As String)
        Dim Irow As Integer = RicercaTrovata(qsoID)
        Try
            GridLog.Rows(Irow).Selected = True
            GridLog.Rows(Irow).Cells("QSLr").Value = TipoQsl
        Catch ex As Exception
        End Try
    End Sub

    Public Sub RefreshLogAfterChangeQslTx(ByVal qsoID As Integer, ByVal TipoQsl As String)
        Dim Irow As Integer = RicercaTrovata(qsoID)
        Try
            GridLog.Rows(Irow).Selected = True
            GridLog.Rows(Irow).Cells("QSLs").Value = TipoQsl
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the saved QSO into its existing grid row without reloading the table, and returns
    ''' early when the id is not in the grid.
    ''' </summary>
    Public Sub RefreshLogAfterChange(ByVal qso As QSOLOG)
        Dim Irow As Integer = -1
        Irow = RicercaTrovata(qso.ID)
        If Irow = -1 Then Exit Sub
        GridLog.Rows(Irow).Selected = True
        ' Each cell write has its own Try, so a column missing from the current layout skips only
        ' that field. DATA1 and DATA2 both receive DATAUTC_ON.
        Try : GridLog.Rows(Irow).Cells("CODEDXCC").Value = qso.CODEDXCC : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("DATA1").Value = qso.DATAUTC_ON : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("DATA2").Value = qso.DATAUTC_ON : Catch ex As Exception : End Try
        Try
            ' SWL logs show two call columns, the heard call and the call in QSO. The other log
            ' types have a single CALLSIGN column.
            If VistaLogOM.TIPOLOG = TipoLOG.SWL Then
                GridLog.Rows(Irow).Cells("CALL HRD").Value = qso.CALLSIGN
                GridLog.Rows(Irow).Cells("CALL InQSO").Value = qso.CALLSIGN2
            Else
                GridLog.Rows(Irow).Cells("CALLSIGN").Value = qso.CALLSIGN
            End If
        Catch ex As Exception
        End Try
        Try : GridLog.Rows(Irow).Cells("MODO").Value = qso.MODO : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("BANDA").Value = qso.BANDA : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("WAC").Value = qso.WAC : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("WAZ").Value = qso.WAZ : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("WPX").Value = qso.WPX : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("ITU").Value = qso.ITU : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("DXCC").Value = qso.DXCC : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("QSLs").Value = qso.QSLs : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("QSLr").Value = qso.QSLr : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("RSTr").Value = qso.RSTr : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("RSTs").Value = qso.RSTs : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("NAMEOM").Value = qso.NAMEOM : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("QTH").Value = qso.QTH : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("COMMENT").Value = qso.COMMENT : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("QSL_MANAGER").Value = qso.QSL_MANAGER : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("WWL").Value = qso.LOCATOR : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("PROP").Value = qso.PROPAGAZIONE : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("QRB").Value = qso.QRB : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("FREQ").Value = qso.FREQ : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("SATNAME").Value = qso.SATNAME : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("SATMODE").Value = qso.SATMODE : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("PWR").Value = qso.PWR : Catch ex As Exception : End Try
        ' County and state come from the QSO's REF_AWD award references. When REF_AWD is unset,
        ' the write fails and only that cell is skipped.
        Try : GridLog.Rows(Irow).Cells("US-COUNTY").Value = qso.REF_AWD.COUNTY : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("US-STATE").Value = qso.REF_AWD.WAS : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("eQslS").Value = qso.eQsls : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("eQslR").Value = qso.eQslr : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("LoTwS").Value = qso.LotwQsls : Catch ex As Exception : End Try
        Try : GridLog.Rows(Irow).Cells("LoTwR").Value = qso.LotwQslr : Catch ex As Exception : End Try
    End Sub

End Class
