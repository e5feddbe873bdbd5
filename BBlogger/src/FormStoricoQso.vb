''' <summary>
''' Shows the QSO history for one callsign, Parcall, as a read-only grid. The rows are filtered by
''' the open log's own call and log name, and by either an exact callsign match or a prefix match
''' chosen in CmbRicerca. Load restores the search type, window position and size from the BBlogger
''' ini file. FormClosing writes them back and raises FormIsClosed. LoadCallStatus builds the SQL,
''' binds and styles the grid and colours each row from its QSL flags, while F4 or the context menu
''' opens the selected QSO in an editor chosen by the log type.
''' </summary>
Public Class FormStoricoQso

    Public Event FormIsClosed(ByVal arg As Form)

    ''' <summary>
    ''' Search type held as the text of CmbRicerca's index: 0 means an exact callsign match and any
    ''' other index a prefix search. It is saved to the ini file on close.
    ''' </summary>
    Private tipo As String
    ''' <summary>
    ''' Callsign to look up. While it is empty, LoadCallStatus only clears the grid, and closing the
    ''' form resets it to empty.
    ''' </summary>
    Public Parcall As String

    ''' <summary>
    ''' Called only after a non-empty table is bound. It hides Columns(0), the mylog.id that
    ''' ModificaQSO reads, and any error here is swallowed so styling never stops the load.
    ''' </summary>
    Private Sub SetGridStyle()

        Try
            With GridQso
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Raised
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .DefaultCellStyle.SelectionBackColor = Color.Gray
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .ReadOnly = True
                .MultiSelect = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
                .Visible = True
                .Columns(0).Visible = False
                .ColumnHeadersDefaultCellStyle.Font = New Font(GridQso.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
            End With
        Catch ex As Exception
        End Try

    End Sub

    Private Sub FormStoricoQso_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Parcall = ""
        ' Position, size and search type are saved only when the window is not minimized, but
        ' FormIsClosed is raised in every case.
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Stored as "X,Y", for example "100,250", which Load splits back on the comma.
            ScriviFileIniBBlogger("MainConfiguration", "StatusCallLoc", Me.Location.X.ToString + "," + Me.Location.Y.ToString)
            ScriviFileIniBBlogger("MainConfiguration", "StatusCallSize", Me.Width.ToString + "," + Me.Height.ToString)
            ScriviFileIniBBlogger("MainConfiguration", "StatusCallType", tipo)
        End If

        RaiseEvent FormIsClosed(Me)
    End Sub


    Private Sub FormStoricoQso_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MenuModificaQSO.Text = BBL.GetResource("String222")
            LabelTipo.Text = BBL.GetResource("String181")

            'recupera tipo di raicerca
            Dim xLoc, yLoc As Integer
            ' An empty value selects an exact search. Otherwise Val reads the stored index, and an
            ' index CmbRicerca lacks throws, so the catch skips restoring position and size.
            Dim str As String = LeggeFileIniBBLogger("MainConfiguration", "StatusCallType")
            Dim stlocation As String() '(max 2 str)
            Dim stdimension As String() '(max 2 str)

            If str = "" Then
                ' Changing SelectedIndex raises SelectedIndexChanged, which reloads the grid, so
                ' Parcall should already be set when the form loads.
                CmbRicerca.SelectedIndex = 0
            Else
                CmbRicerca.SelectedIndex = Val(str)
            End If
            tipo = CmbRicerca.SelectedIndex

            stlocation = LeggeFileIniBBLogger("MainConfiguration", "StatusCallLoc").Split(",")
            stdimension = LeggeFileIniBBLogger("MainConfiguration", "StatusCallSize").Split(",")

            ''recupera posizione 
            If stlocation.Length = 2 Then
                ' Only a value with exactly two parts is used, so a missing key gives one part and
                ' keeps the designer position. A non-numeric part throws into the catch and leaves
                ' the size unapplied.
                xLoc = CType(stlocation(0), Integer)
                yLoc = CType(stlocation(1), Integer)
                Me.Location = New Point(xLoc, yLoc)
            End If

            '' recupera dimensione
            If stdimension.Length = 2 Then
                ' Size is applied after location, so a bad size value still leaves the restored
                ' position in place.
                Me.Width = CType(stdimension(0), Integer)
                Me.Height = CType(stdimension(1), Integer)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmbRicerca_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbRicerca.SelectedIndexChanged
        tipo = CmbRicerca.SelectedIndex
        LoadCallStatus()
    End Sub

    Public Sub LoadCallStatus()
        Try


            ' Cleared first so that an empty Parcall, an empty result or an error leaves no stale
            ' rows.
            GridQso.DataSource = Nothing 'ripulisce griglia

            If Parcall = "" Then
                Exit Sub
            End If

            Dim Sql As String = String.Empty
            Dim qso_callsign As String = Parcall

            LblInfo.Text = ""

            Sql = "SELECT mylog.id,mylog.CALLSIGN,mylog.datautc AS [DATE QSO],"
            Sql = Sql & "mylog.modo AS [MODE],mylog.banda AS [BAND],mylog.QslS,mylog.QslR,"
            Sql = Sql & "eqsl.LoTwQslS,eqsl.LoTwQslR,eqsl.eQslS,eqsl.eQslR,mylog.COMMENT FROM mylog"
            Sql = Sql & " left join eqsl on eqsl.eid=mylog.id"
            ' Rows are limited to the open log's own call and log name, with both values passed
            ' through CTsql.
            Sql = Sql & " WHERE mycall = " & CTsql(VistaLogOM.MYCALL) & " And "
            Sql = Sql & " logname=" & CTsql(VistaLogOM.LOGNAME) & " AND"


            If tipo = 0 Then
                Sql = Sql & " callsign =" & CTsql(qso_callsign)
            Else
                ' Prefix search: Parcall IK2 gives callsign like 'IK2%'. Apostrophes are doubled
                ' here because the value sits inside literal quotes.
                Sql = Sql & " callsign like '" & qso_callsign.Replace("'", "''") & "%'"
            End If
            ' Newest QSO first.
            Sql = Sql & " ORDER BY DATAUTC DESC"

            Dim dtqso As DataTable
            dtqso = BBL.GetDataForStoricQSO(Sql)

            If dtqso IsNot Nothing Then
                If dtqso.Rows.Count > 0 Then
                    GridQso.DataSource = dtqso
                    SetGridStyle()

                    LblInfo.Text = BBL.GetResource("StringFound") & " : " & GridQso.Rows.Count

                    For riga As Short = 0 To GridQso.RowCount - 1

                        ' a seconda dello stato cambia il colore della riga 31/07/2011

                        Select Case GridQso.Rows(riga).Cells("QSLr").Value
                            Case "Y", "D"
                                Select Case GridQso.Rows(riga).Cells("QSLs").Value
                                    Case "Y", "D", "I", "O"

                                        GridQso.Rows(riga).DefaultCellStyle.BackColor = Color.Lime 'VERDE SBIACCATO

                                    Case "N" 'CONFERMATO MA NON INVIATO AL CORRISPONDENTE
                                        GridQso.Rows(riga).DefaultCellStyle.BackColor = Color.Orange
                                End Select


                            Case "N"
                                Select Case GridQso.Rows(riga).Cells("QSLs").Value
                                    Case "Y", "D"
                                        GridQso.Rows(riga).DefaultCellStyle.BackColor = Color.Yellow
                                    Case "I"
                                        GridQso.Rows(riga).DefaultCellStyle.BackColor = Color.Pink
                                    Case "N"
                                        GridQso.Rows(riga).DefaultCellStyle.BackColor = Color.White
                                End Select


                            Case "I" 'DA INVIARE
                                GridQso.Rows(riga).DefaultCellStyle.BackColor = Color.LightGray
                        End Select

                    Next

                End If
            End If
            dtqso.Dispose()

        Catch ex As Exception
            LblInfo.Text = ex.Message
        End Try
        ' The cursor is reset whether the load succeeded or failed, and errors are shown in
        ' LblInfo rather than raised.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F4 Then
            ModificaQSO()
        End If
    End Sub

    ''' <summary>
    ''' Opens the current row's id, taken from hidden column 0, modally in FormQSO for a hunter log
    ''' or FormExpedition for an expedition log, then disposes the form. With no current row the
    ''' exception is swallowed, and the grid is not reloaded after editing.
    ''' </summary>
    Private Sub ModificaQSO()
        Try
            Select Case VistaLogOM.TIPOLOG

                Case ClassBBlogger.TipoLOG.HUNTER
                    Dim F2 As New FormQSO()
                    F2.IDqso = CType(GridQso.CurrentRow.Cells(0).Value, Integer)
                    F2.ShowDialog()
                    F2.Dispose()
                Case ClassBBlogger.TipoLOG.EXPEDITIONER
                    Dim F1 As New FormExpedition()
                    F1.IDqso = CType(GridQso.CurrentRow.Cells(0).Value, Integer)
                    F1.ShowDialog()
                    F1.Dispose()

            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuModificaQSO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuModificaQSO.Click
        ModificaQSO()
    End Sub

    ''' <summary>
    ''' With no rows the context menu is detached so a right click shows nothing. Otherwise a right
    ''' click attaches MenuGridLog and shows it at the pointer.
    ''' </summary>
    Private Sub GridQso_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridQso.MouseDown
        Try
            If GridQso.Rows.Count = 0 Then
                GridQso.ContextMenuStrip = Nothing
                Exit Sub
            End If
            If e.Button = Windows.Forms.MouseButtons.Right Then
                GridQso.ContextMenuStrip = Me.MenuGridLog
                MenuGridLog.Show(GridQso, New System.Drawing.Point(e.X, e.Y))
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
