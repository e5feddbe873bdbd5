' Lets the user pick a DXCC entity and hands the chosen row back to the caller. On load a timer
' fills the combo with a blank entry plus every value in BBL.ObjDxcc.ListCountriesDel and
' preselects the caller-set country. Each combo change queries GetDXCCSpecificCode with the combo
' text and the caller-set dataqso, then binds the result to the grid. Double-clicking a row builds
' a ClassDXCC.DXCC from its cells, raises BtnDxccOkClick and closes the form. The caller must set
' country and dataqso before the first tick, and Escape closes the form without raising the event.
Partial Public Class FormDXcc
    Inherits System.Windows.Forms.Form
    Public Event BtnDxccOkClick(ByVal D As ClassDXCC.DXCC)
    Public country As String
    Public dataqso As Date
    Private Sub FormDXcc_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The combo is filled on the first timer tick, not inside Load itself.
        TimerList.Start()
    End Sub
    Private Sub FormKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub TimerList_Tick(sender As Object, e As EventArgs) Handles TimerList.Tick
        ' The timer is stopped first so the list is built once; otherwise every tick would clear
        ' and refill the combo and drop the user's selection.
        TimerList.Stop()
        Try
            CmbDxcc.Items.Clear()
            ' The blank item at index 0 is the fallback selection when no country is preset.
            CmbDxcc.Items.Add("")
            For Each kvp As DictionaryEntry In BBL.ObjDxcc.ListCountriesDel
                CmbDxcc.Items.Add(kvp.Value)
            Next
            If country <> "" Then
                CmbDxcc.Text = country
            End If
            ' If country is empty or matches no item, the blank item is selected, which still
            ' fires SelectedIndexChanged and loads the grid for an empty name.
            If CmbDxcc.Text = "" Then
                CmbDxcc.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CmbDxcc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbDxcc.SelectedIndexChanged
        GridDxcc.Visible = False
        ' The grid is hidden during rebinding, and the result depends on both the selected name
        ' and the QSO date.
        GridDxcc.DataSource = BBL.ObjDxcc.GetDXCCSpecificCode(CmbDxcc.Text, dataqso)
        With GridDxcc
            .Visible = True
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AllowUserToResizeColumns = False
            .RowHeadersVisible = False
            .ReadOnly = True
            .RowHeadersVisible = False
            .MultiSelect = False
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            .ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font(.ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
            ' The hidden columns keep their values: the double-click handler still reads columns 5
            ' and 6 by position.
            .Columns(5).Visible = False
            .Columns(6).Visible = False
            .Columns(7).Visible = False
            .Columns(8).Visible = False
            .Columns(9).Visible = False
            .Columns(10).Visible = False
        End With
        ' The message appears only when a named country returns no rows; the blank selection stays
        ' silent.
        If GridDxcc.RowCount = 0 And CmbDxcc.Text <> "" Then

            MsgBox(BBL.GetResource("String41") & " >  " & CmbDxcc.Text)
        End If
    End Sub
    Private Sub GridDxcc_DoubleClick(sender As Object, e As EventArgs) Handles GridDxcc.DoubleClick
        Try
            Dim D As New ClassDXCC.DXCC
            ' Cells 0 to 6 are read by position, so the column order returned by
            ' GetDXCCSpecificCode must match these fields; with no selected row the Catch swallows
            ' the error and the form stays open.
            D.COUNTRY = GridDxcc.SelectedRows(0).Cells(0).Value
            D.CONT = GridDxcc.SelectedRows(0).Cells(1).Value
            D.CQ_ZONE = GridDxcc.SelectedRows(0).Cells(2).Value
            D.ITU_ZONE = GridDxcc.SelectedRows(0).Cells(3).Value
            D.DELETED = GridDxcc.SelectedRows(0).Cells(4).Value
            D.CODEDXCC = GridDxcc.SelectedRows(0).Cells(5).Value
            D.ID_PREF = GridDxcc.SelectedRows(0).Cells(6).Value

            ' A missing or non-date value in "from" or "until" becomes a fixed far-past or
            ' far-future date, so the range is open at that end.
            If IsDate(GridDxcc.SelectedRows(0).Cells("from").Value) Then
                D.VALID_FROM = GridDxcc.SelectedRows(0).Cells("from").Value
            Else
                D.VALID_FROM = New Date(1900, 1, 1)
            End If
            If IsDate(GridDxcc.SelectedRows(0).Cells("until").Value) Then
                D.VALID_UNTIL = GridDxcc.SelectedRows(0).Cells("until").Value
            Else
                D.VALID_UNTIL = New Date(2100, 1, 1)
            End If
            D.PREFIX = GridDxcc.SelectedRows(0).Cells("prefix").Value
            D.LOCATOR = GridDxcc.SelectedRows(0).Cells("locator").Value

            ' Subscribers receive the record before the form closes.
            RaiseEvent BtnDxccOkClick(D)
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

End Class
