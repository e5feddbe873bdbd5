' Hosts the log grid in a user control. The constructor loads captions and then starts a timer
' whose single tick opens the log database. SetGridStyle applies fonts, headers, formats, sort
' order and saved widths read from the INI configuration. When the handle is really destroyed, the
' column widths are written to the same INI key just before the log database is closed, and
' SetGridStyle restores them when manual sizing is configured. LoggerKeyDown jumps to the first
' row whose dxcc value starts with the pressed key, and four flags record which of the eqslr,
' qslr, qsls and lotwr columns the current grid has.
Partial Public Class UCLogger
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MenuQthSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator53 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuCheckDXCC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuDelSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStatusDXCC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuEliminaQSO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLog As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStatusCall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuModificaQSO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuGridLog As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TimerLog As System.Windows.Forms.Timer
    Friend WithEvents GridLog As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuInviaQSLEmail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnFastQSO As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Holds the numeric DataGridViewAutoSizeColumnsMode read from the INI file: 1 is None (manual
    ''' widths, restored from WidthColumns) and 10 is DisplayedCells, the default used when the
    ''' setting is missing or zero.
    ''' </summary>
    Private ModoColumn As Short

    Public Sub New()
        InitializeComponent()
        Cursor = Cursors.WaitCursor

        LoadLanguage()
        BloccaLog()
        ' This is a shared property, so it turns off the cross-thread access check for every
        ' control in the application, not only this one.
        Control.CheckForIllegalCrossThreadCalls = False
        ' Opening the log is deferred to the first timer tick, so it runs after construction has
        ' finished rather than inside the constructor.
        TimerLog.Start()
    End Sub

    Public Sub SettaTasti()

        BtnFastQSO.Visible = False
        ' The fast-entry button starts hidden and is shown only when the current log type is
        ' HUNTER, so calling this again after a log change gives the right visibility either way.
        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.HUNTER Then BtnFastQSO.Visible = True

    End Sub

    Private Sub UCLogger_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        ' HandleDestroyed also fires while WinForms recreates the handle. In that case the control
        ' lives on, so widths must not be saved and the database must not be closed.
        If Me.RecreatingHandle Then Exit Sub
        ' Widths are saved before the database is closed, while the grid still has its columns.
        SalvaLogColumnsWidth()

        BBL.CloseDBLog()
    End Sub

    Public Sub LoadLanguage()

        BtnNewQso.Text = BBL.GetResource("String123")
        BtnSearchLog.Text = BBL.GetResource("String124")
        SetYToQslS.Text = BBL.GetResource("SetYToQslS")
        SetYToQslR.Text = BBL.GetResource("String127")
        SetDToQslS.Text = BBL.GetResource("SetYToQslS1")
        SetDToQslR.Text = BBL.GetResource("String128")
        SetIToQslR.Text = BBL.GetResource("String126")
        SetIToQslS.Text = BBL.GetResource("String190")

        BtnColonne.Text = BBL.GetResource("String129")
        MenuRiordinoColonne.Text = BBL.GetResource("String130")
        MenuAutosizeColonne.Text = BBL.GetResource("String131")
        MenuManualCol.Text = BBL.GetResource("String132")
        MenuGridFont.Text = BBL.GetResource("String133")
        BtnNewQso.Text = BBL.GetResource("String123")
        BtnSearchLog.Text = BBL.GetResource("String124")

        MenuModificaQSO.Text = BBL.GetResource("String205")
        MenuEliminaQSO.Text = BBL.GetResource("String135")
        MenuModQso.Text = BBL.GetResource("String136")
        MenuQthSelection.Text = BBL.GetResource("String137")
        MenuDelSelection.Text = BBL.GetResource("String138")
        BtnSpeddSearch.Text = BBL.GetResource("String96")
        MenuInviaQSLEmail.Text = BBL.GetResource("QSLInviaPerEmail")
    End Sub

    Public Event LogStarted As LogStartedEventHandler

    Public Sub LoggerKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        Try
            ' Sorting ascending first makes the loop below find the alphabetically first dxcc that
            ' matches. The sort stays in effect after the jump.
            GridLog.Sort(GridLog.Columns("dxcc"), System.ComponentModel.ListSortDirection.Ascending)

            For i As Integer = 0 To GridLog.RowCount - 1
                ' The match is on the key's enum name, so letter keys compare as single letters
                ' such as "A". Any exception, such as an empty cell value, ends the search
                ' silently in the Catch.
                If GridLog.Rows(i).Cells("dxcc").Value.ToString.StartsWith(e.KeyCode.ToString) Then
                    GridLog.ClearSelection()
                    GridLog.Rows(i).Selected = True
                    ' Scrolls the matched row to the top by making its third column's cell the
                    ' first one displayed.
                    GridLog.FirstDisplayedCell = GridLog(2, i)
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    Private Sub SalvaLogColumnsWidth()
        Try
            If GridLog.ColumnCount > 0 Then
                Dim sWidthCol As String = String.Empty
                For i As Integer = 0 To GridLog.ColumnCount - 1
                    ' Produces a list such as "60;120;80;" with a trailing separator. SetGridStyle
                    ' relies on this when it skips the last, empty element after splitting.
                    sWidthCol = sWidthCol & GridLog.Columns(i).Width & ";"
                Next
                ScriviFileIniBBlogger("MainConfiguration", "WidthColumns", sWidthCol)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TimerLog_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLog.Tick
        ' Stopping the timer first makes this a one-shot tick, so OpenDBLog runs once per
        ' TimerLog.Start.
        TimerLog.Stop()
        OpenDBLog()
    End Sub

    Private Sub RicaricaLog()
        ' Records the current log name as the last one used before reopening it.
        ScriviFileIniBBlogger("MainConfiguration", "LastLogUsed", VistaLogOM.LOGNAME)
        OpenDBLog()
    End Sub

    ''' <summary>
    ''' These four flags are cleared at the start of SetGridStyle and set again from the column
    ''' names each time it runs.
    ''' </summary>
    Private coleQslr As Boolean
    Private colLotW As Boolean
    Private colQslr As Boolean
    Private colQsls As Boolean

    Private Sub SetGridStyle()
        Try
            coleQslr = False
            colQslr = False
            colQsls = False
            colLotW = False

            ModoColumn = Val(LeggeFileIniBBLogger("MainConfiguration", "ModeColumns"))
            ' Val returns 0 for an empty or non-numeric setting, which falls back to 10
            ' (DisplayedCells).
            If ModoColumn = 0 Then ModoColumn = 10
            Dim FontString As String = String.Empty
            Dim FontStr() As String = Nothing
            FontString = LeggeFileIniBBLogger("MainConfiguration", "GridLogFont")

            Try
                If FontString <> "" Then
                    ' The stored font is "name#size#style#color". For example, "Tahoma#9#1#Blue"
                    ' gives 9-point Bold (FontStyle value 1) in blue. A string with fewer parts
                    ' throws inside the inner Try and leaves the current fonts unchanged.
                    FontStr = FontString.Split("#"c)
                    GridLog.RowsDefaultCellStyle.Font = New Font(FontStr(0), CSng(FontStr(1)), CInt(FontStr(2)), GraphicsUnit.Point)
                    GridLog.ColumnHeadersDefaultCellStyle.Font = New Font(FontStr(0), CSng(FontStr(1)), CInt(FontStr(2)), GraphicsUnit.Point)
                    GridLog.RowsDefaultCellStyle.ForeColor = Color.FromName(FontStr(3))
                Else
                    ' With no saved font, rows use 7-point regular Tahoma and headers use
                    ' 8.25-point bold Tahoma.
                    GridLog.RowsDefaultCellStyle.Font = New Font("Tahoma", 7, FontStyle.Regular, GraphicsUnit.Point)
                    GridLog.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8.25!, FontStyle.Bold, GraphicsUnit.Point)
                End If
            Catch ex As Exception
            End Try

            With GridLog
                .ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken
                .SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
                .RowHeadersVisible = False
                .ReadOnly = True
                .MultiSelect = True
                .AutoSizeColumnsMode = ModoColumn
                .Columns("ID").Visible = False
                .Columns("CODEDXCC").Visible = False

                If .Columns("DATA1") IsNot Nothing Then
                    If .Columns("DATA1").Visible = True Then
                        .Columns("DATA1").DefaultCellStyle.Format = "dd-MM-yyyy"
                        .Columns("DATA1").HeaderText = "DD-MM-YYYY"
                    End If
                End If
                If .Columns("DATA2") IsNot Nothing Then
                    If .Columns("DATA2").Visible = True Then
                        ' Checks whether the current culture's time separator is a colon and picks
                        ' the matching hour:minute format, HH:mm or HH.mm.
                        If Now.ToString().Contains(":") Then
                            .Columns("DATA2").DefaultCellStyle.Format = "HH:mm"
                        Else
                            .Columns("DATA2").DefaultCellStyle.Format = "HH.mm"
                        End If
                        .Columns("DATA2").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
                        .Columns("DATA2").HeaderText = "UTC Time"
                    End If
                End If
                If .Columns("MODO") IsNot Nothing Then .Columns("MODO").HeaderText = "Mode"
                If .Columns("BANDA") IsNot Nothing Then .Columns("BANDA").HeaderText = "Band"
                If .Columns("NAMEOM") IsNot Nothing Then .Columns("NAMEOM").HeaderText = "Name"
                If .Columns("QSL_MANAGER") IsNot Nothing Then .Columns("QSL_MANAGER").HeaderText = "Qsl Mngr"
                If .Columns("FREQ") IsNot Nothing Then
                    .Columns("FREQ").HeaderText = "FREQ (Mhz)"
                    .Columns("FREQ").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                End If
                If .Columns("PWR") IsNot Nothing Then .Columns("PWR").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                ' The initial order is by date, descending, so later dates appear at the top.
                If .Columns("DATA1") IsNot Nothing Then .Sort(GridLog.Columns("DATA1"), System.ComponentModel.ListSortDirection.Descending)

                ' Rebuilds the header font as bold from whatever font was set above, so headers
                ' are bold even when the saved style is regular.
                .ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font(.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)

                Try
                    ' Saved widths are applied only in None mode. In the autosize modes the grid
                    ' would override them anyway.
                    If ModoColumn = 1 Then
                        Dim larghezze() As String = LeggeFileIniBBLogger("MainConfiguration", "WidthColumns").Split(";"c)
                        If larghezze.Length > 0 Then

                            ' The upper bound Length - 2 skips the empty element after the
                            ' trailing ";". For example, "60;120;80;" splits into four items and
                            ' sets columns 0 to 2. If more widths are stored than there are
                            ' columns, the exception stops the loop in the Catch.
                            For y As Short = 0 To (larghezze.Length - 2)
                                GridLog.Columns(y).Width = larghezze(y)
                            Next
                        End If
                    End If

                Catch ex As Exception
                End Try

                ' Column names are compared in lower case, so the flags are set regardless of the
                ' casing the data source uses.
                For y As Short = 0 To GridLog.ColumnCount - 1
                    If GridLog.Columns(y).Name.ToLower = "eqslr" Then
                        coleQslr = True
                    ElseIf GridLog.Columns(y).Name.ToLower = "qslr" Then
                        colQslr = True
                    ElseIf GridLog.Columns(y).Name.ToLower = "qsls" Then
                        colQsls = True
                    ElseIf GridLog.Columns(y).Name.ToLower = "lotwr" Then
                        colLotW = True
                    End If
                Next



                .Select()

                ' Val of the HeaderStyle setting compares to False only when it is 0. Any nonzero
                ' value therefore enables visual header styles, while a missing or zero setting
                ' disables them.
                .EnableHeadersVisualStyles = Not Val(LeggeFileIniBBLogger("MainConfiguration", "HeaderStyle")) = False
                .AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells

            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
