' Keeps the log grid of the logger form in step with the stored QSOs. New contacts are appended as
' grid rows by column name, and context-menu handlers set the QSL sent and received flags on the
' selected row, both in storage and in the grid. Other handlers set and save column sizing and the
' grid font, and open helper forms. Bulk edits raised by the FormQsoChange events are applied to
' every selected row. All of these read the QSO ID from cell 0 of grid rows, so that first column
' must always hold the ID.
Imports BBlogger
Imports System.ComponentModel

Namespace Global.BBlogger
Partial Public Class FormLogger
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Builds one string per grid column by matching the column's upper-cased name to a QSO field,
    ''' so the row follows the grid's current column order, and unmatched columns stay Nothing.
    ''' Example: columns ID, Callsign, Banda give {qso.ID, qso.CALLSIGN, qso.BANDA}. The row is
    ''' added to the bound DataTable, the grid is re-sorted, and row 0 is selected. Any exception is
    ''' shown in a message box.
    ''' </summary>
    Public Sub RefreshLogAfterInsert(ByVal qso As ClassBBlogger.QSOLOG)
        Try
            ' vett is the highest column index, and VB array bounds are inclusive, so row(vett)
            ' has exactly ColumnCount slots; 30 columns give vett 29 and 30 elements.
            Dim vett As Integer = GridLog.ColumnCount - 1
            Dim row(vett) As String
            For i As Int16 = 0 To vett
                ' Names are upper-cased before matching, so every Case label must be upper case; a
                ' column named "QSLs" matches "QSLS".
                Select Case GridLog.Columns(i).Name.ToUpper
                    Case "ID"
                        row(i) = qso.ID
                    Case "CODEDXCC"
                        row(i) = qso.CODEDXCC
                    ' DATA1 and DATA2 both receive DATAUTC_ON.
                    Case "DATA1"
                        row(i) = qso.DATAUTC_ON
                    Case "DATA2"
                        row(i) = qso.DATAUTC_ON
                    Case "CALLSIGN", "CALL HRD"
                        row(i) = qso.CALLSIGN
                    Case "CALL INQSO"
                        row(i) = qso.CALLSIGN2
                    Case "MODO"
                        row(i) = qso.MODO
                    Case "BANDA"
                        row(i) = qso.BANDA
                    Case "WAC"
                        row(i) = qso.WAC
                    Case "WAZ"
                        row(i) = qso.WAZ
                    Case "WPX"
                        row(i) = qso.WPX
                    Case "ITU"
                        row(i) = qso.ITU
                    Case "DXCC"
                        row(i) = qso.DXCC
                    Case "QSLS"
                        row(i) = qso.QSLs
                    Case "QSLR"
                        row(i) = qso.QSLr
                    Case "RSTR"
                        row(i) = qso.RSTr
                    Case "RSTS"
                        row(i) = qso.RSTs
                    Case "NAMEOM"
                        row(i) = qso.NAMEOM
                    Case "QTH"
                        row(i) = qso.QTH
                    Case "COMMENT"
                        row(i) = qso.COMMENT
                    Case "COMMENT"
                        row(i) = qso.COMMENT
                    Case "QSL_MANAGER"
                        row(i) = qso.QSL_MANAGER
                    Case "LOCATOR"
                        row(i) = qso.LOCATOR
                    Case "PROP"
                        row(i) = qso.PROPAGAZIONE
                    Case "QRB"
                        row(i) = qso.QRB
                    Case "FREQ"
                        row(i) = qso.FREQ
                    Case "SATNAME"
                        row(i) = qso.SATNAME
                    Case "SATMODE"
                        row(i) = qso.SATMODE
                    Case "PWR"
                        row(i) = qso.PWR
                    ' County and state come from the nested REF_AWD object rather than from the
                    ' QSO itself.
                    Case "US-COUNTY"
                        row(i) = qso.REF_AWD.COUNTY
                    Case "US-STATE"
                        row(i) = qso.REF_AWD.WAS
                    Case "EQSLS"
                        row(i) = qso.eQsls
                    Case "EQSLR"
                        row(i) = qso.eQslr
                    Case "LOTWS"
                        row(i) = qso.LotwQsls
                    Case "LOTWR"
                        row(i) = qso.LotwQslr
                End Select
            Next i
            ' The grid must be bound to a DataTable; any other data source makes CType throw,
            ' which lands in the Catch below.
            Dim ds As DataTable = CType(GridLog.DataSource, DataTable)
            ' Adding an object array fills table columns by position, so the value built for grid
            ' column i goes to table column i.
            ds.Rows.Add(row)
            ' Descending order on DATA1 puts the largest DATA1 value at the top, which is why row
            ' 0 is the one selected at the end.
            GridLog.Sort(GridLog.Columns("DATA1"), System.ComponentModel.ListSortDirection.Descending)
            UpdateStatusBar()
            If Not (ds Is Nothing) Then
                ds.Dispose()
            End If
            ' Turning MultiSelect off clears the existing multi-row selection, so after it is
            ' turned back on only row 0 ends up selected.
            GridLog.MultiSelect = False
            GridLog.MultiSelect = True
            GridLog.Rows(0).Selected = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#Region " Set Cell"

    ''' <summary>
    ''' Reads the ID from cell 0 of the first selected row, writes "Y" through BBL, then mirrors it
    ''' in the QSLs cell so the grid matches without a reload. With no selection, SelectedRows(0)
    ''' throws and the empty Catch makes the click do nothing.
    ''' </summary>
    Private Sub SetYToQslS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetYToQslS.Click
        Try
            ' Cell value is an Object converted implicitly to Integer; an empty or non-numeric
            ' cell throws here, before anything is stored.
            Dim idq As Integer = Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells(0).Value
            BBL.UpdateQslRSent(idq, "Y")
            Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells("QSLs").Value = "Y"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as the "Y" handler, writing "D" to the sent flag.
    ''' </summary>
    Private Sub SetDToQslS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetDToQslS.Click
        Try
            Dim idq As Integer = Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells(0).Value
            BBL.UpdateQslRSent(idq, "D")
            Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells("QSLs").Value = "D"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same sequence, writing "I" to the sent flag.
    ''' </summary>
    Private Sub SetIToQslS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetIToQslS.Click
        Try
            Dim idq As Integer = Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells(0).Value
            BBL.UpdateQslRSent(idq, "I")
            Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells("QSLs").Value = "I"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same sequence, writing "O" to the sent flag.
    ''' </summary>
    Private Sub SetOToQslS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetOToQslS.Click
        Try
            Dim idq As Integer = Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells(0).Value
            BBL.UpdateQslRSent(idq, "O")
            Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells("QSLs").Value = "O"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Received-flag variant: goes through UpdateQslRx and mirrors the value into the QSLr column
    ''' instead of QSLs.
    ''' </summary>
    Private Sub SetYToQslR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetYToQslR.Click
        Try
            Dim idq As Integer = Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells(0).Value
            BBL.UpdateQslRx(idq, "Y")
            Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells("QSLr").Value = "Y"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetDToQslR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetDToQslR.Click
        Try
            Dim idq As Integer = Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells(0).Value
            BBL.UpdateQslRx(idq, "D")
            Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells("QSLr").Value = "D"
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetIToQslR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetIToQslR.Click
        Try
            Dim idq As Integer = Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells(0).Value
            BBL.UpdateQslRx(idq, "I")
            Me.GridLog.Rows(Me.GridLog.SelectedRows(0).Index).Cells("QSLr").Value = "I"
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Status bar refreshes on every selection change; errors are swallowed so changing the
    ''' selection never raises.
    ''' </summary>
    Private Sub GridLog_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridLog.SelectionChanged
        Try
            UpdateStatusBar()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnRac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRac.Click
        ClassCallbook.LunchCallbook()
    End Sub

    ''' <summary>
    ''' A new FormManager instance is opened modelessly on each click.
    ''' </summary>
    Private Sub BtnManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnManager.Click
        Dim FM As New FormManager
        FM.Show()
    End Sub

    ''' <summary>
    ''' Column-order dialog is modal, so the log form waits until it closes.
    ''' </summary>
    Private Sub MenuRiordinoColonne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRiordinoColonne.Click
        Dim fsp As New FormLogColumns
        fsp.ShowDialog()
    End Sub

#Region "columns"

    ''' <summary>
    ''' Disables grid autosizing and stores None so the manual choice is saved under
    ''' MainConfiguration/ModeColumns.
    ''' </summary>
    Private Sub MenuManualCol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuManualCol.Click
        Me.GridLog.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        ModoColumn = DataGridViewAutoSizeColumnMode.None
        ScriviFileIniBBlogger("MainConfiguration", "ModeColumns", ModoColumn.ToString)
    End Sub

    Private Sub MenuAutoCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAutoCol.Click
        Me.GridLog.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        ' ColumnHeader (2) Or DisplayedCells (10) gives 10, which is DisplayedCells itself, so
        ' ToString saves "DisplayedCells".
        ModoColumn = DataGridViewAutoSizeColumnMode.ColumnHeader Or DataGridViewAutoSizeColumnMode.DisplayedCells
        ScriviFileIniBBlogger("MainConfiguration", "ModeColumns", ModoColumn.ToString)
    End Sub

#End Region

#Region "font"

    Private Sub MenuGridFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuGridFont.Click
        ' ChangeFont returns the chosen font in Carattere and colour in Colore; the same font goes
        ' to cells and headers.
        Dim CarColor As MyChar = ChangeFont(Me.GridLog.RowsDefaultCellStyle.Font, Me.GridLog.RowsDefaultCellStyle.ForeColor, True)
        Me.GridLog.RowsDefaultCellStyle.Font = CarColor.Carattere
        Me.GridLog.RowsDefaultCellStyle.ForeColor = CarColor.Colore
        Me.GridLog.ColumnHeadersDefaultCellStyle.Font = CarColor.Carattere
        ' Headers get a bold copy; if building it throws, they keep the plain font assigned just
        ' above.
        Try
            Me.GridLog.ColumnHeadersDefaultCellStyle.Font = New Font(CarColor.Carattere, FontStyle.Bold)
        Catch ex As Exception

        End Try
        ' Saved as name#size#style#colour. VB concatenation writes the FontStyle as its number, so
        ' Arial 9 Regular Black gives "Arial#9#0#Black".
        ScriviFileIniBBlogger("MainConfiguration", "GridLogFont", CarColor.Carattere.Name & "#" & CarColor.Carattere.Size & "#" & CarColor.Carattere.Style & "#" & CarColor.Colore.Name)
    End Sub

#End Region

#Region "search"

    Private Sub BtnSpeddSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSpeddSearch.Click
        '-------SpeedQso-------------------------
        Try
            Dim Fsearch As New FormSpeedSearch
            ' While the modal search dialog is open, IDs it raises through SendIDToLogger are
            ' handed to ReceiveID.
            AddHandler Fsearch.SendIDToLogger, AddressOf ReceiveID

            Fsearch.ShowDialog()
            ' Forms shown with ShowDialog are not disposed on close, so the dialog is disposed
            ' explicitly here.
            Fsearch.Dispose()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Mod Qso"

    ''' <summary>
    ''' Wires each field-change event of FormQsoChange to the handler that applies that field to the
    ''' selection. The form is modeless, so each handler uses the rows selected when the event
    ''' fires, not those selected when the menu was clicked.
    ''' </summary>
    Private Sub MenuModQso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuModQso.Click
        '--------------------------------------------
        ' mod di 1 qso
        '--------------------------------------------
        Dim fq As New FormQsoChange
        AddHandler fq.DateChange, AddressOf DateQsoModificate
        AddHandler fq.CommentChange, AddressOf CommentiQsoModificati
        AddHandler fq.BandChange, AddressOf BandeQsoModificate
        AddHandler fq.ManChange, AddressOf ManagerModificati
        AddHandler fq.modeChange, AddressOf ModiModificati
        AddHandler fq.qslRChange, AddressOf QslRModificati
        AddHandler fq.qslSChange, AddressOf QslSModificati
        AddHandler fq.RSTrChange, AddressOf RSTrQsoModificati
        AddHandler fq.RSTsChange, AddressOf RSTsQsoModificati
        AddHandler fq.PropChange, AddressOf PropModificato
        AddHandler fq.DateQslrChange, AddressOf DateQslRecModificate
        AddHandler fq.DateQslsChange, AddressOf DateQslSentModificate
        AddHandler fq.eQslSChange, AddressOf EqslSentModificate
        AddHandler fq.loTwSChange, AddressOf LotwSentModificate
        AddHandler fq.freqChange, AddressOf FrequenzeModificate
        AddHandler fq.powerChange, AddressOf PotenzeModificate
        fq.Show()
    End Sub

    ''' <summary>
    ''' Appends cell 0 of each selected row to the caller's list in SelectedRows order. An error
    ''' stops collection silently, keeping the IDs gathered so far.
    ''' </summary>
    Private Sub GetMySelectedID(ByRef ParArray As ArrayList)
        Try
            Dim vr As DataGridViewRow
            Dim ris As Integer = 0
            For Each vr In Me.GridLog.SelectedRows
                ris = vr.Cells(0).Value
                ParArray.Add(ris)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Export runs only after the user confirms and at least one row is selected; the IDs go to a
    ''' new MenuExportAdif instance.
    ''' </summary>
    Private Sub MenuExportAdif_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuExportAdif.Click
        If MsgBox("Export Qso in adif?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim ListOfId As New ArrayList
            GetMySelectedID(ListOfId)
            If ListOfId.Count > 0 Then
                Dim ef As New MenuExportAdif
                ef.ListOfId = ListOfId
                ef.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Calls UpdateEqslLotwSentChange for each selected ID, passing the eQSL value and an empty
    ''' LoTW value. Instead of patching cells, it reloads the log with OpenDBLog.
    ''' </summary>
    Private Sub EqslSentModificate(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim MySelectedQso As New ArrayList
            Dim MySql As String = String.Empty
            GetMySelectedID(MySelectedQso)
            Dim DataUtc As Date = Nothing
            For Each IdQso As Integer In MySelectedQso
                BBL.UpdateEqslLotwSentChange(IdQso, arg, "")
            Next
        Catch ex As Exception

        End Try
        ' The reload sits after the Try block, so it runs even when an update throws partway
        ' through the list.
        OpenDBLog()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Mirror of the eQSL handler: the value goes in the LoTW argument and the eQSL argument is
    ''' empty.
    ''' </summary>
    Private Sub LotwSentModificate(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim MySelectedQso As New ArrayList
            Dim MySql As String = String.Empty
            GetMySelectedID(MySelectedQso)
            Dim DataUtc As Date = Nothing
            For Each IdQso As Integer In MySelectedQso
                BBL.UpdateEqslLotwSentChange(IdQso, "", arg)
            Next
        Catch ex As Exception

        End Try
        OpenDBLog()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' For each selected ID, updates pwr with single quotes doubled, so 5'W is written as '5''W'.
    ''' An ID whose statement does not return ExecSqlOK is skipped in the grid. Otherwise the first
    ''' grid row with that ID gets the new value. Errors go to a message box.
    ''' </summary>
    Private Sub PotenzeModificate(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim MySelectedQso As New ArrayList
            Dim MySql As String = String.Empty
            GetMySelectedID(MySelectedQso)
            For Each IdQso As Integer In MySelectedQso
                MySql = "UPDATE mylog SET pwr='" & Replace(arg, "'", "''") & "' WHERE ID = " & IdQso
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each rg As DataGridViewRow In Me.GridLog.Rows
                    ' Cell value is an Object compared late-bound with the Integer ID; Exit For
                    ' below stops at the first match.
                    If rg.Cells(0).Value = IdQso Then
                        Try
                            rg.Cells("pwr").Value = arg
                        Catch ex As Exception

                        End Try

                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        ' Toggling MultiSelect clears the selection left by the bulk edit and restores multi-row
        ' selection for the next one.
        Me.GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default

        Me.GridLog.MultiSelect = True
    End Sub

    ''' <summary>
    ''' Same pattern for freq, but commas become dots first: "14,074" is stored and shown as
    ''' "14.074". Errors here are swallowed rather than shown.
    ''' </summary>
    Private Sub FrequenzeModificate(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim MySelectedQso As New ArrayList
            Dim MySql As String = String.Empty
            GetMySelectedID(MySelectedQso)
            Dim NewFreq As String = arg.Replace(",", ".")

            For Each IdQso As Integer In MySelectedQso
                MySql = "UPDATE mylog SET freq='" & Replace(NewFreq, "'", "''") & "' WHERE ID = " & IdQso
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each rg As DataGridViewRow In Me.GridLog.Rows
                    If rg.Cells(0).Value = IdQso Then
                        Try
                            rg.Cells("freq").Value = NewFreq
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
    ''' Same per-ID pattern for qsl_manager; the SQL literal comes from CTsql instead of inline
    ''' quote doubling, while the grid gets the raw argument.
    ''' </summary>
    Private Sub ManagerModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim MySelectedQso As New ArrayList
            Dim MySql As String = String.Empty
            GetMySelectedID(MySelectedQso)
            For Each IdQso As Integer In MySelectedQso
                MySql = "UPDATE mylog SET qsl_manager=" & CTsql(arg) & " WHERE ID = " & IdQso
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each rg As DataGridViewRow In Me.GridLog.Rows
                    If rg.Cells(0).Value = IdQso Then
                        Try
                            rg.Cells("qsl_manager").Value = arg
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
    ''' Same per-ID pattern for the prop column, with the SQL literal built by CTsql and the raw
    ''' argument shown in the grid.
    ''' </summary>
    Private Sub PropModificato(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim MySelectedQso As New ArrayList
            Dim MySql As String = String.Empty
            GetMySelectedID(MySelectedQso)
            For Each IdQso As Integer In MySelectedQso
                MySql = "UPDATE mylog SET prop=" & CTsql(arg) & " WHERE ID = " & IdQso
                If BBL.ExecSqlOnDBLog(MySql) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each rg As DataGridViewRow In Me.GridLog.Rows
                    If rg.Cells(0).Value = IdQso Then
                        Try
                            rg.Cells("prop").Value = arg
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

#End Region

End Class
End Namespace
