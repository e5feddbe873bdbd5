' A panel for the QSO's own awards. It shows one UCaward input for each configured award that
' applies to the QSO's DXCC code, and a grid listing the references of the award chosen from an
' XML file. LoadControlAward builds the inputs and LoadAwardsOfQSO fills them from the QSO.
' Clicking an award's button loads that award's list into the grid, and double-clicking a grid row
' writes the reference back and raises upDateMyQso. LoadAndCheckAward copies the inputs back onto
' the QSO, and varAward carries the award whose list is shown from the button click to the
' double-click.
Imports System.Data.OleDb
Imports MailKit
Imports MailKit.Net.Imap
Imports MailKit.Net.Smtp
Imports MailKit.Security
Imports MimeKit

Public Class UCvariMyAwards

    Dim nQso As ClassBBlogger.QSOLOG
    Dim varAward As String
    Private GridRowFont As Font
    Private GridHeadFont As Font
    Public Event upDateMyQso(arg As ClassBBlogger.QSOLOG)

    Public Sub ClearControl()

        LblInfoGridAwd.Text = String.Empty
        ' Disposing a child also removes it from FlowAW.Controls, so index 0 always holds the next
        ' child until the collection is empty.
        Do While FlowAW.Controls.Count > 0
            FlowAW.Controls(0).Dispose()
        Loop
        FlowAW.Controls.Clear()
        DataGridAwd.DataSource = Nothing
        textSearchName.Text = String.Empty

    End Sub

    Public Sub LoadAwardsOfQSO(ParQso As ClassBBlogger.QSOLOG)

        Try

            ' Inputs are matched to stored references by the group box caption, so if several
            ' stored entries share one award name, the last one wins.
            For Each ControlAward As UCaward In FlowAW.Controls
                If BBL.ListOfMyAwards.Contains(ControlAward.GBoxAw.Text) Then
                    If ParQso.REF_MyAWD IsNot Nothing Then
                        For Each ItemMyAward As ClassBBlogger.MY_AWARD In ParQso.REF_MyAWD
                            If ItemMyAward.AWD_NAME = ControlAward.GBoxAw.Text Then
                                ControlAward.TxtRefAW.Text = ItemMyAward.AWD_REF
                            End If
                        Next
                    End If
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    Public Sub LoadControlAward(ParQso As ClassBBlogger.QSOLOG)

        Try

            Do While FlowAW.Controls.Count > 0
                FlowAW.Controls(0).Dispose()
            Loop
            FlowAW.Controls.Clear()

            Dim ControlAward As UCaward = Nothing
            Dim AR As New ArrayList
            Dim Idx As Integer = 0
            Dim MYAWD As New ClassBBlogger.MY_AWARD

            ' Each entry's value is a comma-separated list of DXCC codes. For example, the value
            ' "248,249" with CODEDXCC 249 adds a control for that entry's key.
            For Each item As DictionaryEntry In BBL.ListOfMyAwards
                Dim MyKey As DictionaryEntry = item
                Dim S() As String = MyKey.Value.Split(",")
                For i = 0 To S.Length - 1
                    If S(i) = ParQso.CODEDXCC.ToString Then
                        MYAWD.AWD_NAME = MyKey.Key
                        ' MYAWD is reused for every award and refilled by name here before
                        ' ValidWWFF is tested. Only awards whose ValidWWFF is 0 get an input.
                        BBL.LoadInfoMyAwards(MYAWD)
                        If MYAWD.ValidWWFF = 0 Then
                            ControlAward = New UCaward(ClassAward.CUSTOMERaward.MYAWARD, ParQso.ID, MyKey.Key)
                            FlowAW.Controls.Add(ControlAward)
                            AddHandler ControlAward.ButtonMyAwardClick, AddressOf ButtonMyAwardClick
                            ' Leaving the inner loop once a control is added keeps the list to at
                            ' most one input per award entry.
                            Exit For
                        End If
                    End If
                Next
            Next

            MYAWD = Nothing

            ' Reorders the inputs by the text of their Type. Each sorted value moves the first
            ' control with that Type to the next index. With Types "B" then "A", the "A" control
            ' ends at index 0 and the "B" control at index 1.
            For Each ItemAward As UCaward In FlowAW.Controls
                AR.Add(ItemAward.Type.ToString)
            Next

            AR.Sort()

            For Each L As String In AR
                For Each SortAward As UCaward In FlowAW.Controls
                    If SortAward.Type.ToString = L Then
                        FlowAW.Controls.SetChildIndex(SortAward, Idx)
                        Idx += 1
                        Exit For
                    End If
                Next
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Joins every non-empty reference as "NAME ( REF )  - ", then drops the trailing dash. For
    ''' example, A/1 and B/2 give "A ( 1 )  - B ( 2 )  - ", which becomes "A ( 1 )  - B ( 2 )".
    ''' </summary>
    Public Function LoadLabelInfo() As String

        Dim TXT As String = String.Empty

        Try

            For Each ControlAwd As UCaward In FlowAW.Controls
                If ControlAwd.TxtRefAW.Text <> "" Then
                    TXT &= ControlAwd.GBoxAw.Text & " ( " & ControlAwd.TxtRefAW.Text & " )  - "
                End If
            Next
            TXT = TXT.Trim
            If TXT.EndsWith("-") Then
                TXT = TXT.Substring(0, TXT.Length - 1).Trim
            End If
        Catch ex As Exception

        End Try

        Return TXT

    End Function

    ''' <summary>
    ''' Replaces REF_MyAWD with a new list holding one entry per input, including inputs left empty.
    ''' Each entry has grant "N" and empty description and DXCC.
    ''' </summary>
    Public Sub LoadAndCheckAward(ByRef ParQso As ClassBBlogger.QSOLOG)

        Try
            ParQso.REF_MyAWD = New List(Of ClassBBlogger.MY_AWARD)
            Dim MyAw As ClassBBlogger.MY_AWARD
            For Each ControlAwrd As UCaward In FlowAW.Controls
                MyAw.IDQSO = ParQso.ID
                MyAw.AWD_NAME = ControlAwrd.GBoxAw.Text
                MyAw.AWD_GRANT = "N"
                MyAw.AWD_DESCR = ""
                MyAw.AWD_DXCC = ""
                MyAw.AWD_REF = ControlAwrd.TxtRefAW.Text.Trim()
                ParQso.REF_MyAWD.Add(MyAw)
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SetGridStyleAward()

        Try

            With DataGridAwd
                ' Applica l'AutoSizeRows alle righe
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCells

                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single

                .CellBorderStyle = DataGridViewCellBorderStyle.Single

                ' Rende possibile la selezione dell'intera riga
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect

                ' Rende possibile il ridimensionamento delle colonne
                .AllowUserToResizeColumns = True

                ' Nasconde il pulsante di intestazione di riga
                .RowHeadersVisible = False

                ' Imposta il datagrid in sola lettura
                .ReadOnly = True

                .RowHeadersVisible = False

                .MultiSelect = False

                ' The old fonts are kept until the new ones are assigned, so the grid never points
                ' at a disposed font. Disposing them afterwards stops repeated calls from piling
                ' up fonts.
                Dim OldRowFont As Font = GridRowFont
                Dim OldHeadFont As Font = GridHeadFont
                GridRowFont = New Font(BBL.MyFont, FontStyle.Regular)
                GridHeadFont = New Font(BBL.MyFont, FontStyle.Bold)
                .RowsDefaultCellStyle.Font = GridRowFont
                .ColumnHeadersDefaultCellStyle.Font = GridHeadFont
                If OldRowFont IsNot Nothing Then OldRowFont.Dispose()
                If OldHeadFont IsNot Nothing Then OldHeadFont.Dispose()

                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells

            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButtonMyAwardClick(AwdName As String, S As String)

        Try

            DataGridAwd.DataSource = Nothing
            Dim Ref As String = String.Empty
            Dim Descr As String = String.Empty
            LblInfoGridAwd.Text = String.Empty
            Me.Cursor = Cursors.WaitCursor
            ' varAward is set before the file is read, so a later double-click targets this
            ' award's input even when no list loads.
            varAward = AwdName
            ' The list comes from a file named after the award in the "filesaward" folder under
            ' the startup path. Columns "r" and "d" are renamed, and "l" is renamed only when the
            ' table has exactly three columns.
            Dim PathXML As String = Application.StartupPath & "\filesaward\" & AwdName & ".xml"
            If System.IO.File.Exists(PathXML) Then

                Dim DtsetAward As New DataSet
                DtsetAward.ReadXml(PathXML, XmlReadMode.Auto)
                If Not DtsetAward.Tables.Count <= 0 Then

                    With DtsetAward.Tables(0)
                        .Columns("r").ColumnName = "REF."
                        .Columns("d").ColumnName = "DESCRIPTION"
                        If .Columns.Count = 3 Then
                            .Columns("l").ColumnName = "WWL"
                        End If
                    End With

                    DataGridAwd.DataSource = DtsetAward.Tables(0)
                    SetGridStyleAward()
                End If

            End If
            ' When the file is missing or empty, the grid has no source and the label reports 0
            ' references.
            LblInfoGridAwd.Text = AwdName & " (" & DataGridAwd.RowCount & ") ref."
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Copies the first cell of the selected row into the input whose caption equals varAward. If
    ''' no row is selected, the index throws and the catch ends the handler without raising the
    ''' event.
    ''' </summary>
    Private Sub DataGridAwd_DoubleClick(sender As Object, e As EventArgs) Handles DataGridAwd.DoubleClick

        Try
            For Each ControlAwd As UCaward In FlowAW.Controls
                If ControlAwd.GBoxAw.Text = varAward Then
                    ControlAwd.TxtRefAW.Text = DataGridAwd.SelectedRows(0).Cells(0).Value & ""
                End If
            Next

            ' The event carries a fresh QSOLOG whose COMMENT is the summary of all references,
            ' whose QTH is the description cell, and whose LOCATOR is set only from a third cell
            ' whose text is exactly six characters.
            Dim QsoEnt As New ClassBBlogger.QSOLOG
            QsoEnt.COMMENT = LoadLabelInfo()
            QsoEnt.QTH = DataGridAwd.SelectedRows(0).Cells(1).Value & ""

            If DataGridAwd.ColumnCount = 3 Then
                If NTV(DataGridAwd.SelectedRows(0).Cells(2).Value, "").ToString.Length = 6 Then
                    QsoEnt.LOCATOR = DataGridAwd.SelectedRows(0).Cells(2).Value & ""
                End If
            End If

            RaiseEvent upDateMyQso(QsoEnt)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub AssignAutoReferenceFound(ObjQso As ClassBBlogger.QSOLOG)

        nQso = ObjQso

    End Sub

    Private Sub BtnSerachName_Click(sender As Object, e As EventArgs) Handles BtnSerachName.Click

        CercaInGriglia()

    End Sub

    Private Sub textSearchName_KeyDown(sender As Object, e As KeyEventArgs) Handles textSearchName.KeyDown

        If e.KeyCode = Keys.Enter Then
            CercaInGriglia()
        End If

    End Sub

    ''' <summary>
    ''' Searches without regard to case in two passes: first for a cell starting with the text, then
    ''' for a cell containing it. Within each pass the columns are tried in order, each after
    ''' sorting the grid ascending on that column. The first hit is selected and scrolled into view.
    ''' </summary>
    Private Sub CercaInGriglia()

        Try

            If DataGridAwd.RowCount = 0 Or textSearchName.Text = "" Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            Dim Finded As Boolean = False

            ' The grid is left sorted on the last column tried, whether or not a match was found.
            For I As Byte = 0 To DataGridAwd.ColumnCount - 1

                DataGridAwd.Sort(DataGridAwd.Columns(I), System.ComponentModel.ListSortDirection.Ascending)

                For K = 0 To DataGridAwd.RowCount - 1

                    ' A cell whose Value is Nothing makes ToString throw, and the catch then ends
                    ' the whole search.
                    If DataGridAwd.Rows(K).Cells(I).Value.ToString.ToUpper.StartsWith(textSearchName.Text.ToUpper) Then
                        DataGridAwd.Rows(K).Selected = True
                        DataGridAwd.FirstDisplayedCell = DataGridAwd(I, K)
                        Finded = True
                        Exit For
                    End If

                Next K
                If Finded Then
                    Exit For
                End If
            Next I

            If Not Finded Then
                For I As Byte = 0 To DataGridAwd.ColumnCount - 1

                    DataGridAwd.Sort(DataGridAwd.Columns(I), System.ComponentModel.ListSortDirection.Ascending)

                    For K = 0 To DataGridAwd.RowCount - 1

                        If DataGridAwd.Rows(K).Cells(I).Value.ToString.ToUpper.Contains(textSearchName.Text.ToUpper) Then
                            DataGridAwd.Rows(K).Selected = True
                            DataGridAwd.FirstDisplayedCell = DataGridAwd(I, K)
                            Finded = True
                            Exit For
                        End If

                    Next K
                    If Finded Then
                        Exit For
                    End If
                Next I
            End If

        Catch ex As Exception

        End Try

        Me.Cursor = Cursors.Default

    End Sub

End Class
