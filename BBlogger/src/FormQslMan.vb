' Shows the QSOs of the checked logs in a read-only grid, filtered by QSL status, and lets the
' user edit, export, print or reset confirmations from there. Each filter handler stores a query
' condition in Criterio, the caption for the counter in varText, and the showNotSend/showSwl
' flags, then reloads through GetDataTableQsl. GetDataTableQsl gathers the checked log names with
' GetLogname, binds the result of BBL.GetQslStatus and restyles the grid with SetGridStyle. The
' flags later decide which context menu GridQsl_MouseDown shows, and Criterio decides which flag
' ResetCfm_Click clears. Edit dialogs raise UpdateGridLog into RefreshLogAfterChange, which
' reloads this grid and passes the change on to MyLogger.
Imports System.IO
Imports System.ComponentModel
Public Class FormQslMan
    Public Event RefreshLogAfterFind(ByVal q As ClassBBlogger.QSOLOG)
    ''' <summary>
    ''' Filter condition handed to BBL.GetQslStatus. ResetCfm_Click compares it as exact text, so a
    ''' change to a condition string in a filter handler must also be made there.
    ''' </summary>
    Private Criterio As String
    ''' <summary>
    ''' True only while the not-sent view is loaded. It makes the EscludiInvioQsl menu item visible.
    ''' </summary>
    Private showNotSend As Boolean
    ''' <summary>
    ''' True only in the SWL view. It switches the right-click menu to ContextMenuSWL.
    ''' </summary>
    Private showSwl As Boolean
    ''' <summary>
    ''' Caption of the last chosen filter, read by SetGridStyle to build the row counter.
    ''' </summary>
    Private varText As String

    ''' <summary>
    ''' Runs after every rebind, because a new data source regenerates the columns and drops earlier
    ''' formatting. The columns differ between queries, so each named column is checked for
    ''' existence before it is touched.
    ''' </summary>
    Private Sub SetGridStyle()
        Try
            With Me.GridQsl
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .AllowUserToResizeColumns = False
                .RowHeadersVisible = False
                .ReadOnly = True
                .MultiSelect = True
                .RowsDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font(BBL.MyFont, FontStyle.Bold)
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
                ' Column 0 holds the record id that ModificaQSO and the picture viewer read
                ' through Cells(0). It is hidden but must stay first.
                .Columns(0).Visible = False
                Try
                    ' An error in this inner Try skips only the remaining renames in the block,
                    ' not the rest of the styling.
                    If Not IsNothing(.Columns("MODO")) Then .Columns("MODO").HeaderText = "MODE"
                    If Not IsNothing(.Columns("BANDA")) Then .Columns("BANDA").HeaderText = "BAND"
                    If Not IsNothing(.Columns("DATA1")) Then
                        .Columns("DATA1").DefaultCellStyle.Format = "dd-MM-yyyy"
                        .Columns("DATA1").HeaderText = "DD-MM-YYYY"
                    End If
                    If Not IsNothing(.Columns("DATA2")) Then
                        .Columns("DATA2").DefaultCellStyle.Format = "HH:mm"
                        .Columns("DATA2").HeaderText = "UTC TIME"
                    End If
                Catch ex As Exception
                End Try
                Try
                    If Not IsNothing(.Columns("DATEQSO")) Then .Columns("DATEQSO").DefaultCellStyle.Format() = "dd-MM-yyyy"
                    If Not IsNothing(.Columns("DATECFM")) Then .Columns("DATECFM").DefaultCellStyle.Format() = "dd-MM-yyyy"
                Catch ex As Exception
                End Try
                .Visible = True
                ' Keeps "QSL" from appearing twice. With 12 rows, a caption containing "qsl" in
                ' any case, such as "eQSL", gives "Tot eQSL : 12", while a caption such as
                ' "Direct" gives "Tot QSL Direct : 12".
                If varText.ToLower.Contains("qsl") Then
                    Me.Lblcounter.Text = "Tot " + varText + " : " & .RowCount
                Else
                    Me.Lblcounter.Text = "Tot QSL " + varText + " : " & .RowCount
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes the form. F4 either edits the selected QSO or opens its QSL picture, depending
    ''' on OptEditQsoF4. Double-click does the opposite, so the option swaps the two gestures.
    ''' </summary>
    Private Sub FormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close() : Exit Sub
        If e.KeyCode = Keys.F4 Then
            If BBL.OptEditQsoF4 Then
                ModificaQSO()
            Else
                ' With no selection there is no id to open.
                If Me.GridQsl.SelectedRows.Count = 0 Then Exit Sub
                Dim idx As Integer = Me.GridQsl.SelectedRows(0).Index
                Dim id As Integer = CInt(Me.GridQsl.Rows(idx).Cells(0).Value)
                ' The picture window is modeless, so it stays open beside this form. The image is
                ' loaded only after Show.
                Dim QslPic As New FormQslPicture
                QslPic.Show()
                QslPic.OpenQsoImage(id)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Localises the captions and fills CheckLog with every log name, checking only the currently
    ''' open log. The grid stays empty until a filter button is used.
    ''' </summary>
    Private Sub FormQslMan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LblLog.Text = BBL.GetResource("String173")
        Me.BtnFind.Text = BBL.GetResource("String154")
        Me.MenuModificaQSO.Text = BBL.GetResource("String222")
        Me.BtnQslRej.Text = BBL.GetResource("String67")
        Me.ToolQslRx.Text = BBL.GetResource("String42")
        Me.ToolQslSent.Text = BBL.GetResource("String45")
        Me.ToolQslNotRx.Text = BBL.GetResource("String47")
        Me.ToolQslNotSent.Text = BBL.GetResource("String53")
        Me.EscludiInvioQsl.Text = BBL.GetResource("String170")
        Me.MenuEliminaQSO.Text = BBL.GetResource("String37") + " SWL"
        Dim htbl As Hashtable = BBL.GetAllLogName
        ' With no logs there is nothing to filter, so the form closes during Load.
        If htbl.Count = 0 Then Close() : Exit Sub
        Dim enumerator As IDictionaryEnumerator = htbl.GetEnumerator()
        While enumerator.MoveNext()
            Dim item As DictionaryEntry = enumerator.Current
            If item.Value = VistaLogOM.LOGNAME Then CheckLog.Items.Add(item.Value, True) Else CheckLog.Items.Add(item.Value)
        End While
        htbl = Nothing
        ' The SWL view is hidden when the open log is itself of SWL type.
        If VistaLogOM.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
            Me.ToolqslSwl.Visible = False
        End If
        Me.ToolStrip1.Visible = True
        ' Export and reset start disabled, and each filter handler enables them as its view
        ' allows.
        Me.BtnAdif.Enabled = False
        Me.ResetCfm.Enabled = False
    End Sub

    ''' <summary>
    ''' Builds a pipe-terminated list of the checked log names. For example, checked "A" and "C"
    ''' give "A|C|", and nothing checked gives "". It also clears the grid's data source, so every
    ''' caller must rebind afterwards.
    ''' </summary>
    Private Function GetLogname() As String
        Dim logname As String = ""
        Me.GridQsl.DataSource = Nothing
        For i As Int16 = 0 To Me.CheckLog.Items.Count - 1
            If Me.CheckLog.GetItemChecked(i) Then logname &= Me.CheckLog.Items(i) & "|"
        Next
        Return logname
    End Function

    ''' <summary>
    ''' Reloads the grid with the current Criterio. Filter handlers use it, and so do edits,
    ''' exclusions and resets.
    ''' </summary>
    Private Sub GetDataTableQsl()
        Dim logname As String = GetLogname()
        Me.GridQsl.DataSource = BBL.GetQslStatus(Me.Criterio, logname)
        SetGridStyle()
    End Sub

    Private Sub MenuModificaQSO_Click(sender As Object, e As EventArgs) Handles MenuModificaQSO.Click
        ModificaQSO()
    End Sub

    ''' <summary>
    ''' Chooses the edit form by the type of the open log, not by the row, and passes the id from
    ''' column 0 of the first selected row. With no selection SelectedRows(0) throws, the Catch
    ''' absorbs it and no dialog opens. Log types other than these three open nothing.
    ''' </summary>
    Private Sub ModificaQSO()

        Try
            Select Case VistaLogOM.TIPOLOG
                Case ClassBBlogger.TipoLOG.EXPEDITIONER
                    Dim windowEditQso As New FormExpedition
                    windowEditQso.IDqso = CInt(Me.GridQsl.SelectedRows(0).Cells(0).Value)
                    ' Subscribing before ShowDialog lets a save inside the modal dialog reload
                    ' this grid at once.
                    AddHandler windowEditQso.UpdateGridLog, AddressOf RefreshLogAfterChange
                    windowEditQso.ShowDialog()
                    ' The dialog is disposed once it closes, because ShowDialog does not dispose
                    ' the form it shows.
                    windowEditQso.Dispose()

                Case ClassBBlogger.TipoLOG.HUNTER
                    Dim windowEditQso As New FormQSO
                    windowEditQso.IDqso = CInt(Me.GridQsl.SelectedRows(0).Cells(0).Value)
                    AddHandler windowEditQso.UpdateGridLog, AddressOf RefreshLogAfterChange
                    windowEditQso.ShowDialog()
                    windowEditQso.Dispose()

                Case ClassBBlogger.TipoLOG.SWL
                    Dim windowEditQso As New FormSwl
                    windowEditQso.IDqso = CInt(Me.GridQsl.SelectedRows(0).Cells(0).Value)
                    AddHandler windowEditQso.UpdateGridLog, AddressOf RefreshLogAfterChange
                    windowEditQso.ShowDialog()
                    windowEditQso.Dispose()

            End Select
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reloads this grid first and then forwards the changed QSO, so the main log and this view
    ''' both show the edit.
    ''' </summary>
    Private Sub RefreshLogAfterChange(q As ClassBBlogger.QSOLOG)

        GetDataTableQsl()
        MyLogger.RefreshLogAfterChange(q)
    End Sub


    ''' <summary>
    ''' Sorts by callsign first, so the first prefix match is the alphabetically first one. For
    ''' example, typing "ik" is uppercased to "IK" and selects and scrolls to the first call
    ''' starting with IK. Cancel returns "", so nothing happens. A grid without a callsign column
    ''' throws at Sort, and the Catch ends the search.
    ''' </summary>
    Private Sub BtnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFind.Click
        Try
            Me.GridQsl.Sort(Me.GridQsl.Columns("callsign"), ComponentModel.ListSortDirection.Ascending)
            Dim findCall As String = InputBox(BBL.GetResource("String154"), "").ToUpper
            If findCall <> "" Then
                ' Gives the grid focus so the selected row shows as highlighted.
                Me.GridQsl.[Select]()
                For i As Integer = 0 To Me.GridQsl.RowCount - 1
                    ' Cell 1 is taken as the callsign column when matching.
                    If Me.GridQsl.Rows(i).Cells(1).Value.ToString().StartsWith(findCall) Then
                        Me.GridQsl.Rows(i).Selected = True
                        Me.GridQsl.FirstDisplayedCell = Me.GridQsl(1, i)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the F4 branch in FormKeyDown: when OptEditQsoF4 is off, double-click edits; when
    ''' it is on, double-click shows the picture.
    ''' </summary>
    Private Sub GridQsl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridQsl.DoubleClick
        If Not BBL.OptEditQsoF4 Then
            ModificaQSO()
        Else
            If Me.GridQsl.SelectedRows.Count = 0 Then Exit Sub
            Dim idx As Integer = Me.GridQsl.SelectedRows(0).Index
            Dim id As Integer = CInt(Me.GridQsl.Rows(idx).Cells(0).Value)
            Dim QslPic As New FormQslPicture
            QslPic.Show()
            QslPic.OpenQsoImage(id)
        End If

    End Sub

    ''' <summary>
    ''' A right-click does not change the grid selection, so each menu acts on the rows already
    ''' selected. An empty grid drops the context menu entirely.
    ''' </summary>
    Private Sub GridQsl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridQsl.MouseDown
        Try

            If Me.GridQsl.RowCount = 0 Then Me.GridQsl.ContextMenuStrip = Nothing : Exit Sub
            If e.Button = Windows.Forms.MouseButtons.Right Then

                If Me.GridQsl.SelectedRows.Count > 0 And showSwl = False Then
                    Me.GridQsl.ContextMenuStrip = Me.MenuGridLog
                    Me.EscludiInvioQsl.Visible = showNotSend
                    ' ModificaQSO uses only the first selected row, so the edit item is hidden
                    ' when more than one row is selected.
                    If Me.GridQsl.SelectedRows.Count > 1 Then
                        Me.MenuModificaQSO.Visible = False
                    Else
                        Me.MenuModificaQSO.Visible = True
                    End If
                    Me.MenuGridLog.Show(Me.GridQsl, New Point(e.X, e.Y))
                ElseIf Me.GridQsl.SelectedRows.Count > 0 And showSwl = True Then
                    Me.GridQsl.ContextMenuStrip = Me.ContextMenuSWL
                    Me.ContextMenuSWL.Show(Me.GridQsl, New Point(e.X, e.Y))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The SWL view uses its own query, BBL.GetDataTableQslswl, and does not set Criterio. ADIF
    ''' export and reset stay disabled here.
    ''' </summary>
    Private Sub ToolqslSwl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolqslSwl.Click
        varText = Me.ToolqslSwl.Text
        showNotSend = False
        showSwl = True
        Me.BtnAdif.Enabled = False
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Dim logname As String = GetLogname()
        Me.GridQsl.DataSource = BBL.GetDataTableQslswl(logname)
        SetGridStyle()
    End Sub

    ''' <summary>
    ''' The rejected view is the only filter view that keeps ADIF export disabled.
    ''' </summary>
    Private Sub BtnQslRej_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQslRej.Click
        varText = Me.BtnQslRej.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = False
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "QSLR='I'"
        GetDataTableQsl()
    End Sub

    ''' <summary>
    ''' Every filter handler sets varText, the flags and the buttons before calling GetDataTableQsl,
    ''' because SetGridStyle reads varText while the grid reloads.
    ''' </summary>
    Private Sub QslRxBuru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QslRxBuru.Click
        varText = Me.QslRxBuru.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "QSLR='Y'"
        GetDataTableQsl()
    End Sub

    Private Sub QslRxDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QslRxDir.Click
        Me.varText = Me.QslRxDir.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "QSLR='D'"
        GetDataTableQsl()
    End Sub

    ''' <summary>
    ''' Only this handler and QslRxLotw_Click enable ResetCfm, because ResetCfm_Click recognises
    ''' only their two Criterio strings.
    ''' </summary>
    Private Sub QslRxEqsl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QslRxEqsl.Click
        Me.varText = Me.QslRxEqsl.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = True
        Me.ResetCfm.Text = "Reset CFM eQSL"
        Me.Criterio = "EQSLR='Y'"
        GetDataTableQsl()
    End Sub

    ''' <summary>
    ''' The LoTW button caption names the LoTW flag that ResetCfm_Click will clear in this view.
    ''' </summary>
    Private Sub QslRxLotw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QslRxLotw.Click
        Me.varText = Me.QslRxLotw.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = True
        Me.ResetCfm.Text = "Reset CFM LoTW"
        Me.Criterio = "LOTWQSLR='Y'"
        GetDataTableQsl()
    End Sub

    Private Sub QslSentBuro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QslSentBuro.Click
        Me.varText = Me.QslSentBuro.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "QSLS='Y'"
        GetDataTableQsl()
    End Sub

    Private Sub QslSentDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QslSentDir.Click
        Me.varText = Me.QslSentDir.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "QSLS='D'"
        GetDataTableQsl()
    End Sub

    Private Sub QslSentEqsl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QslSentEqsl.Click
        Me.varText = Me.QslSentEqsl.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "EQSLS='Y'"
        GetDataTableQsl()
    End Sub

    Private Sub QslSentLotw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QslSentlotw.Click
        Me.varText = Me.QslSentlotw.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "LOTWQSLS='Y'"
        GetDataTableQsl()
    End Sub

    Private Sub QslSentOQRS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles QslSentOQRS.Click
        Me.varText = Me.QslSentOQRS.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "QSLS='O'"
        GetDataTableQsl()
    End Sub

    ''' <summary>
    ''' The only view that sets showNotSend, which exposes the exclude item in the grid menu.
    ''' </summary>
    Private Sub ToolQslNotSent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolQslNotSent.Click
        Me.varText = Me.ToolQslNotSent.Text
        showNotSend = True
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "QSLS='N'"
        GetDataTableQsl()
    End Sub

    Private Sub ToolQslNotRx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolQslNotRx.Click
        Me.varText = Me.ToolQslNotRx.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "QSLR='N'"
        GetDataTableQsl()
    End Sub

    ''' <summary>
    ''' Marks each selected row through BBL.UpdateQslRSent with "I" and removes it from the grid.
    ''' DoEvents keeps the window painting during long selections.
    ''' </summary>
    Private Sub EscludiInvioQsl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EscludiInvioQsl.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim id As Integer = 0
            For Each dr As DataGridViewRow In Me.GridQsl.SelectedRows
                Application.DoEvents()
                id = CInt(dr.Cells("ID").Value)
                BBL.UpdateQslRSent(id, "I")
                Me.GridQsl.Rows.Remove(dr)
            Next
        Catch ex As Exception
        End Try
        ' The Catch sits inside the loop block, so the view is reset to not-sent and reloaded even
        ' if marking fails partway. The reload rebinds the grid, so the rows removed above only
        ' matter until it finishes.
        showNotSend = True
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "QSLS='N'"
        GetDataTableQsl()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Inverts every checkbox rather than checking all of them. For example, A checked and B
    ''' unchecked become A unchecked and B checked. No reload follows, so a filter must be chosen
    ''' again.
    ''' </summary>
    Private Sub LblLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblLog.Click
        Try
            For i As Integer = 0 To CheckLog.Items.Count - 1
                CheckLog.SetItemChecked(i, Not CheckLog.GetItemChecked(i))
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Exports every row in the grid, not only the selected ones, collecting ids from the "id"
    ''' column. An empty ADIF result writes no file. A write error shows its message with the path,
    ''' and success reports the grid's row count.
    ''' </summary>
    Private Sub BtnAdif_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnAdif.Click
        Try
            If Me.GridQsl.Rows.Count = 0 Then Exit Sub
            Dim fileDlg As New SaveFileDialog
            fileDlg.InitialDirectory = Application.StartupPath & "\FilesAdif"
            fileDlg.Filter = "File ADIF Log (*.adi)|*.adi"
            If fileDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Dim Adif As String = ""
                Dim ListId As New ArrayList
                For Each dr As DataGridViewRow In Me.GridQsl.Rows
                    ListId.Add(dr.Cells("id").Value)
                Next
                Adif = BBL.ExportAwardLogAdif(ListId, ClassAward.tipoAward.TOP_LIST, False, "")
                If Adif = "" Then Exit Sub
                Try
                    File.WriteAllText(fileDlg.FileName, Adif)
                Catch exWrite As Exception
                    MsgBox(exWrite.Message & vbCrLf & fileDlg.FileName, MsgBoxStyle.Critical)
                    Exit Sub
                End Try
                MsgBox(Me.GridQsl.Rows.Count & " Qso " & BBL.GetResource("MsgExportSuccess") & vbCrLf & fileDlg.FileName, MsgBoxStyle.Information)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the cfm_swl record with the SWLID of the first selected row, then reloads the SWL
    ''' view directly, because GetDataTableQsl would run the last Criterio query instead.
    ''' </summary>
    Private Sub MenuEliminaQSO_Click(sender As Object, e As EventArgs) Handles MenuEliminaQSO.Click
        Try
            Dim sqlDelete As String = ""
            Dim swlId As Integer = CInt(Me.GridQsl.SelectedRows(0).Cells("SWLID").Value)
            sqlDelete = "DELETE from cfm_swl WHERE SWLID=" & swlId
            BBL.ExecSqlOnDBLog(sqlDelete)
            Dim logname As String = GetLogname()
            Me.GridQsl.DataSource = BBL.GetDataTableQslswl(logname)
            SetGridStyle()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends the grid to Excel or to Calc according to OptDocuments, and does nothing for any other
    ''' value. The cursor is reset again after the Catch, so an export error does not leave the wait
    ''' cursor on.
    ''' </summary>
    Private Sub BtnPrint_Click(sender As Object, e As EventArgs) Handles BtnPrint.Click
        Try
            If Me.GridQsl.RowCount = 0 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then
                ClassExcel.EsportaRicercheInExcel(Me.GridQsl, ClassExcel.TypeExport.TypeQsl)
            ElseIf BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP Then
                ClassExcel.EsportaRicercheInSCALC(Me.GridQsl, ClassExcel.TypeExport.TypeQsl)
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Maps only the eQSL-received and LoTW-received conditions to an update; any other Criterio
    ''' does nothing. The statement has no WHERE clause, so it clears the flag on every row of the
    ''' eqsl table, not just the checked logs or the rows shown. AndAlso asks the second
    ''' confirmation only after a Yes to the first.
    ''' </summary>
    Private Sub ResetCfm_Click(sender As Object, e As EventArgs) Handles ResetCfm.Click
        Try
            Dim strUpdate As String = ""
            Dim testo As String = ""
            If Me.Criterio = "EQSLR='Y'" Then
                strUpdate = "update eqsl set eqslr='N'"
                testo = "Reset " + BBL.GetResource("String42") + " eQsl?"
            ElseIf Me.Criterio = "LOTWQSLR='Y'" Then
                strUpdate = "update eqsl set lotwqslr='N'"
                testo = "Reset " + BBL.GetResource("String42") + " LoTW?"
            End If
            If strUpdate <> "" Then
                If MsgBox(testo, MsgBoxStyle.YesNo) = MsgBoxResult.Yes AndAlso MsgBox(BBL.GetResource("String134"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    BBL.ExecSqlOnDBLog(strUpdate)
                    GetDataTableQsl()
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Blanks placeholder dates in the two named date columns. For example, a value of 01-01-1900
    ''' parses to year 1900, which is below 1901, so the cell is shown empty. Values that do not
    ''' parse as dates are left as they are. The index stays -1 when a column is missing or for the
    ''' header row, so no data column matches.
    ''' </summary>
    Private Sub GridQsl_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles GridQsl.CellFormatting
        Dim columnNameToCheckFirst As String = "Date QSLs" ' The column to check first
        Dim columnNameToCheckSecond As String = "Date QSLr" ' The column to check second

        Dim columnIndexFirst As Integer = -1
        Dim columnIndexSecond As Integer = -1

        Dim cellDay As Date

        ' Check if the columns exist in the DataGridView
        If GridQsl.Columns.Contains(columnNameToCheckFirst) AndAlso e.RowIndex >= 0 Then
            columnIndexFirst = GridQsl.Columns(columnNameToCheckFirst).Index
        End If

        If GridQsl.Columns.Contains(columnNameToCheckSecond) AndAlso e.RowIndex >= 0 Then
            columnIndexSecond = GridQsl.Columns(columnNameToCheckSecond).Index
        End If

        If (e.ColumnIndex = columnIndexFirst Or e.ColumnIndex = columnIndexSecond) AndAlso DateTime.TryParse(e.Value.ToString(), cellDay) AndAlso cellDay.Year < 1901 Then
            e.Value = ""
            e.FormattingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' The condition keeps only rows with an e-mail QSL date after 1900, which is the same cutoff
    ''' GridQsl_CellFormatting uses to blank placeholder dates.
    ''' </summary>
    Private Sub QslSByEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QslSByEmail.Click
        varText = Me.QslSByEmail.Text
        showNotSend = False
        showSwl = False
        Me.BtnAdif.Enabled = True
        Me.ResetCfm.Enabled = False
        Me.ResetCfm.Text = "Reset CFM"
        Me.Criterio = "QSLsByEmail is not null and year(QSLsbyEmail) > 1900"
        GetDataTableQsl()
    End Sub
End Class
