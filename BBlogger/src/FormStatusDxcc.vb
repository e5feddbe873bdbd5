''' <summary>
''' Shows, for one DXCC entity chosen through VarDxcc, a grid with one row per mode and one column
''' per band. Each filled cell holds the callsign of a logged QSO and is coloured by its
''' confirmation state. A change to the form's Text starts a reload: the handler fetches rows from
''' BBL.GetDataStatusDxcc, rebuilds the columns from the favourite-band setting and fills cells in
''' four priority passes. Each filled cell keeps its QSO id in Tag, which F4 or the context menu use
''' to open the edit dialog. Window position and size are kept in the ini file, and closing raises
''' FormIsClosed.
''' </summary>
Public Class FormStatusDxcc
  ''' <summary>
  ''' Entity number read by the TextChanged handler; set it before changing Text, because the reload
  ''' reads it at that moment and zero only empties the grid.
  ''' </summary>
  Public VarDxcc As Short
  ''' <summary>
  ''' Raised as the last step of closing, with this form as argument, so the owner can drop its
  ''' reference.
  ''' </summary>
  Event FormIsClosed(ByVal arg As Form)

  Private Sub FormStatusDxcc_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' Geometry is saved only when the window is not minimized, so the bounds of a minimized window
    ' are never stored for the next start.
    If Me.WindowState <> FormWindowState.Minimized Then
      ' Stored as "x,y" and "width,height"; the Load handler splits each on the comma and applies
      ' it only when there are exactly two parts.
      ScriviFileIniBBlogger("MainConfiguration", "StatusDxccLoc", Me.Location.X.ToString & "," & Me.Location.Y.ToString)
      ScriviFileIniBBlogger("MainConfiguration", "StatusDxccSize", Me.Width.ToString & "," & Me.Height.ToString)
    End If
    RaiseEvent FormIsClosed(Me)
  End Sub
  ' premuto invio su riga
  Private Sub FormKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    ' Escape closes the form; F4 opens the QSO under the current cell for editing.
    If e.KeyCode = Keys.Escape Then
      Me.Close()
    ElseIf e.KeyCode = Keys.F4 Then
      ModificaQSO()
    End If
  End Sub
  ''' <summary>
  ''' Opens the editor for the QSO whose id SetCell stored in the current cell's Tag. The dialog
  ''' depends on log type: hunter logs get FormQSO and expeditioner logs get FormExpedition. The
  ''' dialog is modal and disposed afterwards. The grid is not reloaded here, so edits appear only
  ''' after the next Text change. Any exception, for example when there is no current cell, is
  ''' swallowed.
  ''' </summary>
  Private Sub ModificaQSO()
    Dim FormEdQSO As FormQSO
    Dim FormEdExpedition As FormExpedition
    Try

      ' Any other log type matches no Case, so no dialog opens.
      Select Case VistaLogOM.TIPOLOG
        Case ClassBBlogger.TipoLOG.HUNTER
          FormEdQSO = New FormQSO
          FormEdQSO.IDqso = GridDxcc.CurrentCell.Tag
          FormEdQSO.ShowDialog()
          FormEdQSO.Dispose()


        Case ClassBBlogger.TipoLOG.EXPEDITIONER
          ' expedition
          FormEdExpedition = New FormExpedition
          FormEdExpedition.IDqso = GridDxcc.CurrentCell.Tag
          FormEdExpedition.ShowDialog()
          FormEdExpedition.Dispose()
      End Select
    Catch ex As Exception
    End Try
  End Sub
  ''' <summary>
  ''' Context menu entry; does the same as F4.
  ''' </summary>
  Private Sub MenuModificaQSO_Click(sender As Object, e As EventArgs) Handles MenuModificaQSO.Click
    ModificaQSO()
  End Sub

  ''' <summary>
  ''' Maps a band string from the data, such as "20m", to its column name, such as "_20M", and
  ''' passes everything to SetCell. A band not in this list is dropped. So is a band whose column
  ''' Setgrid did not create, because looking up a missing column name throws and the Catch below
  ''' ignores it. For example, a 60m QSO with the default six columns leaves no trace.
  ''' </summary>
  Private Sub SetValueInGrid(ByVal Banda As String, ByVal Pcall As String, ByVal riga As Integer, ByVal Pqslr As String, ByVal Plotwqslr As String, ByVal Pidqso As Integer, ByVal ParAccr As String)
    Dim vBandaEnd As String
    Try
      vBandaEnd = Banda
      Select Case vBandaEnd
        Case "2190m"
          SetCell(riga, "_2190M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "630m"
          SetCell(riga, "_630M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "560m"
          SetCell(riga, "_560M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "160m"
          SetCell(riga, "_160M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "80m"
          SetCell(riga, "_80M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "60m"
          SetCell(riga, "_60M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "40m"
          SetCell(riga, "_40M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "30m"
          SetCell(riga, "_30M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "20m"
          SetCell(riga, "_20M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "17m"
          SetCell(riga, "_17M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "15m"
          SetCell(riga, "_15M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "12m"
          SetCell(riga, "_12M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "10m"
          SetCell(riga, "_10M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "8m"
          SetCell(riga, "_8M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "6m"
          SetCell(riga, "_6M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "4m"
          SetCell(riga, "_4M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "2m"
          SetCell(riga, "_2M", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "125cm"
          SetCell(riga, "_125CM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "70cm"
          SetCell(riga, "_70CM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "33cm"
          SetCell(riga, "_33CM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "23cm"
          SetCell(riga, "_23CM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "13cm"
          SetCell(riga, "_13CM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "9cm"
          SetCell(riga, "_9CM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "6cm"
          SetCell(riga, "_6CM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "3cm"
          SetCell(riga, "_3CM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "12mm"
          SetCell(riga, "_12MM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "6mm"
          SetCell(riga, "_6MM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "4mm"
          SetCell(riga, "_4MM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "2mm"
          SetCell(riga, "_2MM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
        Case "1mm"
          SetCell(riga, "_1MM", Pcall, Pqslr, Plotwqslr, Pidqso, ParAccr)
      End Select


    Catch ex As Exception

    End Try


  End Sub


  ''' <summary>
  ''' Writes callsign, QSO id and colour only into a cell that is still empty, so the first call for
  ''' a given mode and band wins. The caller relies on this: it ranks statuses by the order of its
  ''' calls. Within one call the colour precedence is ParAccr "A" cyan, paper QSL "Y" or "D" lime,
  ''' LoTW "Y" yellow, QSL "N" orange-red and "R" light gray.
  ''' </summary>
  Private Sub SetCell(ByVal riga As Integer, ByVal colonna As String, ByVal value As String, ByVal qslr As String, ByVal lotwqslr As String, ByVal IDQSO As Integer, ByVal ParAccr As String)
    If GridDxcc.Rows(riga).Cells(colonna).Value = String.Empty Then
      GridDxcc.Rows(riga).Cells(colonna).Tag = IDQSO
      GridDxcc.Rows(riga).Cells(colonna).Value = value
      ' If none of these branches match, the cell still gets its callsign and Tag but keeps the
      ' default background.
      If ParAccr = "A" Then
        GridDxcc.Rows(riga).Cells(colonna).Style.BackColor = Color.Cyan

      ElseIf qslr = "Y" Or qslr = "D" Then
        GridDxcc.Rows(riga).Cells(colonna).Style.BackColor = Color.Lime
      ElseIf lotwqslr = "Y" Then

        GridDxcc.Rows(riga).Cells(colonna).Style.BackColor = Color.Yellow
      ElseIf qslr = "N" Then
        GridDxcc.Rows(riga).Cells(colonna).Style.BackColor = Color.OrangeRed
      ElseIf qslr = "R" Then
        GridDxcc.Rows(riga).Cells(colonna).Style.BackColor = Color.LightGray
      End If
    End If

  End Sub


  ''' <summary>
  ''' Rebuilds the grid from scratch on every reload. It adds a Mode column, then the band columns,
  ''' then seven mode rows. Their indexes 0 to 6 are the row numbers TextChanged passes: SSB, CW,
  ''' RTTY, PSK, SSTV, FM, OTHER.
  ''' </summary>
  Private Sub Setgrid()
    Dim i As Short

    Try
      With GridDxcc
        .Rows.Clear()
        .Columns.Clear()
        .Columns.Add("mode", "Mode")
        ' FAVORITEBANDS is a semicolon-separated list of flags, and each flag's position selects a
        ' band from 2190m (0) to 1mm (29). For example, "0;0;0;1;1" adds only 160m and 80m. Flags
        ' past position 29 add nothing, and an empty setting falls back to the six bands in the
        ' Else branch.
        If VistaLogOM.FAVORITEBANDS.Length >= 1 Then
          Dim AppBand() As String = VistaLogOM.FAVORITEBANDS.Split(";")

          ' Flags are read in ascending position, so columns always run from longest to shortest
          ' wavelength whatever the setting holds.
          For i = 0 To CType(AppBand.Length - 1, Short)
            If AppBand(i) = "1" Then
              If i = 0 Then .Columns.Add("_2190M", "2190 Mt")
              If i = 1 Then .Columns.Add("_630M", "630m")
              If i = 2 Then .Columns.Add("_560M", "560m")
              If i = 3 Then .Columns.Add("_160M", "160 Mt")
              If i = 4 Then .Columns.Add("_80M", "80m")
              If i = 5 Then .Columns.Add("_60M", "60m")
              If i = 6 Then .Columns.Add("_40M", "40m")
              If i = 7 Then .Columns.Add("_30M", "30m")
              If i = 8 Then .Columns.Add("_20M", "20m")
              If i = 9 Then .Columns.Add("_17M", "17m")
              If i = 10 Then .Columns.Add("_15M", "15m")
              If i = 11 Then .Columns.Add("_12M", "12m")
              If i = 12 Then .Columns.Add("_10M", "10m")
              If i = 13 Then .Columns.Add("_8M", "8m")
              If i = 14 Then .Columns.Add("_6M", "6m")
              If i = 15 Then .Columns.Add("_4M", "4m")
              If i = 16 Then .Columns.Add("_2M", "2m")
              If i = 17 Then .Columns.Add("_125CM", "1.25mt")
              If i = 18 Then .Columns.Add("_70CM", "70cm")
              If i = 19 Then .Columns.Add("_33CM", "33cm")
              If i = 20 Then .Columns.Add("_23CM", "23cm")
              If i = 21 Then .Columns.Add("_13CM", "13cm")
              If i = 22 Then .Columns.Add("_9CM", "9cm")
              If i = 23 Then .Columns.Add("_6CM", "6cm")
              If i = 24 Then .Columns.Add("_3CM", "3cm")
              If i = 25 Then .Columns.Add("_12MM", "1.25cm")
              If i = 26 Then .Columns.Add("_6MM", "6mm")
              If i = 27 Then .Columns.Add("_4MM", "4mm")
              If i = 28 Then .Columns.Add("_2MM", "2mm")
              If i = 29 Then .Columns.Add("_1MM", "1mm")
            End If
          Next

        Else
          .Columns.Add("_160M", "160 Mt")
          .Columns.Add("_80M", "80m")
          .Columns.Add("_40M", "40m")
          .Columns.Add("_20M", "20m")
          .Columns.Add("_15M", "15m")
          .Columns.Add("_10M", "10m")

        End If
        ' Rows are added only after the columns; the fixed indexes set here are the ones the fill
        ' passes target.
        .Rows.Add(7)
        .Rows(0).Cells(0).Value = "SSB"
        .Rows(1).Cells(0).Value = "CW"
        .Rows(2).Cells(0).Value = "RTTY"
        .Rows(3).Cells(0).Value = "PSK"
        .Rows(4).Cells(0).Value = "SSTV"
        .Rows(5).Cells(0).Value = "FM"
        .Rows(6).Cells(0).Value = "OTHER"
        .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
        .SelectionMode = DataGridViewSelectionMode.CellSelect
        .RowHeadersVisible = False
        ' Read-only, single-cell selection keeps CurrentCell pointing at one band slot, which is
        ' what ModificaQSO reads its Tag from.
        .ReadOnly = True
        .MultiSelect = False
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells

        .Visible = True

      End With
    Catch ex As Exception

    End Try
  End Sub
  ''' <summary>
  ''' Restores the saved position and size. A non-numeric part throws on conversion; the Catch then
  ''' skips the remaining steps, including TopMost.
  ''' </summary>
  Private Sub FormStatusDxcc_Load(sender As Object, e As EventArgs) Handles Me.Load
    Me.MenuModificaQSO.Text = BBL.GetResource("String222")
    Try
      Dim x As Integer
      Dim y As Integer
      ' If a stored value does not split into exactly two parts, the matching default geometry
      ' stays unchanged.
      Dim sloc() As String = LeggeFileIniBBLogger("MainConfiguration", "StatusDxccLoc").Split(",")
      Dim ssize() As String = LeggeFileIniBBLogger("MainConfiguration", "StatusDxccSize").Split(",")
      If sloc.Length = 2 Then
        x = sloc(0)
        y = sloc(1)
        Me.Location = New System.Drawing.Point(x, y)
      End If
      If ssize.Length = 2 Then
        Me.Width = CInt(ssize(0))
        Me.Height = CInt(ssize(1))
      End If
      TopMost = True
    Catch ex As Exception
    End Try
  End Sub
  ''' <summary>
  ''' Reload entry point, run on every change of Text, so the owner sets VarDxcc first and then the
  ''' title. A VarDxcc of zero clears the rows but keeps the columns. The data rows are scanned four
  ''' times, and each pass fills only cells that are still empty. So each slot shows the best status
  ''' among its QSOs, in this order: accredited, paper QSL "Y" or "D", LoTW "Y", then QSL "N" or
  ''' "R". Rows that match none of the four conditions produce no entry.
  ''' </summary>
  Public Sub FormStatusDxcc_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
    Dim dtrLocalDcc As DataTable
    Try
      If VarDxcc = 0 Then
        Me.GridDxcc.Rows.Clear()
        Exit Sub
      End If
      dtrLocalDcc = BBL.GetDataStatusDxcc(VarDxcc)
      If dtrLocalDcc Is Nothing = False Then
        Me.Setgrid()
        ' prelava tutte le zone solo ADXCC
        For Each RyDXcc As DataRow In dtrLocalDcc.Rows
          ' Appending "" turns a null field into an empty string before the comparison.
          If RyDXcc("aDXCC") & "" = "A" Then
            Select Case RyDXcc("MODO")
              Case "SSB"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 0, "", "", RyDXcc("id"), RyDXcc("aDXCC") & "")
              Case "CW"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 1, "", "", RyDXcc("id"), RyDXcc("aDXCC") & "")
              Case "RTTY"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 2, "", "", RyDXcc("id"), RyDXcc("aDXCC") & "")
              ' All PSK and QPSK variants share row 3; any mode not listed falls to row 6.
              Case "PSK31", "PSK63", "PSK125", "QPSK31", "QPSK63", "QPSK125"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 3, "", RyDXcc("lotwQSLR") & "", RyDXcc("id"), RyDXcc("aDXCC") & "")
              Case "SSTV"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 4, "", "", RyDXcc("id"), RyDXcc("aDXCC") & "")
              Case "FM"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 5, "", "", RyDXcc("id"), RyDXcc("aDXCC") & "")
              Case Else
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 6, "", "", RyDXcc("id"), RyDXcc("aDXCC") & "")
            End Select
          End If
        Next
        ' prelava tutte le zone solo QSLR YER
        For Each RyDXcc As DataRow In dtrLocalDcc.Rows
          ' Example: two CW QSOs on 20m, one with QSL "N" and one with QSL "Y". This pass runs
          ' before the last one, so the cell shows the "Y" callsign in lime, and the "N" QSO later
          ' finds the cell taken.
          If RyDXcc("QSLR") = "Y" Or RyDXcc("QSLR") = "D" Then
            ' prelava
            Select Case RyDXcc("MODO")
              Case "SSB"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 0, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case "CW"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 1, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case "RTTY"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 2, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case "PSK31", "PSK63", "PSK125", "QPSK31", "QPSK63", "QPSK125"

                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 3, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case "SSTV"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 4, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case "FM"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 5, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case Else
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 6, RyDXcc("QSLR"), "", RyDXcc("id"), "")
            End Select
          End If
        Next
        ' prelava tutte le zone solo QSLR YLOTW
        For Each RyDXcc As DataRow In dtrLocalDcc.Rows
          ' Third pass: LoTW confirmations fill only slots that no accredited or paper-confirmed
          ' QSO has claimed.
          If RyDXcc("lotwqslr") & "" = "Y" Then
            ' prelava
            Select Case RyDXcc("MODO")
              Case "SSB"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 0, "", RyDXcc("lotwQSLR"), RyDXcc("id"), "")
              Case "CW"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 1, "", RyDXcc("lotwQSLR"), RyDXcc("id"), "")
              Case "RTTY"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 2, RyDXcc("QSLR"), RyDXcc("lotwQSLR") & "", RyDXcc("id"), "")
              Case "PSK31", "PSK63", "PSK125", "QPSK31", "QPSK63", "QPSK125"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 3, "", RyDXcc("lotwQSLR"), RyDXcc("id"), "")
              Case "SSTV"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 4, "", RyDXcc("lotwQSLR"), RyDXcc("id"), "")
              Case "FM"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 5, "", RyDXcc("lotwQSLR"), RyDXcc("id"), "")
              Case Else
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 6, "", RyDXcc("lotwQSLR"), RyDXcc("id"), "")
            End Select
          End If
        Next
        ' prelava tutte le zone solo QSLR NR
        For Each RyDXcc As DataRow In dtrLocalDcc.Rows
          ' Last pass: cells still empty take a QSO whose paper QSL is "N" or "R", coloured
          ' orange-red or light gray by SetCell.
          If RyDXcc("QSLR") = "N" Or RyDXcc("QSLR") = "R" Then
            ' prelava
            Select Case RyDXcc("MODO")
              Case "SSB"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 0, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case "CW"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 1, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case "RTTY"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 2, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case "PSK31", "PSK63", "PSK125", "QPSK31", "QPSK63", "QPSK125"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 3, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case "SSTV"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 4, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case "FM"
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 5, RyDXcc("QSLR"), "", RyDXcc("id"), "")
              Case Else
                Me.SetValueInGrid(RyDXcc("BANDA"), RyDXcc("CALLSIGN"), 6, RyDXcc("QSLR"), "", RyDXcc("id"), "")
            End Select
          End If
        Next

      End If
      ' The table is disposed on both the success path and the error path.
      If dtrLocalDcc Is Nothing = False Then dtrLocalDcc.Dispose()
    Catch ex As Exception
      ' On any failure the rows are emptied before the message appears, so a half-filled grid is
      ' never left on screen.
      If dtrLocalDcc Is Nothing = False Then dtrLocalDcc.Dispose()
      Me.GridDxcc.Rows.Clear()
      MsgBox(ex.Message, MsgBoxStyle.Exclamation)
    End Try
  End Sub
  ' Premuto tasto nella Grid tasto dx mouse
  Private Sub GridDxcc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridDxcc.MouseDown
    ' A right-click shows the menu at the pointer position. When the grid has no rows the menu is
    ' detached, so no edit can start from it.
    Try
      If GridDxcc.Rows.Count = 0 Then
        GridDxcc.ContextMenuStrip = Nothing
      Else
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
          GridDxcc.ContextMenuStrip = MenuGridLog
          MenuGridLog.Show(GridDxcc, New Point(e.X, e.Y))
        End If
      End If
    Catch ex As Exception
    End Try
  End Sub
End Class
