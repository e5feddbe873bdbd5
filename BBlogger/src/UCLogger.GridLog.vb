Imports BBlogger.ClassBBlogger

Partial Public Class UCLogger
    Inherits System.Windows.Forms.UserControl


    Private logTable As DataTable
    ' The IDs selected when MenuGridLog2 opened.
    Private IdMenu As New ArrayList

    ''' <summary>
    ''' here you change the color of the cells in relation of QSLr,Qsls eQSLr, LOTW
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridLog_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles GridLog.CellFormatting

        Try

            ' Colouring runs only when both the QSLr and QSLs columns are flagged; otherwise every
            ' row keeps the grid's default colour.
            If colQslr = True And colQsls = True Then
                ' The colour is set on the whole row, so the same decision is repeated for every
                ' cell of that row as it is formatted.
                Dim acell As DataGridViewRow = GridLog.Rows(e.RowIndex)
                Select Case acell.Cells("QSLr").Value
                    Case "Y", "D"
                        '' QSLr = Y Or D
                        Select Case acell.Cells("QSLs").Value
                            ' With QSLr Y or D, a QSLs value outside these letters and N leaves
                            ' the row uncoloured.
                            Case "Y", "S", "D", "I", "O"
                                '' stations that have been confirmed by ME
                                acell.DefaultCellStyle.BackColor = Color.Lime
                            Case "N"
                                '' stations that can be confimed by ME (not CONFIRMED back)
                                acell.DefaultCellStyle.BackColor = Color.Orange

                        End Select

                    ' When neither the eQSL nor the LotW column is flagged, only QSLs is used.
                    ' LotW is checked only when BBL.usaMarkerLotw and colLotW are both True. eQSL
                    ' is checked only when usaMarkerLotw is False and coleQslr is True. Any other
                    ' mix falls back to plain QSLs.
                    Case "N"
                        '' qslr = N
                        If coleQslr = False And colLotW = False Then
                            '' stations NOT confirmed by ME
                            Select Case acell.Cells("QSLs").Value
                                Case "Y", "D"
                                    acell.DefaultCellStyle.BackColor = Color.Yellow
                                Case "I"
                                    acell.DefaultCellStyle.BackColor = Color.Pink
                                Case "O"
                                    acell.DefaultCellStyle.BackColor = Color.Goldenrod
                                Case "N"
                                    acell.DefaultCellStyle.BackColor = Color.White
                            End Select

                        ElseIf BBL.usaMarkerLotw = True And colLotW = True Then
                            '' CheckLotw
                            If acell.Cells("lotwr").Value & "" = "Y" Then
                                acell.DefaultCellStyle.BackColor = Color.LightBlue
                            Else
                                Select Case acell.Cells("QSLs").Value
                                    Case "Y", "D"
                                        acell.DefaultCellStyle.BackColor = Color.Yellow
                                    Case "I"
                                        acell.DefaultCellStyle.BackColor = Color.Pink
                                    Case "O"
                                        acell.DefaultCellStyle.BackColor = Color.Goldenrod
                                    Case "N"
                                        acell.DefaultCellStyle.BackColor = Color.White
                                End Select
                            End If

                        Else
                            'CheckEqslr
                            If BBL.usaMarkerLotw = False And coleQslr = True Then
                                ' As for lotwr, appending "" lets a null eqslr cell count as not
                                ' confirmed.
                                If acell.Cells("eqslr").Value & "" = "Y" Then
                                    acell.DefaultCellStyle.BackColor = Color.LightBlue
                                Else
                                    Select Case acell.Cells("QSLs").Value
                                        Case "Y", "D"
                                            acell.DefaultCellStyle.BackColor = Color.Yellow
                                        Case "I"
                                            acell.DefaultCellStyle.BackColor = Color.Pink
                                        Case "O"
                                            acell.DefaultCellStyle.BackColor = Color.Goldenrod
                                        Case "N"
                                            acell.DefaultCellStyle.BackColor = Color.White
                                    End Select
                                End If

                            Else
                                Select Case acell.Cells("QSLs").Value
                                    Case "Y", "D"
                                        acell.DefaultCellStyle.BackColor = Color.Yellow
                                    Case "I"
                                        acell.DefaultCellStyle.BackColor = Color.Pink
                                    Case "O"
                                        acell.DefaultCellStyle.BackColor = Color.Goldenrod
                                    Case "N"
                                        acell.DefaultCellStyle.BackColor = Color.White
                                End Select
                            End If

                        End If


                    Case "I"
                        '' Stations Added to log from BuildCallLogs of QSL Manager
                        acell.DefaultCellStyle.BackColor = Color.LightGray

                End Select
                acell = Nothing

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' when Double Click on Dataview Items you Open Qso definitively
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridLog_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridLog.DoubleClick
        Try

            ' The OptEditQsoF4 option makes a double click open the QSL picture viewer instead of
            ' the edit form.
            If BBL.OptEditQsoF4 = True Then
                Call OpenLoggerImageQsl()
            Else
                Call ModificaQSO()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reposition Datagrid on first row after sorting
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridLog_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridLog.Sorted
        Try
            '' to reposition on rigth record after sorting
            GridLog.Rows(0).Selected = True

        Catch ex As Exception

        End Try
    End Sub


    Private Sub GridLog_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridLog.MouseDown
        Try
            ' No context menu is offered while any QSO, SWL or Expedition form is open. Forms are
            ' matched by their Name.
            For Each MyForm As Form In Application.OpenForms
                If MyForm.Name = "FormQSO" Or MyForm.Name = "FormSWL" Or MyForm.Name = "FormExpedition" Then
                    '' ABBIAMO GIA UNA FORM DI QSO, SWL O EXPEDITION APERTA QUINDI ESCE
                    GridLog.ContextMenuStrip = Nothing
                    Exit Sub
                End If
            Next

            If GridLog.Rows.Count = 0 Then
                GridLog.ContextMenuStrip = Nothing
                Exit Sub
            Else
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    ' Several selected rows get the bulk menu MenuGridLog2; a single row gets
                    ' MenuGridLog.
                    If GridLog.SelectedRows.Count > 1 Then
                        ' Mono's grid reduces the selection to the clicked row after this event:
                        ' the IDs selected now are selected again while the menu is open.
                        IdMenu = New ArrayList
                        For Each r As DataGridViewRow In GridLog.SelectedRows
                            IdMenu.Add(CInt(r.Cells(0).Value))
                        Next
                        GridLog.ContextMenuStrip = MenuGridLog2
                        MenuGridLog2.Show(GridLog, New Point(e.X, e.Y))
                        BeginInvoke(New MethodInvoker(Sub()
                                                          For Each r As DataGridViewRow In GridLog.Rows
                                                              r.Selected = IdMenu.Contains(CInt(r.Cells(0).Value))
                                                          Next
                                                      End Sub))
                    Else
                        GridLog.ContextMenuStrip = MenuGridLog
                        MenuGridLog.Show(GridLog, New Point(e.X, e.Y))
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub


    Private Sub GridLog_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridLog.SelectionChanged
        Try
            Call UpdateStatusBar()

        Catch ex As Exception
        End Try
    End Sub


    Public Sub OpenLoggerImageQsl()

        Try
            Dim mform As New FormQslPicture
            Dim resultfindform As Boolean = BBL.CercaFormAperto("FormQslPicture", mform, True)
            ' Cell 0 holds the contact id. With no selected row this throws before the viewer is
            ' shown.
            Dim idqsop As Integer = CType(GridLog.Rows(GridLog.SelectedRows(0).Index).Cells(0).Value, Integer)
            mform.Show()
            mform.OpenQsoImage(idqsop)

        Catch ex As Exception
        End Try
    End Sub


    Private Sub ConsentiUtilizzo()
        ToolStrip1.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub BloccaLog()
        GridLog.DataSource = Nothing
        ToolStrip1.Enabled = False

    End Sub

    Private Sub OpenDBLog()
        Me.Cursor = Cursors.WaitCursor
        Dim fwait As New FormWaiting()
        Try

            Dim lastlogused As String = LeggeFileIniBBLogger("MainConfiguration", "LastLogUsed")
            ' Val gives 0 for empty or non-numeric text, so a missing setting passes 0 to
            ' GetDataLogView.
            Dim recorddis As Short = Val(LeggeFileIniBBLogger("MainConfiguration", "RecordDiplayed"))

            '' Apre il nuovo DB log
            '' Attention here after choosing the LOG type you MUST rebuild ALL the main variables VistaLog,BandModeVist,
            '' UserCallWorked, CallAliasWorked,QslVia to utilized around the program
            GridLog.DataSource = Nothing
            GridLog.Visible = False
            VistaLogOM = New VISTALOG
            '' with this you come back with the main Varibles Setting
            VistaLogOM = BBL.GetMyVistaData(lastlogused)
            ' Loading goes ahead only when GetMyVistaData returns the log named in the ini file.
            ' Otherwise the user is sent to choose a log.
            If VistaLogOM.LOGNAME = lastlogused Then
                '' dispose Table
                If Not logTable Is Nothing Then
                    logTable.Dispose()
                End If
                logTable = New DataTable()
                '' se non ci sono i preferiti aggiorna i nuovi agli altri
                If VistaLogOM.FAVORITEBANDS.Length < 1 Or VistaLogOM.FAVORITEMODES.Length < 1 Then
                    VistaLogOM.FAVORITEMODES = ""
                    VistaLogOM.FAVORITEBANDS = ""
                    For ContBand As Short = 1 To 67
                        VistaLogOM.FAVORITEMODES = VistaLogOM.FAVORITEMODES & "1;"
                    Next
                    For ContBand As Short = 1 To 29
                        VistaLogOM.FAVORITEBANDS = VistaLogOM.FAVORITEBANDS & "1;"
                    Next
                    Dim Comando As String
                    Comando = "UPDATE viste SET "
                    Comando = Comando & "favoritebands= " & CTsql(VistaLogOM.FAVORITEBANDS) & ","
                    Comando &= "favoritemodes= " & CTsql(VistaLogOM.FAVORITEMODES)
                    Comando = Comando & " WHERE ID=" & VistaLogOM.ID
                    BBL.ExecSqlOnDBLog(Comando)
                End If
                fwait.PB1.Style = ProgressBarStyle.Marquee
                fwait.Show()
                Dim targetDT As Date
                ' Messages are pumped for about two seconds so the waiting form paints and its
                ' marquee moves before the blocking load. Opening a log therefore always takes at
                ' least this long.
                targetDT = Now.AddMilliseconds(2000)
                Do
                    Application.DoEvents()
                Loop Until Now > targetDT
                logTable = BBL.GetDataLogView(recorddis)
                GridLog.DataSource = logTable
                '' colonna indici delle colonne che LEGGONO IL PROFILO DB
                Call SetGridStyle()
                GridLog.Visible = True
                BtnSearchLog.Enabled = True
                BtnNewQso.Enabled = True
                BtnColonne.Enabled = True
                '' se apre nuovo Log fa l'update come LastLogUsed
                ScriviFileIniBBlogger("MainConfiguration", "LastLogUsed", lastlogused)
                Call ConsentiUtilizzo()
                '' refresh Status Bar qs aperto nuovo log
                Call UpdateStatusBar()
                ' LogStarted is raised only after a successful load, never on the other-log path.
                RaiseEvent LogStarted()
            Else
                '' altro tipo di log allora finisce
                fwait.Dispose()
                Me.Cursor = Cursors.Default
                FormBase.ScegliunLog()
                Me.Finalize()
            End If

        Catch ex As Exception
        End Try
        ' This runs on every path, including after an exception, so the wait cursor and waiting
        ' form never remain.
        Me.Cursor = Cursors.Default
        fwait.Dispose()

    End Sub

    ''' <summary>
    ''' Update LogViewer in Format MainLog[Hunter] Total QSO : 215614       >>>> CallSign : ...      QSO N° 215585
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateStatusBar()
        Try
            ' The log name is always shown; the counts and the call appear only when a row is
            ' selected.
            StatusLog.Text = "MainLog : " & VistaLogOM.LOGNAME
            If GridLog.SelectedRows.Count > 0 Then
                ' The total is queried again on every selection change.
                Dim NrtotQso As Integer = FindNrTotRecords(VistaLogOM.MYCALL, VistaLogOM.LOGNAME)
                StatusLog.Text &= "      -  Total QSO : " & NrtotQso.ToString
                StatusLog.Text &= "    >>>> CallSign : " & GridLog.SelectedRows.Item(0).Cells("callsign").Value
                ' The number counts down from the top row. With 215614 records, row index 29 shows
                ' QSO N° 215585.
                StatusLog.Text &= "    Qso N° " & (NrtotQso - GridLog.SelectedRows.Item(0).Index)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens new Qso From Main Form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NewQso_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnNewQso.Click
        ''exit if FastBox is Open
        If BBL.CercaFormAperto("FormQSOFast", Nothing, False) = True Then
            Exit Sub
        End If
        Dim qsoloc As New QSOLOG()
        If FormNewQSOAperto = False Then
            '' first empty the old Qso 
            BBL.ClearQSO(qsoloc, VistaLogOM)
        End If
        Call NewQso(qsoloc, False)
    End Sub
    ''' <summary>
    ''' Open New Qso with a Call that is already WORKED
    ''' </summary>
    ''' <param name="ParQso">QsoLog containing the call to write in Qso </param>
    ''' <remarks></remarks>
    Public Sub NewQso(ByVal ParQso As QSOLOG, Optional ByVal fastQso As Boolean = False)
        ' With no log ever opened, no entry form is shown.
        If LeggeFileIniBBLogger("MainConfiguration", "LastLogUsed") = "" Then
            Exit Sub
        End If
        Select Case VistaLogOM.TIPOLOG
            Case TipoLOG.SWL
                Dim mform As New FormSwl()
                Dim resultfindform As Boolean = BBL.CercaFormAperto("FormSwl", mform, False)
                ' If the form is already open, no second one is created and the passed call is not
                ' written to it.
                If resultfindform = False Then
                    AddHandler mform.UpdateGridLog, AddressOf RefreshLogAfterInsert
                    mform.Show()
                    If ParQso.CALLSIGN = "" Then
                        '' se il nominativo è vuoto fa solo la form di nuovo Qso
                    Else
                        mform.WriteCallToQso(ParQso, True)
                    End If
                End If
                Exit Sub

            Case TipoLOG.EXPEDITIONER
                Dim mform As New FormExpedition
                Dim resultfindform As Boolean = BBL.CercaFormAperto("FormExpedition", mform, False)
                If resultfindform = False Then
                    mform.Text = VistaLogOM.EXPTYPE.ToString & " " & VistaLogOM.AWD_REF
                    AddHandler mform.UpdateGridLog, AddressOf RefreshLogAfterInsert
                    AddHandler mform.DeleteLastQso, AddressOf DeleteQSOfromOtherForm
                    mform.Show()
                    If ParQso.CALLSIGN = "" Then
                        '' se il nominativo è vuoto fa solo la form di nuovo Qso
                    Else
                        mform.WriteCallToQso(ParQso)
                    End If
                End If
                Exit Sub

            ' HUNTER logs go on to the QSO forms below; any other log type stops here.
            Case TipoLOG.HUNTER

            Case Else
                Exit Sub
        End Select

        ' The fast form is opened only when FormBase is open to act as its owner; otherwise
        ' nothing is shown.
        If fastQso = False Then
            Dim mform As New FormQSO
            Dim resultfindform As Boolean = BBL.CercaFormAperto("FormQSO", mform, False)
            If resultfindform = False Then
                AddHandler mform.UpdateGridLog, AddressOf RefreshLogAfterInsert
                mform.Show()
                If ParQso.CALLSIGN = "" Then
                    '' se il nominativo è vuoto fa solo la form di nuovo Qso
                Else
                    mform.WriteCallToQso(ParQso, True)
                End If
            End If
        Else
            Dim mform As New FormQSOFast
            Dim resultfindform As Boolean = BBL.CercaFormAperto("FormQSOFast", mform, False)
            If resultfindform = False Then
                AddHandler mform.UpdateGridLog, AddressOf RefreshLogAfterInsert
                Dim HomeForm As FormBase = BBL.TornaFormAperto("FormBase")
                If IsNothing(HomeForm) = False Then
                    mform.Owner = HomeForm
                    mform.Show()
                    If ParQso.CALLSIGN = "" Then
                        '' se il nominativo è vuoto fa solo la form di nuovo Qso
                    Else
                        mform.WriteCallToQso(ParQso, True)
                    End If
                Else
                    Exit Sub
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' remove from logview and database a QSO from a child form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DeleteQSOfromOtherForm(ByVal ParId As Integer)
        Try
            Dim idday As Integer = 0
            ' A ParId of 0 means the contact in the first grid row.
            If ParId = 0 Then
                idday = CType(GridLog.Rows(0).Cells(0).Value, Integer)
            Else
                idday = ParId
            End If
            '' delete From LogBook
            If Not BBL.CancellaSingoloQso(idday) Then Exit Sub
            '' delete Row from Datagrid (the row of this QSO, not always the first)
            ' Through the bound row: under Mono, Rows.Remove on a bound grid drops another row and leaves the table.
            CType(GridLog.Rows(RicercaTrovata(idday)).DataBoundItem, DataRowView).Delete()
            '' Refresh Status Line
            UpdateStatusBar()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' modify selected QSO
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ModificaQSO()

        Try
            ' Editing needs exactly one selected row. With none, the read below throws and the
            ' catch restores the cursor.
            If GridLog.SelectedRows.Count > 1 Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor

            Dim numcall As Integer = CType(GridLog.Rows(GridLog.SelectedRows(0).Index).Cells("id").Value, Integer)
            ' An id of 0 marks a row with no contact, so no form opens.
            If numcall = 0 Then
                '' EXIT BECAUSE CALLSIGN NONE'
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            ' Edit forms are opened without checking for an open one, so several can be open at
            ' once. Each reports back through RefreshLogAfterChange.
            Select Case VistaLogOM.TIPOLOG
                Case TipoLOG.SWL
                    Dim mform As New FormSwl()
                    mform.IDqso = numcall
                    AddHandler mform.UpdateGridLog, AddressOf RefreshLogAfterChange
                    mform.Show()

                Case TipoLOG.EXPEDITIONER
                    Dim mform As New FormExpedition
                    mform.IDqso = numcall
                    AddHandler mform.UpdateGridLog, AddressOf RefreshLogAfterChange
                    mform.Show()

                Case TipoLOG.HUNTER
                    Dim mform As New FormQSO
                    mform.IDqso = numcall
                    AddHandler mform.UpdateGridLog, AddressOf RefreshLogAfterChange
                    mform.Show()

            End Select
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' shows filter Panel
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SearchLog()
        MyBase.Select()

        ' Multi-select is off while the search dialog is open, so its callbacks select a single
        ' row. RicercaTrovata and the end of this method switch it back on.
        GridLog.MultiSelect = False

        Try

            Dim mySt As New FormRicerche
            '' devo aggiungere alla collection delle form aperte la sola form che ha fatto il giro e poi richiama questa
            '' da un ID offseet e la deve Richaimare da un ID passato come parametro
            AddHandler mySt.Deleterecord, AddressOf DeleteQSOfromOtherForm
            AddHandler mySt.RefreshLogAfterFind, AddressOf RefreshLogAfterChange
            AddHandler mySt.RefreshLogAfterQslRx, AddressOf RefreshLogAfterChangeQslRx
            ' ShowDialog blocks here while the handlers above run. The form is not disposed by
            ' closing it, hence the explicit Dispose.
            mySt.ShowDialog()
            mySt.Dispose()

        Catch ex As Exception

        End Try
        GridLog.MultiSelect = True

    End Sub

    Private Sub SearchLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSearchLog.Click
        Call SearchLog()
    End Sub

    ''' <summary>
    ''' find and Select ID Radio record in Log View Datagrid View
    ''' </summary>
    ''' <param name="ParId">ID of Radio from database table LOGBOOK</param>
    ''' <returns>found row number</returns>
    ''' <remarks></remarks>
    Private Function RicercaTrovata(ByVal ParId As Integer) As Integer
        ' -1 is returned when the id is not in the grid or the search fails.
        Dim rownumcall As Integer = -1
        Try
            GridLog.Select()
            For Contaz As Integer = 0 To GridLog.RowCount - 1
                If GridLog.Rows(Contaz).Cells(0).Value = ParId Then
                    GridLog.Rows(Contaz).Selected = True
                    ' Pointing FirstDisplayedCell at column 2 of the row scrolls the found row
                    ' into view.
                    GridLog.FirstDisplayedCell = GridLog.Item(2, Contaz)
                    rownumcall = Contaz
                    Exit For
                End If
            Next
        Catch ex As Exception
            rownumcall = -1
        End Try
        '' ALLOW TO SELECT MULTI CALL ON GRID
        GridLog.MultiSelect = True
        Return rownumcall
    End Function

    ''' <summary>
    ''' Update QSLr to Grid View Log
    ''' </summary>
    ''' <param name="qsoID">Qso ID</param>
    ''' <param name="TipoQsl">letter indicating type of Qsl</param>
    ''' <remarks></remarks>
    Public Sub RefreshLogAfterChangeQslRx(ByVal qsoID As Integer, ByVal TipoQsl As String)
        ''Esegue la ricerca del callSign da modificare indicandone il Rowcount di numcall
        Dim rownumcall As Integer = RicercaTrovata(qsoID)
        Try
            '' quindi riseleziona
            GridLog.Rows(rownumcall).Selected = True
            GridLog.Rows(rownumcall).Cells("QSLr").Value = TipoQsl

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Update QSLs to Grid View Log
    ''' </summary>
    ''' <param name="qsoID">Qso ID</param>
    ''' <param name="TipoQsl">letter indicating type of Qsl</param>
    ''' <remarks></remarks>
    Public Sub RefreshLogAfterChangeQslTx(ByVal qsoID As Integer, ByVal TipoQsl As String)
        ''Esegue la ricerca del callSign da modificare indicandone il Rowcount di numcall
        Dim rownumcall As Integer = RicercaTrovata(qsoID)
        Try
            '' quindi riseleziona
            GridLog.Rows(rownumcall).Selected = True
            GridLog.Rows(rownumcall).Cells("QSLs").Value = TipoQsl

        Catch ex As Exception
        End Try
    End Sub

End Class
