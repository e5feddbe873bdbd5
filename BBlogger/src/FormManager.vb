''' <summary>
''' Lists, searches, adds, edits and deletes manager/callsign records held by BBL, in a grid with a
''' navigator and an entry tab. Load sets localized captions, fills the year list and starts
''' Timerwait. Each tick rebuilds a DataView over BBL.GetDataTableManager and binds it through one
''' BindingSource to both grid and navigator, so save and delete restart the timer to reload. The
''' field idManager picks the save mode: zero means a new record checked through
''' BBL.CheckingManager, a positive value means BBL.UpdateManager on that id. EditaManager sets it
''' from the selected row, and save and delete set it back to zero.
''' </summary>
Public Class FormManager

    ''' <summary>
    ''' Replaced with a fresh view over the manager table on every timer tick.
    ''' </summary>
    Private dv As DataView
    Private MyBindingSource As BindingSource
    ''' <summary>
    ''' Zero while entering a new record; otherwise the id taken from cell 0 of the row being
    ''' edited.
    ''' </summary>
    Private idManager As Integer

    ''' <summary>
    ''' F4 loads the selected row into the entry tab, the same as the edit menu item.
    ''' </summary>
    Private Sub FormKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
        If e.KeyCode = Keys.F4 Then
            EditaManager()
        End If
    End Sub
    ''' <summary>
    ''' Runs after every rebind. Any exception, such as a missing "id" column or fewer than six
    ''' columns, ends the styling at that point without notice.
    ''' </summary>
    Private Sub SetGridStyle()
        Try
            With DataGridMng
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .ReadOnly = True
                .RowHeadersVisible = False
                .RowsDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Bold)
                .MultiSelect = False
                .Columns("id").Visible = False
                ' Column 5 is the notes cell that EditaManager reads, and it takes the leftover
                ' width.
                .Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With

        Catch ex As Exception
        End Try
    End Sub
    Private Sub FormManager_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub FormManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor

        BindingNavigatorCountItem.Text = BBL.GetResource("String147") + " {0}"
        BindingNavigatorCountItem.ToolTipText = BBL.GetResource("String148")
        BindingNavigatorMoveFirstItem.Text = BBL.GetResource("String149")
        BindingNavigatorMovePreviousItem.Text = BBL.GetResource("String150")
        BindingNavigatorMoveNextItem.Text = BBL.GetResource("String151")
        BindingNavigatorMoveLastItem.Text = BBL.GetResource("String152")
        BtnFindManager.Text = BBL.GetResource("String153")
        BtnFindCall.Text = BBL.GetResource("String154")
        Btnsave.Text = BBL.GetResource("String156")
        Label3.Text = BBL.GetResource("String157")
        TabNewManager.Text = BBL.GetResource("String155")

        CancellaManager.Text = BBL.GetResource("String37") + " Manager/Call"

        ' Adds 91 years, 1960 through 2050 inclusive.
        For l As Int16 = 1960 To 2050
            CmbAnno.Items.Add(l)
        Next
        CmbAnno.Text = Now.Year.ToString

        ' Binding happens on the first tick, after Load has returned.
        Timerwait.Start() 'determina visualizzazione del DataGrid

        idManager = 0
    End Sub

    Private Sub Timerwait_Tick(sender As Object, e As EventArgs) Handles Timerwait.Tick
        ' Stopping at once makes each Start give exactly one reload.
        Timerwait.Stop()

        If MyBindingSource IsNot Nothing Then MyBindingSource = Nothing
        If BNav.BindingSource IsNot Nothing Then BNav.BindingSource = Nothing

        dv = New DataView(BBL.GetDataTableManager)
        MyBindingSource = New BindingSource()
        MyBindingSource.DataSource = dv
        BNav.BindingSource = MyBindingSource
        DataGridMng.DataSource = MyBindingSource
        ' Shows the rows loaded, e.g. 42 rows gives "Manager : 42".
        Me.Text = "Manager : " & DataGridMng.RowCount
        SetGridStyle()

        Me.Cursor = Cursors.Default
        TextFind.Focus()
    End Sub


    Private Sub Btnsave_Click(sender As Object, e As EventArgs) Handles Btnsave.Click

        ' Call and manager are required; info and notes may stay empty.
        If TextCall.Text = "" Or TextManager.Text = "" Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        Dim ParManager As New ClassBBlogger.InfoManager
        With ParManager
            .ManagerYear = CmbAnno.Text
            .ManagerCall = TextCall.Text
            .Manager = TextManager.Text
            .ManagerInfo = TextInfo.Text
            .ManagerNotes = TextNote.Text
        End With

        ' A positive id means the fields came from EditaManager, so the row is updated rather than
        ' checked as new.
        If idManager > 0 Then
            ParManager.IDManager = idManager
            BBL.UpdateManager(ParManager)
            Timerwait.Start()
        ElseIf BBL.CheckingManager(ParManager) = ClassBBlogger.SqlState.ExecSqlDuplicate Then
            MsgBox(BBL.GetResource("String102"), MsgBoxStyle.Exclamation)
            Me.Cursor = Cursors.Default
        Else
            Timerwait.Start()
        End If

        CmbAnno.Text = Now.Date.ToString("yyyy")
        TextCall.Text = ""
        TextManager.Text = ""
        TextInfo.Text = ""
        TextNote.Text = ""
        idManager = 0

        TabNewManager.Text = BBL.GetResource("String155")

    End Sub

    Private Sub BtnFindManager_Click(sender As Object, e As EventArgs) Handles BtnFindManager.Click
        RicercheManager(True)
    End Sub

    Private Sub BtnFindCall_Click(sender As Object, e As EventArgs) Handles BtnFindCall.Click
        RicercheManager(False)
    End Sub

    ''' <summary>
    ''' True searches the "manager" column, False the "callsign" column. Find returns the first
    ''' matching index or -1. Setting Position moves the grid and navigator together because they
    ''' share the BindingSource.
    ''' </summary>
    Private Sub RicercheManager(ByVal ParMan As Boolean)

        Dim Result As Integer = 0
        If ParMan = True Then
            Result = MyBindingSource.Find("manager", TextFind.Text.Trim)
        Else
            Result = MyBindingSource.Find("callsign", TextFind.Text.Trim)
        End If

        If Result >= 0 Then
            MyBindingSource.Position = Result
        Else
            MsgBox(BBL.GetResource("StringNoFound"), MsgBoxStyle.Exclamation)
        End If

    End Sub

    Private Sub CancellaManager_Click(sender As Object, e As EventArgs) Handles CancellaManager.Click
        ' Works only on a selected row. MultiSelect is off, so index 0 is the sole selection.
        If DataGridMng.SelectedRows.Count = 0 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        Dim ParManager As New ClassBBlogger.InfoManager
        Dim idx As Integer = DataGridMng.SelectedRows(0).Index
        ' Cells 0 to 3 hold id, call, manager and year, the same mapping EditaManager uses.
        idManager = DataGridMng.Rows(idx).Cells(0).Value
        ParManager.IDManager = idManager
        ParManager.ManagerYear = DataGridMng.Rows(idx).Cells(3).Value
        ParManager.ManagerCall = DataGridMng.Rows(idx).Cells(1).Value
        ParManager.Manager = DataGridMng.Rows(idx).Cells(2).Value
        ParManager.ManagerInfo = ""
        BBL.DeleteFromManager(ParManager)

        Timerwait.Start()
        ' The wait cursor stays until the tick restores the default.
        Me.Cursor = Cursors.WaitCursor
        idManager = 0

    End Sub

    Private Sub MenuModifica_Click(sender As Object, e As EventArgs) Handles MenuModifica.Click
        EditaManager()
    End Sub

    ''' <summary>
    ''' Copies the selected row into the entry fields and keeps its id, so the next save updates
    ''' that row. Appending "" turns DBNull cells into empty strings.
    ''' </summary>
    Private Sub EditaManager()
        If DataGridMng.SelectedRows.Count = 0 Then Exit Sub
        TabNewManager.Text = "Edit Manager"
        Dim idx As Integer = DataGridMng.SelectedRows(0).Index
        idManager = DataGridMng.Rows(idx).Cells(0).Value
        CmbAnno.Text = DataGridMng.Rows(idx).Cells(3).Value & ""
        TextCall.Text = DataGridMng.Rows(idx).Cells(1).Value & ""
        TextManager.Text = DataGridMng.Rows(idx).Cells(2).Value & ""
        TextInfo.Text = DataGridMng.Rows(idx).Cells(4).Value & ""
        TextNote.Text = DataGridMng.Rows(idx).Cells(5).Value & ""
        ' Switching to tab 1 raises SelectedIndexChanged, which puts focus on TextCall.
        TabControl1.SelectedIndex = 1
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 1 Then TextCall.Select()
    End Sub

End Class
