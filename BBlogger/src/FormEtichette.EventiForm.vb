' Lists label-print buffer entries from the logs ticked in CheckLog, lets the user mark rows to
' print and pick a Y or D mode for each, and keeps the label template and sheet layout fields.
' Load fills the captions and the log list, loads a template or the defaults, and starts
' TimerBuffer. Its single tick rebuilds the grid and the country filter, styles the grid, and
' starts TimerCounter. UpdateQSLbuffer then writes the ticked rows back through BBL and closes the
' form. Row state and the shared BufferTable, FilterQslrRcv and allSelectd fields link these
' steps, and closing stops both timers.
Imports System.Drawing.Printing

Partial Public Class FormEtichette
    Inherits System.Windows.Forms.Form

#Region "Membri Privati"

#End Region

#Region "Eventi Form"

    Private Sub FormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Closing here also raises FormClosing, which stops both timers.
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    ''' <summary>
    ''' Called only after the grid is bound to data, because the columns it indexes and renames
    ''' exist only once the DataSource has generated them.
    ''' </summary>
    Private Sub SetGridStyle()
        Try
            With GridQsl
                Dim i As Int16
                For i = 0 To .ColumnCount - 1
                    .Columns.Item(i).ReadOnly = True
                Next

                ' Column 2 is the print tick box that UpdateQSLbuffer and BtnSelAll read. It is
                ' the only bound column left editable.
                .Columns.Item(2).ReadOnly = False

                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .ReadOnly = False
                .RowsDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Bold)
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                ' Column 0 stays hidden, but its value is the record key passed to every BBL
                ' update call.
                .Columns.Item(0).Visible = False
                .Columns.Item(2).HeaderText = "Print"

                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells

                ' This runs after the read-only loop, so the replacement combo column keeps its
                ' own ReadOnly = False.
                Call ComboBureau("qsls")
                ' Any exception above skips this line, leaving the grid partly styled and not made
                ' visible by this method.
                .Visible = True
            End With
        Catch ex As Exception

        End Try

    End Sub

    Public Sub ComboBureau(ByVal strColumnName As String)
        Dim cmbXinfo As New DataGridViewComboBoxColumn

        With cmbXinfo
            .DataPropertyName = strColumnName
            .Name = strColumnName
            .HeaderText = "Mode"
            .DropDownWidth = 1
            .Width = 15
            .MaxDropDownItems = 2
            .FlatStyle = FlatStyle.Flat
        End With

        With cmbXinfo
            .Items.Add("Y")
            .Items.Add("D")
            .ReadOnly = False
        End With

        ' The new column has the same name but is appended, so it ends up as the last column
        ' instead of staying in its old position.
        GridQsl.Columns.Remove(strColumnName)
        GridQsl.Columns.Add(cmbXinfo)
    End Sub

    Private Sub FormQsl_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        TimerCounter.Stop()
        ' Both timers are stopped so no tick reloads or recounts the grid on a form that is
        ' closing.
        TimerBuffer.Stop()
    End Sub

#End Region

