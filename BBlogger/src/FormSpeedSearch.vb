''' <summary>
''' Lets the user pick a reference type, lists the distinct values of that column stored in the
''' current operator's log, and then finds the QSOs whose value starts with the typed text. Load
''' fills CmbRef, unless fromIota is set. Selecting an entry runs CmbRef_SelectedIndexChanged, which
''' fills CmbSearch. Enter or the button then calls Ricerca, which binds the results to DGresult,
''' and CellFormatting colours each row by its QSL state. Double-click raises SendIDToLogger with
''' the hidden ID, and the context menu opens an edit form chosen by log type. The window's position
''' and size are saved to the ini file on closing and restored on load.
''' </summary>
Public Class FormSpeedSearch
    ''' <summary>
    ''' Carries the value of the grid's first column, the hidden ID selected in Ricerca.
    ''' </summary>
    Public Event SendIDToLogger(ByVal id As Integer)
    ''' <summary>
    ''' When True before Load, CmbRef is left empty and the left panel is collapsed; FormClosing
    ''' sets it back to False.
    ''' </summary>
    Public fromIota As Boolean


    ''' <summary>
    ''' nref is the CmbRef display text; the typed text becomes a prefix match, so typing AB gives
    ''' LIKE 'AB%', and single quotes are doubled, so O'B becomes 'O''B%'.
    ''' </summary>
    Sub Ricerca(ByVal nref As String)
        Try
            ' SVUOTO LA GRIGLIA PER LA NUOVA RICERCA
            DGresult.DataSource = Nothing
            Dim select_operation As String = ""

            ' Two display names differ from their column names; CmbRef_SelectedIndexChanged
            ' repeats this mapping, and the two must stay in sync.
            If nref = "IOTA" Then nref = "IOTA_REF"
            If nref = "IIA" Then nref = "IIA_NEW"

            ' The column order matters: index 0 (ID) is hidden and read by the double-click and
            ' menu handlers, and index 4 (QSLs) is the grid's sort column.
            select_operation = "SELECT ID,CALLSIGN,datautc as QSO_DATE," & nref


            select_operation = select_operation & ",QSLs,QSLr FROM mylog WHERE " & nref & " LIKE '" & CmbSearch.Text.Trim.Replace("'", "''") & "%'"

            ' Results are limited to the MYCALL and LOGNAME of VistaLogOM, the same filter used to
            ' fill CmbSearch.
            select_operation = select_operation & " AND MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            select_operation = select_operation & " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            select_operation = select_operation & " order by " & nref & " asc"
            Dim dt As New DataTable
            dt = BBL.SearchQsoInLog(select_operation)
            If dt.Rows.Count > 0 Then
                DGresult.DataSource = dt
                ' The ID stays in the data even when hidden, so SendIDToLogger and the edit forms
                ' can still read it from Cells(0).
                DGresult.Columns(0).Visible = False
                ' formattazione della griglia
                DGresult.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8, FontStyle.Bold)
                DGresult.RowsDefaultCellStyle.Font = New Font("Tahoma", 8, FontStyle.Regular)
                DGresult.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
                ' This sort replaces the SQL order by reference, leaving rows ordered by sent-QSL
                ' state descending.
                DGresult.Sort(DGresult.Columns(4), System.ComponentModel.ListSortDirection.Descending)
            Else
                ' No match closes the whole form, not just the search.
                MsgBox(BBL.GetResource("StringNoFound"), MsgBoxStyle.Exclamation)
                Close()
            End If

        Catch ex As Exception
            ' The grid was cleared at the start, so after an error it stays empty.
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the search list whenever the reference type changes, and clears the previous text,
    ''' total and grid.
    ''' </summary>
    Private Sub CmbRef_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbRef.SelectedIndexChanged
        ' RIEMPIE IL COMBO CMBSEARCH CON LE REFERENZE PRESENTI NELLA LOG
        Try

            Dim select_operation As String = ""
            Dim nref As String = ""
            If CmbRef.Text = "IOTA" Then
                nref = "IOTA_REF"
            ElseIf CmbRef.Text = "IIA" Then
                nref = "IIA_NEW"
            Else
                nref = CmbRef.Text
            End If

            ' DISTINCT over the chosen column, filtered by operator and log, gives one entry per
            ' reference ever logged.
            select_operation = "SELECT distinct " & nref & " FROM mylog"
            select_operation = select_operation & " WHERE MYCALL=" & CTsql(VistaLogOM.MYCALL) & " AND"
            select_operation = select_operation & " LOGNAME=" & CTsql(VistaLogOM.LOGNAME)
            select_operation = select_operation & " order by " & nref & " asc"
            Dim dt As New DataTable
            dt = BBL.SearchQsoInLog(select_operation)
            CmbSearch.Text = ""
            CmbSearch.Items.Clear()
            LblTot.Text = ""
            DGresult.DataSource = Nothing
            If dt.Rows.Count > 0 Then
                For Each row As DataRow In dt.Rows
                    ' Lets the window process messages while a long list is added.
                    Application.DoEvents()
                    ' Values that NTV turns into an empty string are skipped, so the total counts
                    ' only non-empty references.
                    If NTV(row(nref), "") <> "" Then CmbSearch.Items.Add(row(nref))
                Next
                ' Selecting the first item only fills the text; the search still waits for Enter
                ' or the button.
                If CmbSearch.Items.Count > 0 Then CmbSearch.SelectedIndex = 0
                LblTot.Text = "Tot : " & CmbSearch.Items.Count
            End If

        Catch ex As Exception

        End Try

    End Sub
    Private Sub GridLog_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DGresult.CellFormatting
        ' EVIDENZIA IN OGNI SINGOLO QSO LO STATO DELLE QSL INVIATE E RICEVUTE
        Try


            Dim row As DataGridViewRow = DGresult.Rows(e.RowIndex)


            Select Case row.Cells("QSLr").Value
                Case "Y", "D"
                    Select Case row.Cells("QSLs").Value
                        Case "Y", "D", "I", "O"
                            row.DefaultCellStyle.BackColor = Color.Lime
                        Case "N"
                            row.DefaultCellStyle.BackColor = Color.Orange
                    End Select
                Case "N"
                    Select Case row.Cells("QSLs").Value
                        Case "Y", "D", "O"
                            row.DefaultCellStyle.BackColor = Color.Yellow
                        Case "I"
                            row.DefaultCellStyle.BackColor = Color.Pink
                        Case "N"
                            row.DefaultCellStyle.BackColor = Color.White
                    End Select


                Case "I"
                    row.DefaultCellStyle.BackColor = Color.LightGray
            End Select
            row = Nothing

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Skips saving while minimized, so minimized coordinates are never stored and restored. Values
    ''' are written as "x,y" and "w,h", which Load splits on the comma.
    ''' </summary>
    Private Sub FormSpeedSearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        fromIota = False
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' salva la posizione della form nel file ini

        ScriviFileIniBBlogger("MainConfiguration", "SearchRefFormLoc", Me.Location.X.ToString & "," & Me.Location.Y.ToString)
        ScriviFileIniBBlogger("MainConfiguration", "SearchRefFormSize", Me.Width.ToString & "," & Me.Height.ToString)

    End Sub

    ''' <summary>
    ''' Either fills the reference list or switches to the IOTA-only layout, then restores the saved
    ''' geometry.
    ''' </summary>
    Private Sub FormSpeedSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If fromIota = False Then
            Text = BBL.GetResource("String96")
            MenuModificaQSO.Text = BBL.GetResource("String222")
            CmbRef.Items.Add("BCA")
            CmbRef.Items.Add("CASHOTA")
            CmbRef.Items.Add("CISA")
            CmbRef.Items.Add("CCA_OK")
            CmbRef.Items.Add("COTA_YL")
            CmbRef.Items.Add("COTA_RUSSIA")
            CmbRef.Items.Add("COTA_9A")
            CmbRef.Items.Add("DAI")
            CmbRef.Items.Add("DAIN")
            CmbRef.Items.Add("DAS")
            CmbRef.Items.Add("DCI")
            CmbRef.Items.Add("DCE")
            CmbRef.Items.Add("DCFP")
            CmbRef.Items.Add("DCS")
            CmbRef.Items.Add("DCIN")
            CmbRef.Items.Add("DDI")
            CmbRef.Items.Add("DEE")
            CmbRef.Items.Add("DFCF")
            CmbRef.Items.Add("DIA")
            CmbRef.Items.Add("DIA_IT")
            CmbRef.Items.Add("DIE")
            CmbRef.Items.Add("DIEI")
            CmbRef.Items.Add("DIFM")
            CmbRef.Items.Add("DIFO")
            CmbRef.Items.Add("DIP")
            CmbRef.Items.Add("DLI")
            CmbRef.Items.Add("DMI")
            CmbRef.Items.Add("DMHP")
            CmbRef.Items.Add("DPI")
            CmbRef.Items.Add("DVGE")
            CmbRef.Items.Add("DVR")
            CmbRef.Items.Add("GCOTA")
            CmbRef.Items.Add("GIA")
            CmbRef.Items.Add("GIOTA")
            CmbRef.Items.Add("IDCA")
            CmbRef.Items.Add("IDES")
            CmbRef.Items.Add("IFFA")
            CmbRef.Items.Add("IIA")
            CmbRef.Items.Add("IOCA")
            CmbRef.Items.Add("IOSA")
            CmbRef.Items.Add("IOTA")
            CmbRef.Items.Add("JIA")
            CmbRef.Items.Add("LIGHTHOUSES")
            CmbRef.Items.Add("PIP_PORTUGAL")
            CmbRef.Items.Add("RDA")
            CmbRef.Items.Add("RHO")
            CmbRef.Items.Add("RRA")
            CmbRef.Items.Add("S5_WCA")
            CmbRef.Items.Add("SCA_OM")
            CmbRef.Items.Add("SCOTIA")
            CmbRef.Items.Add("SIA")
            CmbRef.Items.Add("SOTA")
            CmbRef.Items.Add("SPIA")
            CmbRef.Items.Add("USISL")
            CmbRef.Items.Add("WAIP")
            CmbRef.Items.Add("WAIL")
            CmbRef.Items.Add("WCA")
            CmbRef.Items.Add("WFF")
            CmbRef.Items.Add("WHSA")
            CmbRef.Items.Add("WLOTA")
            CmbRef.Items.Add("ZWP")

            ' Setting the selection raises SelectedIndexChanged, so CmbSearch is filled with IOTA
            ' references as the form loads.
            CmbRef.SelectedItem = "IOTA"
        Else
            Text = "Reference IOTA in Log"
            SplitContainer1.Panel1Collapsed = True
        End If

        Try
            ' LEGGE IL FILE DI CONFIGURAZIONE CHE INDICA PER OGNI UTENTE LE FORM APERTE IN QUALE POSIZIONE E DI QUALE GRANDEZZA
            Dim XY As String = LeggeFileIniBBlogger("MainConfiguration", "SearchRefFormLoc")
            Dim wh As String = LeggeFileIniBBlogger("MainConfiguration", "SearchRefFormSize")
            ' A value without exactly one comma leaves that setting alone, and the missing
            ' location falls back to centring. Non-numeric parts make CInt throw, and the empty
            ' Catch keeps the remaining defaults.
            Dim l() As String = XY.Split(",")
            Dim w() As String = wh.Split(",")

            If l.Length = 2 Then
                Dim x As Integer = CInt(l(0))
                Dim y As Integer = CInt(l(1))

                Me.Location = New Point(x, y)
            Else
                Me.StartPosition = FormStartPosition.CenterScreen
            End If
            ' A saved size of "300,500" gives 300 by 500, after which the minimum-width rule
            ' widens it to 400.
            If w.Length = 2 Then
                Me.Width = CInt(w(0))
                Me.Height = CInt(w(1))
            End If
            ' larghezza minima
            If Me.Width < 400 Then Me.Width = 400
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' An empty search text only clears the grid.
    ''' </summary>
    Private Sub BtnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearch.Click
        DGresult.DataSource = Nothing
        If CmbSearch.Text <> "" Then Ricerca(CmbRef.Text)
    End Sub

    Private Sub FormDataLog_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form, which also saves its geometry through FormClosing.
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub DGresult_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGresult.DoubleClick
        Try
            If DGresult.RowCount > 0 Then
                ' Sends the ID of the first selected row; with no selected row the index throws
                ' and the empty Catch ignores it.
                RaiseEvent SendIDToLogger(DGresult.SelectedRows(0).Cells(0).Value)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens the edit dialog matching the log type, modally, and disposes it afterwards; any other
    ''' TIPOLOG value does nothing.
    ''' </summary>
    Private Sub MenuModificaQSO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuModificaQSO.Click
        Try
            Select Case VistaLogOM.TIPOLOG
                Case ClassBBlogger.TipoLOG.EXPEDITIONER
                    Dim FormQso As New FormExpedition
                    FormQso.IDqso = DGresult.SelectedRows(0).Cells(0).Value
                    FormQso.ShowDialog()
                    FormQso.Dispose()
                Case ClassBBlogger.TipoLOG.HUNTER
                    Dim FrmQso As New FormQSO
                    FrmQso.IDqso = DGresult.SelectedRows(0).Cells(0).Value
                    FrmQso.ShowDialog()
                    FrmQso.Dispose()
                Case ClassBBlogger.TipoLOG.SWL
                    Dim FormQso As New FormSwl
                    FormQso.IDqso = DGresult.SelectedRows(0).Cells(0).Value
                    FormQso.ShowDialog()
                    FormQso.Dispose()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DGresult_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGresult.MouseDown
        Try
            ' An empty grid gets no context menu, so the edit command can't run without a row.
            If DGresult.Rows.Count = 0 Then
                DGresult.ContextMenuStrip = Nothing
                Exit Sub
            End If
            If e.Button = Windows.Forms.MouseButtons.Right Then
                DGresult.ContextMenuStrip = MenuGridLog
                ' The menu is attached and shown at the click point only for the right button, and
                ' detached for any other button.
                MenuGridLog.Show(DGresult, New Point(e.X, e.Y))
            Else
                DGresult.ContextMenuStrip = Nothing
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Enter works like the search button: the grid is cleared and Ricerca runs only if text was
    ''' typed.
    ''' </summary>
    Private Sub CmbSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbSearch.KeyUp
        If e.KeyCode = Keys.Enter Then
            DGresult.DataSource = Nothing
            If CmbSearch.Text <> "" Then Ricerca(CmbRef.Text)
        End If


    End Sub
End Class
