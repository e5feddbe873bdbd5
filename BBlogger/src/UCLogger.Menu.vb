' Context-menu and option handlers for the QSO log grid. Most batch edits take the selected record
' IDs from GetMySelectedID or GridLog.SelectedRows, write each change to the log database through
' BBL, and then either patch the matching grid cells or reload everything with OpenDBLog. Display
' options (record count, header style, column sizing, font) are applied to GridLog and saved with
' ScriviFileIniBBlogger. Deletions remove the database record first and drop the bound grid row
' only when that succeeds, so the grid never shows a record as gone while it is still stored.
Imports System.Data.OleDb
Imports System.Math
Imports BBMaps


Partial Public Class UCLogger
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sets the mode field to arg on every selected QSO. A grid cell is patched only when its own
    ''' UPDATE returns ExecSqlOK, so the grid never shows a value the database rejected. Rows are
    ''' matched by comparing cell 0 with the ID, and the row scan stops at the first match.
    ''' </summary>
    Private Sub ModiModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim mysqlu As String = String.Empty
            Dim vettID As New ArrayList

            GetMySelectedID(vettID)
            ' The ID list is filled before any update runs, so changing the grid cells inside the
            ' loop does not change which records are processed.
            For Each myid As Integer In vettID

                mysqlu = "UPDATE mylog SET modo=" & CTsql(arg) & " WHERE ID = " & myid
                If BBL.ExecSqlOnDBLog(mysqlu) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each rowselected As DataGridViewRow In GridLog.Rows
                    If rowselected.Cells(0).Value = myid Then
                        Try
                            rowselected.Cells("modo").Value = arg
                            Exit For
                        Catch ex As Exception
                            ' A missing "modo" column only ends the search for this ID, and the
                            ' outer loop goes on to the next record.
                            Exit For
                        End Try
                    End If
                Next
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' Moves every selected QSO to the calendar day in arg and keeps its own start and end times.
    ''' For example, a QSO that started at 14:32:47 gets arg's year, month and day at 14:32:00,
    ''' because seconds are set to 0.
    ''' </summary>
    Private Sub DateQsoModificate(ByVal arg As DateTime)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim mysqlu As String = String.Empty
            Dim NewQso As New ClassBBlogger.QSOLOG
            Dim ids As New ArrayList
            GetMySelectedID(ids)
            For Each id As Integer In ids
                NewQso = New ClassBBlogger.QSOLOG
                ' Each record is reread from the database so that its stored hour and minute are
                ' used, not what the grid shows.
                NewQso = BBL.GetDataQSo(id, 0)
                ' Keeps the UI responsive during long selections.
                Application.DoEvents()
                NewQso.DATAUTC_ON = New DateTime(arg.Year, arg.Month, arg.Day, NewQso.DATAUTC_ON.Hour, NewQso.DATAUTC_ON.Minute, 0)
                NewQso.DATAUTC_OFF = New DateTime(arg.Year, arg.Month, arg.Day, NewQso.DATAUTC_OFF.Hour, NewQso.DATAUTC_OFF.Minute, 0)
                mysqlu = "UPDATE mylog SET DATAUTC=" & DTsql(NewQso.DATAUTC_ON) & ","
                mysqlu = mysqlu & "DATAUTCOFF=" & DTsql(NewQso.DATAUTC_OFF)

                mysqlu &= " WHERE ID = " & id & ""
                BBL.ExecSqlOnDBLog(mysqlu)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        ' Grid cells are not patched here, so the whole log is reloaded to show the new dates.
        OpenDBLog()

        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' After confirmation, looks up each selected callsign in the callbook and copies address, name
    ''' and locator into the QSO.
    ''' </summary>
    Private Sub MenuQthSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuQthSelection.Click
        If MsgBox(BBL.GetResource("String137") & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim myWaitForm As New FormWaiting
            Try
                Me.Cursor = Cursors.WaitCursor
                Dim mysqlu As String = String.Empty
                Dim NewQSO As New ClassBBlogger.QSOLOG
                Dim numID As Integer
                Dim MyAward As New ClassAward
                Dim ist As String = ""
                Dim RetOM As New ClassBBlogger.OM
                myWaitForm.PB1.Style = ProgressBarStyle.Marquee
                myWaitForm.Show()

                For Each riga As DataGridViewRow In GridLog.SelectedRows
                    Application.DoEvents()
                    numID = riga.Cells(0).Value
                    NewQSO = BBL.GetDataQSo(numID, 0)
                    ' Clears the fields reused from the previous row, so an empty lookup result
                    ' cannot carry over the earlier station's data.
                    RetOM.LOCATOR = ""
                    RetOM.NAMEOM = ""
                    RetOM.ADDRESS = ""
                    RetOM.CALLSIGN = NewQSO.CALLSIGN
                    ClassCallbook.GetAllInformationFromCallbook(RetOM, NewQSO.CODEDXCC, False, False, False, False)
                    ' Nothing is written unless the callbook returned an address, so QSOs with no
                    ' match keep their current data.
                    If RetOM.ADDRESS <> "" Then
                        ist = "update mylog set "
                        ist &= "qth=" & CTsql(RetOM.ADDRESS) & ","
                        ist &= "nameom=" & CTsql(RetOM.NAMEOM) & ","
                        ' The database locator field is shown in the grid column "WWL".
                        ist &= "locator=" & CTsql(RetOM.LOCATOR)
                        ist &= " where id=" & numID
                        If BBL.ExecSqlOnDBLog(ist) = ClassBBlogger.SqlState.ExecSqlOK Then
                            ' Each cell has its own Try, so a hidden or missing column does not
                            ' stop the other two from updating.
                            Try
                                riga.Cells("nameom").Value = RetOM.NAMEOM
                            Catch ex As Exception
                            End Try
                            Try
                                riga.Cells("qth").Value = RetOM.ADDRESS
                            Catch ex As Exception
                            End Try
                            Try
                                riga.Cells("WWL").Value = RetOM.LOCATOR
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                Next

            Catch ex As Exception
            End Try
            ' This cleanup runs after the outer Try even if the loop fails, so the wait form is
            ' always closed.
            GridLog.MultiSelect = False
            myWaitForm.Close()
            Me.Cursor = Cursors.Default
            GridLog.MultiSelect = True
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as ModiModificati, applied to the received report (rstr). Errors are ignored
    ''' without a message.
    ''' </summary>
    Private Sub RSTrQsoModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim mysqlu As String = String.Empty
            Dim vettID As New ArrayList

            GetMySelectedID(vettID)
            For Each myid As Integer In vettID

                mysqlu = "UPDATE mylog SET rstr=" & CTsql(arg) & " WHERE ID = " & myid
                If BBL.ExecSqlOnDBLog(mysqlu) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each rowselected As DataGridViewRow In GridLog.Rows
                    If rowselected.Cells(0).Value = myid Then
                        Try
                            rowselected.Cells("rstr").Value = arg
                            Exit For
                        Catch ex As Exception
                            Exit For
                        End Try
                    End If
                Next
            Next

        Catch ex As Exception
        End Try
        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' Same pattern as ModiModificati, applied to the sent report (rsts). Errors are ignored
    ''' without a message.
    ''' </summary>
    Private Sub RSTsQsoModificati(ByVal arg As String)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim mysqlu As String = String.Empty
            Dim vettID As New ArrayList

            GetMySelectedID(vettID)
            For Each myid As Integer In vettID

                mysqlu = "UPDATE mylog SET rsts=" & CTsql(arg) & " WHERE ID = " & myid
                If BBL.ExecSqlOnDBLog(mysqlu) <> ClassBBlogger.SqlState.ExecSqlOK Then Continue For
                For Each rowselected As DataGridViewRow In GridLog.Rows
                    If rowselected.Cells(0).Value = myid Then
                        Try
                            rowselected.Cells("rsts").Value = arg
                            Exit For
                        Catch ex As Exception
                            Exit For
                        End Try
                    End If
                Next
            Next

        Catch ex As Exception
        End Try
        GridLog.MultiSelect = False
        Me.Cursor = Cursors.Default
        GridLog.MultiSelect = True
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then recomputes the DXCC entity and its related fields for each
    ''' selected QSO from its callsign and QSO date.
    ''' </summary>
    Private Sub MenuCheckDXCC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCheckDXCC.Click
        If MsgBox(BBL.GetResource("String146") & " DXCC?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim myWaitForm As New FormWaiting
            Try
                Me.Cursor = Cursors.WaitCursor
                Dim mysqlu As String = String.Empty
                Dim vettID As New ArrayList

                GetMySelectedID(vettID)
                Dim NewQSO As New ClassBBlogger.QSOLOG
                Dim RetDXCC As New ClassDXCC.DXCC
                Dim numID As Integer
                Dim ListDxcc As New List(Of ClassDXCC.DXCC)
                Dim MyAward As New ClassAward
                myWaitForm.PB1.Style = ProgressBarStyle.Marquee

                ' The loop walks GridLog.SelectedRows directly. Each row's ID comes from cell 0.
                For Each riga As DataGridViewRow In GridLog.SelectedRows
                    myWaitForm.Show()
                    Application.DoEvents()
                    numID = riga.Cells(0).Value
                    NewQSO = BBL.GetDataQSo(numID, 0)
                    Try
                        RetDXCC = New ClassDXCC.DXCC
                        ' Passing the QSO date lets the lookup return the entity that applied on
                        ' that day, so it can differ from today's.
                        ListDxcc = BBL.ObjDxcc.GetDXCC_Info(NewQSO.CALLSIGN, NewQSO.DATAUTC_ON.Date)
                        ' When several entities match, the user picks one in a modal dialog. Its
                        ' result is a "|" separated string whose first field is compared with each
                        ' entity's COUNTRY.
                        If ListDxcc.Count > 1 Then
                            Dim TempFormResult As New FormResult()
                            TempFormResult.LblHeader.Text = "Multi DXCC Results for > " & NewQSO.CALLSIGN
                            TempFormResult.LoadResult(ListDxcc)
                            TempFormResult.ShowDialog()

                            Dim val() As String = (TempFormResult.result.Split(CChar("|")))
                            For Each t As ClassDXCC.DXCC In ListDxcc
                                Application.DoEvents()
                                If t.COUNTRY = val(0) Then
                                    RetDXCC = t
                                    Exit For
                                End If
                            Next
                            ' If no country matches the pick, RetDXCC stays a fresh DXCC, and the
                            ' CODEDXCC check below decides whether the QSO is updated.
                            TempFormResult.Dispose()
                        ElseIf ListDxcc.Count = 1 Then
                            RetDXCC = ListDxcc(0)
                        End If
                        ' Only a positive code writes anything. Null text fields become empty
                        ' strings, and ISLAND_ID is always cleared.
                        If RetDXCC.CODEDXCC > 0 Then
                            NewQSO.WAC = If(RetDXCC.CONT, "")
                            NewQSO.WAZ = RetDXCC.CQ_ZONE
                            NewQSO.ITU = RetDXCC.ITU_ZONE
                            NewQSO.DXCC = If(RetDXCC.COUNTRY, "")
                            NewQSO.CODEDXCC = RetDXCC.CODEDXCC

                            NewQSO.ID_PFX = If(RetDXCC.ID_PREF, "")
                            NewQSO.EURA = If(RetDXCC.EURA, "")
                            NewQSO.IOTA_GROUP = If(RetDXCC.IOTA_DESCR, "")
                            NewQSO.IOTA_REF = If(RetDXCC.IOTA, "")
                            NewQSO.ISLAND_ID = String.Empty
                            NewQSO.WPX = If(RetDXCC.WPX, "")

                            ' An existing locator is kept. The entity's locator only fills an
                            ' empty one.
                            If NewQSO.LOCATOR = "" Then NewQSO.LOCATOR = If(RetDXCC.LOCATOR, "")
                            BBL.UpdateQso(NewQSO)
                        End If
                    Catch ex As Exception
                    End Try
                Next

            Catch ex As Exception
            End Try
            GridLog.MultiSelect = False
            myWaitForm.Close()
            Me.Cursor = Cursors.Default
            GridLog.MultiSelect = True
            ' Changes go through UpdateQso rather than cell edits, so the grid is reloaded at the
            ' end.
            OpenDBLog()
        End If

    End Sub
    ''' <summary>
    ''' Sets the QSL-sent date on every selected QSO. Only arg's date is used, so its time of day
    ''' becomes midnight. solo1900 is passed on to UpdateDateQsl unchanged, and True there selects
    ''' the sent side. A non-empty statoQSL also sets the sent status through QslSModificati with
    ''' False as its second argument.
    ''' </summary>
    Private Sub DateQslSentModificate(ByVal arg As DateTime, Optional ByVal solo1900 As Boolean = True, Optional ByVal statoQSL As String = "")
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim mysqlu As String = String.Empty
            Dim myvettID As New ArrayList
            GetMySelectedID(myvettID)
            Dim appdata As DateTime = DateTime.MinValue
            For Each myid As Integer In myvettID
                appdata = New DateTime(arg.Year, arg.Month, arg.Day)
                BBL.UpdateDateQsl(myid, True, appdata, (solo1900))
            Next
            If statoQSL <> "" Then QslSModificati(statoQSL, False)
        Catch ex As Exception
        End Try
        OpenDBLog()
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Mirror of DateQslSentModificate for the received side. It passes False to UpdateDateQsl and
    ''' sets the status through QslRModificati.
    ''' </summary>
    Private Sub DateQslRecModificate(ByVal arg As DateTime, Optional ByVal solo1900 As Boolean = True, Optional ByVal statoQSL As String = "")
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim mysqlu As String = String.Empty
            Dim myvettID As New ArrayList
            GetMySelectedID(myvettID)
            Dim appdata As DateTime = DateTime.MinValue
            For Each myid As Integer In myvettID
                appdata = New DateTime(arg.Year, arg.Month, arg.Day)
                BBL.UpdateDateQsl(myid, False, appdata, (solo1900))
            Next
            If statoQSL <> "" Then QslRModificati(statoQSL, False)

        Catch ex As Exception
        End Try
        OpenDBLog()
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' After confirmation, deletes every selected QSO from the database and then from the grid's
    ''' bound table.
    ''' </summary>
    Private Sub MenuDelSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDelSelection.Click
        If MsgBox(BBL.GetResource("MsgDeleteQsos"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                Me.Cursor = Cursors.WaitCursor
                Dim mysqlu As String = String.Empty
                For Each riga As DataGridViewRow In GridLog.SelectedRows
                    Application.DoEvents()
                    ' Val and CInt turn the cell into an integer ID. If the database delete fails,
                    ' the row stays visible.
                    If Not BBL.CancellaSingoloQso(CInt(Val(riga.Cells(0).Value))) Then Continue For
                    ' Through the bound row: under Mono, Rows.Remove on a bound grid drops another row and leaves the table.
                    CType(riga.DataBoundItem, DataRowView).Delete()
                Next
            Catch ex As Exception
            End Try
            GridLog.MultiSelect = False
            Me.Cursor = Cursors.Default

            GridLog.MultiSelect = True
            ' The status bar is refreshed after the loop because the record count has changed.
            UpdateStatusBar()

        End If

    End Sub
    ''' <summary>
    ''' Each record-count entry stores its number under the RecordDiplayed key (spelled as the
    ''' setting expects) and reloads the log so the new count is applied. This entry stores "0".
    ''' </summary>
    Private Sub ExactToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExactToolStripMenuItem.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "0")
        OpenDBLog()
    End Sub
    ''' <summary>
    ''' Stores 100 under RecordDiplayed and reloads the log.
    ''' </summary>
    Private Sub Menu100rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu100rec.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "100")
        OpenDBLog()
    End Sub
    ''' <summary>
    ''' Stores 1000 under RecordDiplayed and reloads the log.
    ''' </summary>
    Private Sub Menu1000rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu1000rec.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "1000")
        OpenDBLog()
    End Sub
    ''' <summary>
    ''' Stores 5000 under RecordDiplayed and reloads the log.
    ''' </summary>
    Private Sub Menu5000rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu5000rec.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "5000")
        OpenDBLog()
    End Sub
    ''' <summary>
    ''' Stores 10000 under RecordDiplayed and reloads the log.
    ''' </summary>
    Private Sub Menu10000rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu10000rec.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "10000")
        OpenDBLog()
    End Sub
    ''' <summary>
    ''' Stores 20000 under RecordDiplayed and reloads the log.
    ''' </summary>
    Private Sub Menu20000rec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu20000rec.Click
        ScriviFileIniBBlogger("MainConfiguration", "RecordDiplayed", "20000")
        OpenDBLog()
    End Sub
    ''' <summary>
    ''' Opens the DXCC status window for the first selected row and closes any window of that name
    ''' first, so only one is open at a time.
    ''' </summary>
    Private Sub MenuStatusDXCC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStatusDXCC.Click
        Dim numdxcc As Integer
        Dim sigla As String
        Try
            Try
                For Each openForm As Form In Application.OpenForms
                    If openForm.Name = "FormStatusDxcc" Then openForm.Close()
                Next
            Catch ex As Exception
            End Try
            ' The DXCC code is read from cell 1. CShort below throws on values outside the Short
            ' range, and the outer Catch then leaves the window unopened.
            numdxcc = GridLog.Rows(GridLog.SelectedRows(0).Index).Cells(1).Value
            sigla = ""
            ' The window title is filled from the "dxcc" column only when that column exists.
            ' Otherwise the title stays empty.
            If Not GridLog.Columns("DXCC") Is Nothing Then
                sigla = GridLog.Rows(GridLog.SelectedRows(0).Index).Cells("dxcc").Value
            End If
            Dim myform As New FormStatusDxcc
            myform.VarDxcc = CShort(numdxcc)
            myform.Text = sigla
            myform.Show()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens the callsign history window for the first selected row's callsign and replaces any
    ''' window already open.
    ''' </summary>
    Private Sub MenuStatusCall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStatusCall.Click
        Dim nomeBase As String
        Try
            Try
                For Each openForm As Form In Application.OpenForms
                    If openForm.Name = "FormStoricoQso" Then openForm.Close()
                Next
            Catch ex As Exception
            End Try
            nomeBase = GridLog.Rows(GridLog.SelectedRows(0).Index).Cells("callsign").Value
            Dim myform As New FormStoricoQso
            myform.Parcall = nomeBase
            myform.Show()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Toggles the visual style of the grid headers and saves it as "1" or "0".
    ''' </summary>
    Private Sub MenuHeaderStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuHeaderStyle.Click
        GridLog.EnableHeadersVisualStyles = Not GridLog.EnableHeadersVisualStyles
        ScriviFileIniBBlogger("MainConfiguration", "HeaderStyle", IIf(GridLog.EnableHeadersVisualStyles, "1", "0"))
    End Sub
    ''' <summary>
    ''' Opens the column order dialog modally, so the grid is not used until it closes.
    ''' </summary>
    Private Sub MenuRiordinoColonne_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuRiordinoColonne.Click
        Dim myform As New FormLogColumns()
        myform.ShowDialog()
    End Sub
    ''' <summary>
    ''' Switches to manual column widths and saves the enum name, for example "None".
    ''' </summary>
    Private Sub MenuManualCol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuManualCol.Click
        GridLog.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        ModoColumn = DataGridViewAutoSizeColumnsMode.None
        ScriviFileIniBBlogger("MainConfiguration", "ModeColumns", ModoColumn.ToString)
    End Sub
    ''' <summary>
    ''' Sizes columns to their displayed cells and saves "DisplayedCells" under ModeColumns.
    ''' </summary>
    Private Sub MenuAutoCol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuAutoCol.Click
        GridLog.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        ModoColumn = DataGridViewAutoSizeColumnsMode.DisplayedCells
        ScriviFileIniBBlogger("MainConfiguration", "ModeColumns", ModoColumn.ToString)
    End Sub
    ''' <summary>
    ''' Applies the chosen font and colour to the grid rows and headers.
    ''' </summary>
    Private Sub MenuGridFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuGridFont.Click
        Dim nuovoChar As MyChar
        nuovoChar = ChangeFont(GridLog.RowsDefaultCellStyle.Font, GridLog.RowsDefaultCellStyle.ForeColor, True)
        GridLog.RowsDefaultCellStyle.Font = nuovoChar.Carattere
        GridLog.RowsDefaultCellStyle.ForeColor = nuovoChar.Colore
        ' The plain font is set first so the headers still get the new face if the bold variant
        ' cannot be created.
        GridLog.ColumnHeadersDefaultCellStyle.Font = nuovoChar.Carattere
        Try
            GridLog.ColumnHeadersDefaultCellStyle.Font = New Font(nuovoChar.Carattere, FontStyle.Bold)
        Catch ex As Exception
        End Try
        ' Saved as font name, size, style and colour name, separated by "#".
        ScriviFileIniBBlogger("MainConfiguration", "GridLogFont", nuovoChar.Carattere.Name & _
                  "#" & nuovoChar.Carattere.Size & "#" & nuovoChar.Carattere.Style & "#" & nuovoChar.Colore.Name)
    End Sub
    ''' <summary>
    ''' Deletes the first selected QSO after confirmation. The grid is changed only when the
    ''' database delete succeeds.
    ''' </summary>
    Private Sub MenuEliminaQSO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEliminaQSO.Click
        If MsgBox(BBL.GetResource("MsgDeleteQso"), MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        Try
            Dim rigaC As Integer = GridLog.SelectedRows(0).Index
            Dim myID As Integer = GridLog.Rows(rigaC).Cells(0).Value
            If Not BBL.CancellaSingoloQso(myID) Then Exit Sub
            ' Through the bound row: under Mono, Rows.Remove on a bound grid drops another row and leaves the table.
            CType(GridLog.SelectedRows(0).DataBoundItem, DataRowView).Delete()

            ' Moves the selection and scroll position back to the top row. If the grid is now
            ' empty, Rows(0) throws and the Catch skips the status bar update.
            GridLog.Rows(0).Selected = True
            GridLog.FirstDisplayedScrollingRowIndex = GridLog.Rows(0).Index

            UpdateStatusBar()

        Catch ex As Exception
        End Try

    End Sub
    Private Sub MenuModificaQSO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuModificaQSO.Click
        ModificaQSO()
    End Sub
    ''' <summary>
    ''' Opens the QSL email form for a single selected QSO. If several rows are selected, or the ID
    ''' is 0, nothing happens. With no selection, SelectedRows(0) throws and the exception is
    ''' swallowed.
    ''' </summary>
    Private Sub MenuInviaQSLEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuInviaQSLEmail.Click
        Try
            If GridLog.SelectedRows.Count > 1 Then Exit Sub
            Dim myid As Integer = GridLog.Rows(GridLog.SelectedRows(0).Index).Cells("id").Value
            If myid = 0 Then Exit Sub
            Dim formqsl As New FormInviaQSLPerEmail
            ' The form gets the full QSO record reloaded from the database, not the grid row.
            formqsl.datiQSO = BBL.GetDataQSo(myid, 0)
            formqsl.ShowDialog()
        Catch ex As Exception
        End Try
    End Sub
End Class
