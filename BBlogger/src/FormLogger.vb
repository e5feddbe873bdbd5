' Hosts the QSO log in a dockable window built around GridLog, a DataGridView whose rows are
' loaded by OpenDBLog and whose look comes from INI settings under "MainConfiguration". Load sets
' the captions and starts TimerLog, and the first tick stops the timer and opens the log, so
' loading runs once after Load has returned. SetGridStyle applies the font, column mode, saved
' widths and header style, and records which QSL columns exist in shared flags.
' GridLog_CellFormatting reads those flags to color each row by its confirmation status. When the
' handle is finally destroyed, column widths are written back to the INI and the log database is
' closed.
Partial Public Class FormLogger
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Friend WithEvents MenuStatusDXCC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStatusCall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GridLog As System.Windows.Forms.DataGridView
    Friend WithEvents MenuCheckDXCC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuExportAdif As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TimerLog As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuHeaderStyle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetOToQslS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator

    Public Event LogStarted As LogStartedEventHandler

    ''' <summary>
    ''' Sets the caption of each button and menu item from a string looked up by key through
    ''' BBL.GetResource, so calling it again after a language change relabels the form in place.
    ''' </summary>
    Public Sub LoadLanguage()
        BtnNewQso.Text = BBL.GetResource("String123")
        BtnSearchLog.Text = BBL.GetResource("String124")
        Me.SetYToQslS.Text = BBL.GetResource("SetYToQslS")
        Me.SetYToQslR.Text = BBL.GetResource("String127")
        Me.SetDToQslS.Text = BBL.GetResource("SetYToQslS1")
        Me.SetDToQslR.Text = BBL.GetResource("String128")
        Me.SetIToQslR.Text = BBL.GetResource("String126")
        Me.SetIToQslS.Text = BBL.GetResource("String190")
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
    End Sub

    ''' <summary>
    ''' Reapplies the grid styling after the window is docked, floated or moved; an empty grid is
    ''' skipped, and any exception is discarded.
    ''' </summary>
    Private Sub FormLogger_DockStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DockStateChanged
        Try
            If Not GridLog Is Nothing Then
                If GridLog.RowCount > 0 Then SetGridStyle()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Re-sorts the whole grid ascending by dxcc so matches are contiguous and the first hit is the
    ''' alphabetically earliest; the user's previous sort order is replaced.
    ''' </summary>
    Public Sub FindDXCC_onKeyDown(ByVal e As KeyEventArgs)
        Try

            GridLog.Sort(GridLog.Columns("dxcc"), System.ComponentModel.ListSortDirection.Ascending)

            For i As Integer = 0 To GridLog.RowCount - 1
                If GridLog.Rows(i).Cells("dxcc").Value.ToString.StartsWith(e.KeyCode.ToString) Then
                    GridLog.ClearSelection()
                    GridLog.Rows(i).Selected = True
                    ' Setting FirstDisplayedCell to the match's cell in column index 2 scrolls the
                    ' grid so the selected row is shown at the top.
                    GridLog.FirstDisplayedCell = GridLog.Item(2, i)
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' RecreatingHandle is True when the form rebuilds its window handle without closing, so widths
    ''' are saved and the database is closed only on the real teardown.
    ''' </summary>
    Private Sub FormLogger_HandleDestroyed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.HandleDestroyed
        If Me.RecreatingHandle Then Exit Sub
        SalvaLogColumnsWidth()
        BBL.CloseDBLog()
    End Sub

    ''' <summary>
    ''' Serialises the column widths in column-collection order, each followed by ";": widths 80,
    ''' 120 and 60 give "80;120;60;". SetGridStyle reads this string back and relies on the trailing
    ''' separator. With no columns nothing is written, so an earlier saved value stays.
    ''' </summary>
    Private Sub SalvaLogColumnsWidth()
        Dim NewWidthString As String
        Try

            If GridLog.ColumnCount > 0 Then
                NewWidthString = String.Empty
                For t As Integer = 0 To GridLog.ColumnCount - 1
                    NewWidthString = NewWidthString & GridLog.Columns(t).Width & ";"
                Next t
                ScriviFileIniBBlogger("MainConfiguration", "WidthColumns", NewWidthString)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Captions are set and BloccaLog runs before the timer starts, so both are done before the log
    ''' is opened on the first tick.
    ''' </summary>
    Private Sub FormLogger_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        LoadLanguage()
        BloccaLog()
        ' This is a Shared property of Control, so it turns off cross-thread access checks for
        ' every control in the process, not just this form.
        Control.CheckForIllegalCrossThreadCalls = False
        TimerLog.Start()
    End Sub

    Private Sub TimerLog_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerLog.Tick
        ' Stopping first makes the timer a one-shot: OpenDBLog runs once per Start.
        TimerLog.Stop()
        OpenDBLog()
    End Sub

    Private Sub RicaricaLog()
        ' The current log name is stored as LastLogUsed before reopening, so the setting already
        ' names this log when OpenDBLog runs.
        ScriviFileIniBBlogger("MainConfiguration", "LastLogUsed", VistaLogOM.LOGNAME)
        OpenDBLog()
    End Sub

    ''' <summary>
    ''' Applies fonts, column setup, sort order and header colors from INI settings and refreshes
    ''' the flags used by GridLog_CellFormatting. An exception after the font step leaves the
    ''' remaining settings unapplied, since the outer catch discards it.
    ''' </summary>
    Private Sub SetGridStyle()
        Try

            ' The flags are cleared before the column scan so that a log without a given column
            ' does not inherit True from a previously loaded one.
            coleQslr = False
            colQslr = False
            colQsls = False
            colLotW = False

            ' Val reads the leading number of the stored text, so a missing or non-numeric entry
            ' yields 0.
            ModoColumn = Val(LeggeFileIniBBLogger("MainConfiguration", "ModeColumns"))
            ' A missing or zero setting falls back to DataGridViewAutoSizeColumnsMode.DisplayedCells.
            If ModoColumn = 0 Then ModoColumn = DataGridViewAutoSizeColumnsMode.DisplayedCells

            Dim nomefonts As String = String.Empty
            Dim strgGridFonts() As String = Nothing

            ' GridLogFont holds name#size#style#color: "Arial#9#1#Blue" gives a 9-point Arial in
            ' FontStyle 1 (Bold) for rows and headers, with blue row text. An entry with too few
            ' parts throws inside the inner try, keeping any fonts already assigned.
            nomefonts = LeggeFileIniBBLogger("MainConfiguration", "GridLogFont")
            Try
                If Not nomefonts = "" Then
                    strgGridFonts = nomefonts.Split("#"c)
                    GridLog.RowsDefaultCellStyle.Font = New Font(strgGridFonts(0), CSng(strgGridFonts(1)), CInt(strgGridFonts(2)), GraphicsUnit.Point)
                    GridLog.ColumnHeadersDefaultCellStyle.Font = New Font(strgGridFonts(0), CSng(strgGridFonts(1)), CInt(strgGridFonts(2)), GraphicsUnit.Point)
                    GridLog.RowsDefaultCellStyle.ForeColor = Color.FromName(strgGridFonts(3))
                Else
                    ' Without a saved font, rows use 7-point Tahoma and headers 8.25-point bold
                    ' Tahoma; the row text color is left as it is.
                    GridLog.RowsDefaultCellStyle.Font = New Font("Tahoma", CSng(7), FontStyle.Regular, GraphicsUnit.Point)
                    GridLog.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8.25, FontStyle.Bold, GraphicsUnit.Point)
                End If
            Catch ex As Exception

            End Try

            With GridLog
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .RowHeadersVisible = False
                .ReadOnly = True
                .MultiSelect = True

                .AutoSizeColumnsMode = ModoColumn
                ' These name lookups are not checked for Nothing, so a log lacking ID, CODEDXCC,
                ' DATA1 or DATA2 throws here and the rest of the styling is skipped; the optional
                ' columns below are checked first.
                .Columns("ID").Visible = False
                .Columns("CODEDXCC").Visible = False
                If .Columns("DATA1").Visible Then
                    .Columns("DATA1").DefaultCellStyle.Format = "dd-MM-yyyy"
                    .Columns("DATA1").HeaderText = "DD-MM-YYYY"
                End If
                If .Columns("DATA2").Visible Then
                    ' The format follows the time separator that the current culture puts into
                    ' Now.ToString: a colon gives "HH:mm", otherwise "HH.mm", showing for example
                    ' 14:05 or 14.05.
                    If Now.ToString.Contains(":") Then
                        .Columns("DATA2").DefaultCellStyle.Format = "HH:mm"
                    Else
                        .Columns("DATA2").DefaultCellStyle.Format = "HH.mm"
                    End If
                    .Columns("DATA2").SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns("DATA2").HeaderText = "UTC Time"
                End If

                If Not .Columns("MODO") Is Nothing Then .Columns("MODO").HeaderText = "Mode"
                If Not .Columns("BANDA") Is Nothing Then .Columns("BANDA").HeaderText = "Band"
                If Not .Columns("NAMEOM") Is Nothing Then .Columns("NAMEOM").HeaderText = "Operator"
                If Not .Columns("QSL_MANAGER") Is Nothing Then .Columns("QSL_MANAGER").HeaderText = "Qsl Mngr"
                If Not .Columns("FREQ") Is Nothing Then
                    .Columns("FREQ").HeaderText = "FREQ (Mhz)"
                    .Columns("FREQ").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                If Not .Columns("PWR") Is Nothing Then
                    .Columns("PWR").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If

                ' Each time the style is applied, rows are shown with the newest date first,
                ' replacing any sort the user chose.
                .Sort(GridLog.Columns("DATA1"), System.ComponentModel.ListSortDirection.Descending)
                ' Builds a bold copy of whichever header font was set above, so the headers stay
                ' bold even when the saved font's style is regular.
                .ColumnHeadersDefaultCellStyle.Font = New Font(.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
                Dim newWidth As String = ""

                Try

                    ' Saved widths are applied only when the columns are not auto-sized.
                    If ModoColumn = DataGridViewAutoSizeColumnsMode.None Then
                        newWidth = LeggeFileIniBBLogger("MainConfiguration", "WidthColumns")
                        Dim ArrWidth() As String = newWidth.Split(";"c)
                        If ArrWidth.Length > 0 Then
                            ' Stopping at Length - 2 skips the empty last element produced by the
                            ' trailing ";": "80;120;60;" splits into four parts and sets the
                            ' widths of columns 0 to 2. More saved widths than columns throw,
                            ' ending the loop with the earlier widths already applied.
                            For x As Int16 = 0 To ArrWidth.Length - 2
                                GridLog.Columns(x).Width = CInt(ArrWidth(x))
                            Next
                        End If
                    End If
                Catch ex As Exception

                End Try

                For x As Int16 = 0 To GridLog.ColumnCount - 1

                    ' Column names are lowered before comparison, so "QSLr", "qslr" or "QSLR" all
                    ' set the same flag.
                    If GridLog.Columns(x).Name.ToLower = "eqslr" Then
                        coleQslr = True
                    ElseIf GridLog.Columns(x).Name.ToLower = "qslr" Then
                        colQslr = True
                    ElseIf GridLog.Columns(x).Name.ToLower = "qsls" Then
                        colQsls = True
                    ElseIf GridLog.Columns(x).Name.ToLower = "lotwr" Then
                        colLotW = True
                    End If

                Next

                .Select()
                ' A missing or zero HeaderStyle turns visual styles off, which lets the Navy
                ' background and white text below take effect; with visual styles on, the system
                ' theme draws the headers instead.
                .EnableHeadersVisualStyles = Not Val(LeggeFileIniBBLogger("MainConfiguration", "HeaderStyle")) = 0
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Navy
                .ColumnHeadersDefaultCellStyle.ForeColor = Color.White
            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub GridLog_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles GridLog.CellFormatting
        Try
            If colQslr And colQsls Then
                With GridLog.Rows(e.RowIndex)
                    Dim testoStato As Object = .Cells("QSLr").Value
                    If (testoStato = "Y" OrElse testoStato = "D") Then
                        Dim testoSent As Object = .Cells("QSLs").Value
                        If (testoSent = "Y" OrElse testoSent = "D" OrElse testoSent = "I" OrElse testoSent = "O") Then
                            .DefaultCellStyle.BackColor = Color.Lime
                        ElseIf testoSent = "N" Then
                            .DefaultCellStyle.BackColor = Color.Orange
                        End If
                    ElseIf testoStato = "N" Then
                        If coleQslr = False And colLotW = False Then
                            Dim testoSent As Object = .Cells("QSLs").Value
                            If (testoSent = "Y" OrElse testoSent = "D") Then
                                .DefaultCellStyle.BackColor = Color.Yellow
                            ElseIf testoSent = "I" Then
                                .DefaultCellStyle.BackColor = Color.Pink
                            ElseIf testoSent = "O" Then
                                .DefaultCellStyle.BackColor = Color.Goldenrod
                            ElseIf testoSent = "N" Then
                                .DefaultCellStyle.BackColor = Color.White
                            End If
                        Else
                            ' BBL.usaMarkerLotw chooses which electronic confirmation takes
                            ' priority: a LotWr of Y paints LightBlue, and concatenating with ""
                            ' turns a Nothing value into an empty string before the comparison.
                            If BBL.usaMarkerLotw = True And colLotW = True Then
                                If .Cells("lotwr").Value & "" = "Y" Then
                                    .DefaultCellStyle.BackColor = Color.LightBlue
                                Else
                                    Dim testoSent As Object = .Cells("QSLs").Value
                                    If (testoSent = "Y" OrElse testoSent = "D") Then
                                        .DefaultCellStyle.BackColor = Color.Yellow
                                    ElseIf testoSent = "I" Then
                                        .DefaultCellStyle.BackColor = Color.Pink
                                    ElseIf testoSent = "O" Then
                                        .DefaultCellStyle.BackColor = Color.Goldenrod
                                    ElseIf testoSent = "N" Then
                                        .DefaultCellStyle.BackColor = Color.White
                                    End If
                                End If

                            ElseIf BBL.usaMarkerLotw = False And coleQslr = True Then
                                ' With the LotW marker off, an eQSLr of Y gives LightBlue instead;
                                ' otherwise the sent-status colors apply.
                                If .Cells("eqslr").Value & "" = "Y" Then
                                    .DefaultCellStyle.BackColor = Color.LightBlue
                                Else
                                    Dim testoSent As Object = .Cells("QSLs").Value
                                    If (testoSent = "Y" OrElse testoSent = "D") Then
                                        .DefaultCellStyle.BackColor = Color.Yellow
                                    ElseIf testoSent = "I" Then
                                        .DefaultCellStyle.BackColor = Color.Pink
                                    ElseIf testoSent = "O" Then
                                        .DefaultCellStyle.BackColor = Color.Goldenrod
                                    ElseIf testoSent = "N" Then
                                        .DefaultCellStyle.BackColor = Color.White
                                    End If
                                End If
                            Else
                                ' Reached when the option and the existing columns do not pair up,
                                ' for example when the LotW marker is on but only an eqslr column
                                ' exists; the row then gets the sent-status colors.
                                Dim testoSent As Object = .Cells("QSLs").Value
                                If (testoSent = "Y" OrElse testoSent = "D") Then
                                    .DefaultCellStyle.BackColor = Color.Yellow
                                ElseIf testoSent = "I" Then
                                    .DefaultCellStyle.BackColor = Color.Pink
                                ElseIf testoSent = "O" Then
                                    .DefaultCellStyle.BackColor = Color.Goldenrod
                                ElseIf testoSent = "N" Then
                                    .DefaultCellStyle.BackColor = Color.White
                                End If
                            End If
                        End If

                    ElseIf testoStato = "I" Then
                        .DefaultCellStyle.BackColor = Color.LightGray
                    End If
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub GridLog_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridLog.DoubleClick
        Try
            ' With OptEditQsoF4 set, a double-click calls OpenLoggerImageQsl and returns without
            ' running ModificaQSO.
            If BBL.OptEditQsoF4 = True Then
                OpenLoggerImageQsl()
                Exit Sub
            End If

            ModificaQSO()
        Catch ex As Exception

        End Try
    End Sub


End Class