#Region "Eventi Pannello Controlli"

    Private Sub FormQslBuffer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BtnLoadBuffer.Text = BBL.GetResource("String64")
        BtnSelAll.Text = BBL.GetResource("String39")
        LblLog.Text = BBL.GetResource("String173")
        EscludiInvioQsl.Text = BBL.GetResource("String170")
        TabPage2.Text = BBL.GetResource("String118")
        GroupBox2.Text = BBL.GetResource("String43")
        BtnPrinter.Text = BBL.GetResource("String177")
        CheckComment.Text = BBL.GetResource("String178")
        BtnOpenTemplate.Text = BBL.GetResource("String46")
        BtnSaveTemplate.Text = BBL.GetResource("String180")
        CheckMulticall.Text = BBL.GetResource("String49")
        Btnprint.Text = BBL.GetResource("String50")
        Btnreset.Text = BBL.GetResource("String176")
        CheckBordo.Text = BBL.GetResource("String51")
        LblEtwidth.Text = BBL.GetResource("String52")
        LblEtHeight.Text = BBL.GetResource("String183")
        GroupBox1.Text = BBL.GetResource("String54")
        Label1.Text = BBL.GetResource("String55")
        LblBordoDx.Text = BBL.GetResource("String56")
        LblBordoSx.Text = BBL.GetResource("String57")
        LblBordoInf.Text = BBL.GetResource("String58")
        LblBordoSup.Text = BBL.GetResource("String59")
        LblSpaceV.Text = BBL.GetResource("String60")
        LblSpaceH.Text = BBL.GetResource("String61")
        LblRighe.Text = BBL.GetResource("String62")
        LblColonne.Text = BBL.GetResource("String63")
        BtnFind.Text = BBL.GetResource("String154")
        BtnQslRcv.Text = BBL.GetResource("String234")
        Me.GroupSheet.Text = IIf(BBL.MyLanguage = ClassBBlogger.Lingua.ITALIANO, "Misure del foglio (mm)", "Sheet size (mm)")
        Me.LblWsheet.Text = IIf(BBL.MyLanguage = ClassBBlogger.Lingua.ITALIANO, "l", "w")
        Me.LblHsheet.Text = IIf(BBL.MyLanguage = ClassBBlogger.Lingua.ITALIANO, "a", "h")


        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
            CheckGrid.Visible = False
        End If

        ' The timer ticks through the message loop, so its first tick runs after Load returns,
        ' when CheckLog is already filled.
        TimerBuffer.Start()

        'carica la stampante di default
        Me.stampante = New PrinterSettings

        Dim tbLog As Hashtable = BBL.GetAllLogName 'carica nella combox il log di default
        If tbLog.Count = 0 Then
            ' The timer is already running here, but closing goes through FormClosing, which stops
            ' it.
            Me.Close()
            Exit Sub
        End If

        ' Hashtable order is not defined, so the log list order can change. Only the log whose
        ' name equals VistaLogOM.LOGNAME starts ticked.
        For Each item As DictionaryEntry In tbLog
            If item.Value = VistaLogOM.LOGNAME Then
                Me.CheckLog.Items.Add(item.Value, True)
            Else
                Me.CheckLog.Items.Add(item.Value)
            End If
        Next
        tbLog = Nothing

        Dim TemplatePath As String = LeggeFileIniBBLogger("MainConfiguration", "LabelCustomDefault")   ' apre la preferenza grafica 
        ' Only a configured path ending in .lblc is opened. A missing or different value falls
        ' back to the built-in defaults.
        If TemplatePath.EndsWith(".lblc") Then
            OpenTemplateOM(TemplatePath)
        Else
            Call ResetToDefault()
        End If
        ToolStrip1.Visible = True

        qsoList = New ArrayList
    End Sub

    Private Sub ResetToDefault()

        ' The previous template is disposed before the new one replaces it, so repeated resets do
        ' not leave old controls behind.
        If labelTemplate IsNot Nothing Then labelTemplate.Dispose()
        labelTemplate = New UClabelCustom(False)
        With labelTemplate
            .BorderStyle = BorderStyle.None
            .Dock = DockStyle.Fill

            If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                With labelTemplate

                    .TxtQslConfirm.Text = "Cfm Heard with : "
                    .Lbldata2.Visible = False
                    .Lbldata3.Visible = False
                    .Lbldata4.Visible = False
                    .Lbldata5.Visible = False
                    .Lbldata6.Visible = False

                    .LblUtc2.Visible = False
                    .LblUtc3.Visible = False
                    .LblUtc4.Visible = False
                    .LblUtc5.Visible = False
                    .LblUtc6.Visible = False

                    .LblModo2.Visible = False
                    .LblModo3.Visible = False
                    .LblModo4.Visible = False
                    .LblModo5.Visible = False
                    .LblModo6.Visible = False

                    .LblBand2.Visible = False
                    .LblBand3.Visible = False
                    .LblBand4.Visible = False
                    .LblBand5.Visible = False
                    .LblBand6.Visible = False

                    .Lblrst2.Visible = False
                    .Lblrst3.Visible = False
                    .Lblrst4.Visible = False
                    .Lblrst5.Visible = False
                    .Lblrst6.Visible = False

                    .Lblqso1.Visible = False
                    .Lblqso2.Visible = False
                    .Lblqso3.Visible = False
                    .Lblqso4.Visible = False
                    .Lblqso5.Visible = False
                    .Lblqso6.Visible = False

                    .Lblcomment1.Text = "Station Worked : "
                    .LblPseTnx.Text = "Pse Qsl"
                    .Lblcomment2.Text = ""
                    .Lblcomment3.Text = ""
                    .Lblcomment4.Text = ""
                    .Lblcomment5.Text = ""
                    .Lblcomment6.Text = ""

                End With

            End If

        End With

        ' These are the sheet layout defaults. Across, 15 + 85 + 10 + 85 + 15 gives 210; down, 4.5
        ' + 5 × 54 + 4 × 4.5 + 4.5 gives 297, the size of an A4 sheet in mm.
        NEtHeight.Value = 54
        NEtwidth.Value = 85
        NumCols.Value = 2
        NumRows.Value = 5
        Nsup.Value = 4.5
        Ninf.Value = 4.5
        Ndx.Value = 15
        Nsx.Value = 15
        NspaceH.Value = 10
        NspaceV.Value = 4.5

        PanelLabel.Controls.Add(labelTemplate)

        LblName.Text = ""

        CheckBordo.Checked = False
        CheckMulticall.Checked = True
        CheckGrid.Checked = False
        CheckComment.Checked = False
        CheckParentesi.Checked = False
        OptDESC.Checked = False
        OptASC.Checked = True
    End Sub

    ''' <summary>
    ''' Nothing is written unless the user answers Yes. Only rows whose column 2 is ticked are
    ''' processed, and a row with an empty swl cell is treated as a QSL card.
    ''' </summary>
    Private Sub UpdateQSLbuffer()

        Try

            If MsgBox(BBL.GetResource("MsgUpdateqslprinted"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Me.Cursor = Cursors.WaitCursor


                '**************************
                Dim SQLWHERE As String = String.Empty
                Dim mode As String = String.Empty
                ' This is today's date with the time part dropped, so every row in one run gets
                ' the same date.
                Dim TDateNow As New Date(Now.Year, Now.Month, Now.Day)

                For i As Integer = 0 To GridQsl.RowCount - 1
                    mode = ""
                    ' DoEvents keeps the form painting during a long loop, but it also lets other
                    ' events run before the loop finishes.
                    Application.DoEvents()
                    If GridQsl.Rows.Item(i).Cells(2).Value = True Then

                        If GridQsl.Rows.Item(i).Cells("swl").Value = "" Then
                            ' qsl card 
                            mode = GridQsl.Rows.Item(i).Cells("qsls").Value
                            ' The mode comes from the combo column ComboBureau built, so it is
                            ' "Y", "D" or whatever value the row already held.
                            BBL.UpdateQslRSent(GridQsl.Rows.Item(i).Cells(0).Value, mode)
                            BBL.UpdateDateQsl(GridQsl.Rows.Item(i).Cells(0).Value, True, TDateNow, False)

                        Else
                            'SWL card: rimuove la stazione dal buffer e registra la conferma
                            BBL.DeleteSwlFromQslBuffer(GridQsl.Rows.Item(i).Cells(0).Value, GridQsl.Rows.Item(i).Cells("swl").Value)
                            BBL.WriteCfmSWL(GridQsl.Rows.Item(i).Cells("swl").Value, GridQsl.Rows.Item(i).Cells(3).Value, GridQsl.Rows.Item(i).Cells(4).Value, GridQsl.Rows.Item(i).Cells("comment").Value, GridQsl.Rows.Item(i).Cells(0).Value)
                        End If
                    End If
                Next
                ' Reload and close only after every row is written. An exception partway leaves
                ' the earlier rows updated, shows the error, reloads the log and keeps the form open.
                BBL.RicaricaLog()
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            BBL.RicaricaLog()
        End Try
        ' The cursor is restored on every path: after declining, after a successful run, and after
        ' an error.
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Controlli della form Grid"

    Private Sub GridQsl_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridQsl.CellMouseUp
        If TypeOf GridQsl.CurrentCell Is DataGridViewCheckBoxCell Then
            ' A check box cell keeps its new value pending until editing ends. Committing it here
            ' makes the value visible before TimerCounter ticks.
            GridQsl.EndEdit()
            TimerCounter.Start()
        End If
    End Sub

    Private Sub BtnSelAll_Click(sender As Object, e As EventArgs) Handles BtnSelAll.Click

        Try
            ' The flag toggles on each click, so clicks alternate between ticking and clearing
            ' every row, whatever the rows held before.
            allSelectd = Not allSelectd

            Me.Cursor = Cursors.WaitCursor
            For Each oRow As DataGridViewRow In GridQsl.Rows
                oRow.Cells(2).Value = allSelectd
            Next
            TimerCounter.Start()
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub TimerBuffer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerBuffer.Tick

        Try
            ' The timer stops itself first, so each Start gives exactly one reload.
            TimerBuffer.Stop()

            Me.Cursor = Cursors.WaitCursor

            GridQsl.Columns.Clear()
            GridQsl.DataSource = Nothing

            Dim logname As String = ""
            For i As Int16 = 0 To CheckLog.Items.Count - 1
                If CheckLog.GetItemChecked(i) = True Then
                    ' Each checked name is followed by a pipe, so ticking "A" and "B" gives
                    ' "A|B|". Ticking none gives an empty string.
                    logname &= CheckLog.Items.Item(i) & "|"
                End If
            Next

            If BBL.ExchangeDataForQSLbuffer(logname, FilterQslrRcv) Then

                ' The filter text is read before the combo is cleared. It is used for the query
                ' and then selected again below.
                Dim FilterPrevious As String = CmbFilterDxcc.Text
                BufferTable = Nothing ' clear old dataview

                BBL.GetDataForQSLbuffer(logname, FilterPrevious, ClassBBlogger.TipoOM.CLUB_STATION, BufferTable, FilterQslrRcv)
                GridQsl.DataSource = BufferTable

                Me.CmbFilterDxcc.Items.Clear()
                Me.CmbFilterDxcc.Items.Add("--FilterNone--")

                'trova il numero dei country
                For Each row As DataGridViewRow In GridQsl.Rows
                    ' Each country is added only once. "--FilterNone--" stays at index 0 and is
                    ' selected when there was no previous filter.
                    If Not CmbFilterDxcc.Items.Contains(row.Cells("country").Value) Then
                        CmbFilterDxcc.Items.Add(row.Cells("country").Value)
                    End If
                Next

                If FilterPrevious <> "" Then
                    CmbFilterDxcc.SelectedItem = FilterPrevious
                Else
                    CmbFilterDxcc.SelectedIndex = 0
                End If

                SetGridStyle()
                TimerCounter.Start()

            Else
                ' When the buffer cannot be prepared, the form closes instead of showing an empty
                ' grid.
                Me.Close()
            End If

        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default
        ' The reset runs after every tick, even a failed one, so a request to filter by received
        ' cards applies to one reload only.
        FilterQslrRcv = False
    End Sub

#End Region

End Class
