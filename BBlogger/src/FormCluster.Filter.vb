' Handles the cluster window's command entry box, the spot filters and the double-click actions on
' spots. Typed commands and commands from the spot dialog both go out through InvioComandi. Typed
' commands are also stored in bufferTx, and bufferCount is the cursor that the Up and Down keys
' move through that history. The filter functions each test one property of a spot against a
' checked list or a seek grid: continent, band, sub-band segment, callsign or comment text. The
' three double-click handlers follow the same order: read a frequency, derive mode and band
' through BBL, optionally build and send a QSOLOG, then call InviaSpotUdp and InviaSpotBKT.
Imports WeifenLuo.WinFormsUI.Docking
Imports BBLSoundblaster
Imports AxMMVARILib
Imports System.Net.Sockets
Imports System.Threading.Thread
Imports System.Data.OleDb
Imports System.Data.Odbc


Partial Public Class FormCluster
    Inherits DockContent
    ''' <summary>
    ''' Command history keyed by 1-based Int32 position, each value being a trimmed command text.
    ''' Each text is stored at most once. KeyDown assumes this is not Nothing; if it is, the Catch
    ''' there only clears the text box.
    ''' </summary>
    Private bufferTx As Hashtable
    ''' <summary>
    ''' History cursor shared by Enter, Up and Down. After a new entry is added it equals that
    ''' entry's key, which is also bufferTx.Count.
    ''' </summary>
    Private bufferCount As Int32

#Region " Gtranslate "

    ''' <summary>
    ''' Copies spot row ParRiga of Gridspot into GridBands, but only when its band equals
    ''' varTextBand. Rows with an empty band, or an empty varTextBand, are ignored. Any error is
    ''' swallowed, including an OverflowException from the Int16 row count once GridBands holds more
    ''' than 32767 rows.
    ''' </summary>
    Private Sub UpdateGridBandRealTime(ByVal ParRiga As Int16)
        Try
            Dim rowcount As Int16
            ' Read before Rows.Add, so it is the index the new row receives; the cell assignments
            ' below rely on that.
            rowcount = GridBands.RowCount

            If Gridspot.Rows(ParRiga).Cells("colband").Value = "" Or varTextBand = "" Then Exit Sub

            If Gridspot.Rows(ParRiga).Cells("colband").Value = varTextBand Then
                Dim r As DataGridViewRow
                r = CType(Gridspot.Rows(ParRiga).Clone, DataGridViewRow)
                With GridBands
                    .Rows.Add(r)
                    ' Each value is copied by column name from the Gridspot column into its
                    ' "2"-suffixed counterpart in GridBands.
                    .Rows(rowcount).Cells("colfrq2").Value = Gridspot.Rows(ParRiga).Cells("colfrq").Value
                    .Rows(rowcount).Cells("colcall2").Value = Gridspot.Rows(ParRiga).Cells("colcall").Value
                    .Rows(rowcount).Cells("colnote2").Value = Gridspot.Rows(ParRiga).Cells("colnote").Value
                    .Rows(rowcount).Cells("colutc2").Value = Gridspot.Rows(ParRiga).Cells("colutc").Value
                    .Rows(rowcount).Cells("coldxde2").Value = Gridspot.Rows(ParRiga).Cells("coldxde").Value
                    .Rows(rowcount).Cells("colcountry2").Value = Gridspot.Rows(ParRiga).Cells("colcountry").Value
                    .Rows(rowcount).Cells("colbshort2").Value = Gridspot.Rows(ParRiga).Cells("colbshort").Value
                    .Rows(rowcount).Cells("colblong2").Value = Gridspot.Rows(ParRiga).Cells("colblong").Value
                    ' The country goes into both the Value and the Tag of colcountry2.
                    .Rows(rowcount).Cells("colcountry2").Tag = Gridspot.Rows(ParRiga).Cells("colcountry").Value
                    .Rows(rowcount).Cells("collotw2").Value = Gridspot.Rows(ParRiga).Cells("collotw").Value
                    .Rows(rowcount).Cells("colnewone2").Value = Gridspot.Rows(ParRiga).Cells("colnewone").Value
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Enter sends the text and records it; Up and Down replace the box contents with a history
    ''' entry and put the caret at its end.
    ''' </summary>
    Private Sub TextClusterTX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextClusterTX.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                Dim InviaTesto As String = TextClusterTX.Text.Trim
                ' This is a substring test on the upper-cased text, so any command containing "sh"
                ' anywhere switches views, not only commands that start with it.
                If InviaTesto.ToUpper.Contains("SH") Then
                    AnnullaViste()
                    vistaSHSPOT = True
                End If
                TextShSpot.Clear()
                ' The command is sent before the history check, so repeated commands are still
                ' sent but not stored again.
                InvioComandi(InviaTesto)
                If Not bufferTx.ContainsValue(InviaTesto) Then
                    ' The new key is Count + 1. With three entries stored, the next distinct
                    ' command gets key 4 and bufferCount becomes 4.
                    bufferCount = bufferTx.Count + 1
                    bufferTx.Add(bufferCount, InviaTesto)
                End If
                TextClusterTX.Clear()
            ElseIf e.KeyCode = Keys.Up Then
                ' When the cursor is past the last key, it steps back first and then reads.
                ' Otherwise it reads the current key and then moves forward. With Count 4 and
                ' bufferCount 4, Up shows entry 4 and leaves bufferCount at 5.
                If bufferCount > bufferTx.Count Then
                    bufferCount = bufferCount - 1
                    TextClusterTX.Text = bufferTx(bufferCount).ToString.Trim
                    TextClusterTX.SelectionStart = TextClusterTX.Text.Length
                Else
                    ' Raises a cursor that has dropped below the first key, for example 0 to 1,
                    ' before the read.
                    If bufferCount < 1 Then bufferCount = bufferCount + 1
                    TextClusterTX.Text = bufferTx(bufferCount).ToString.Trim
                    TextClusterTX.SelectionStart = TextClusterTX.Text.Length
                    bufferCount = bufferCount + 1
                End If
            ElseIf e.KeyCode = Keys.Down Then
                ' A cursor below 1 is moved to key 1 and left there. Otherwise it is pulled back
                ' within Count, read, then decremented. With Count 4 and bufferCount 5, Down shows
                ' entry 4 and ends at 3.
                If bufferCount < 1 Then
                    bufferCount = bufferCount + 1
                    TextClusterTX.Text = bufferTx(bufferCount).ToString.Trim
                    TextClusterTX.SelectionStart = TextClusterTX.Text.Length
                Else
                    If bufferCount > bufferTx.Count Then
                        bufferCount = bufferCount - 1
                    End If
                    TextClusterTX.Text = bufferTx(bufferCount).ToString.Trim
                    TextClusterTX.SelectionStart = TextClusterTX.Text.Length
                    bufferCount = bufferCount - 1
                End If
            End If
        Catch ex As Exception
            ' Reached when a key is absent, for example with an empty history: the Hashtable
            ' returns Nothing and ToString throws.
            TextClusterTX.Clear()
        End Try
    End Sub

#Region " FILTER "

    ''' <summary>
    ''' Looks up DXCC data for the spotter callsign as of today and uses only the first result.
    ''' Returns True when that entity's continent code is checked; checklist positions 0 to 6 map to
    ''' AF, AN, AS, EU, NA, OC and SA. There is no Try here, so an empty lookup result throws out of
    ''' Item(0) to the caller.
    ''' </summary>
    Private Function FiltroWac(ByVal parDxde As String) As Boolean
        Dim Ret As Boolean = False
        Dim ObjAward As New ClassAward
        Dim listA As List(Of ClassDXCC.DXCC) = BBL.objDxcc.GetDXCC_Info(parDxde, DateAndTime.Now.Date)
        Dim sDXCC As ClassDXCC.DXCC = listA.Item(0)
        listA = Nothing

        If CheckWacFilter.GetItemChecked(0) And sDXCC.CONT = "AF" Then Ret = True
        If CheckWacFilter.GetItemChecked(1) And sDXCC.CONT = "AN" Then Ret = True
        If CheckWacFilter.GetItemChecked(2) And sDXCC.CONT = "AS" Then Ret = True
        If CheckWacFilter.GetItemChecked(3) And sDXCC.CONT = "EU" Then Ret = True
        If CheckWacFilter.GetItemChecked(4) And sDXCC.CONT = "NA" Then Ret = True
        If CheckWacFilter.GetItemChecked(5) And sDXCC.CONT = "OC" Then Ret = True
        If CheckWacFilter.GetItemChecked(6) And sDXCC.CONT = "SA" Then Ret = True

        ObjAward = Nothing
        sDXCC = Nothing
        Return Ret
    End Function
    ''' <summary>
    ''' Maps a frequency in MHz to one of the 29 CheckBandFilter positions, ordered from lowest band
    ''' to highest. Case ranges include both ends. Example: 14.074 falls in 14 To 14.35 and depends
    ''' on item 8. A frequency outside every range, or in a range whose box is unchecked, returns
    ''' False as the default.
    ''' </summary>
    Private Function FiltroBanda(ByVal frequency As Single) As Boolean
        '------------------------------------------
        'Frequency In MHZ
        '------------------------------------------
        Select Case frequency
            Case 0.135F To 0.138F
                If CheckBandFilter.GetItemChecked(0) = True Then Return True
            Case 0.472F To 0.479F
                If CheckBandFilter.GetItemChecked(1) = True Then Return True
            Case 0.501F To 0.504F
                If CheckBandFilter.GetItemChecked(2) = True Then Return True
            Case 1.8F To 2F
                If CheckBandFilter.GetItemChecked(3) = True Then Return True
            Case 3.5F To 4F
                If CheckBandFilter.GetItemChecked(4) = True Then Return True
            Case 5.26F To 5.41F
                If CheckBandFilter.GetItemChecked(5) = True Then Return True
            Case 7F To 7.3F
                If CheckBandFilter.GetItemChecked(6) = True Then Return True
            Case 10F To 10.15F
                If CheckBandFilter.GetItemChecked(7) = True Then Return True
            Case 14F To 14.35F
                If CheckBandFilter.GetItemChecked(8) = True Then Return True
            Case 18.068F To 18.168F
                If CheckBandFilter.GetItemChecked(9) = True Then Return True
            Case 21F To 21.45F
                If CheckBandFilter.GetItemChecked(10) = True Then Return True
            Case 24.89F To 24.99F
                If CheckBandFilter.GetItemChecked(11) = True Then Return True
            Case 28F To 29.7F
                If CheckBandFilter.GetItemChecked(12) = True Then Return True
            Case 50F To 54F
                If CheckBandFilter.GetItemChecked(13) = True Then Return True
            Case 70F To 71F
                If CheckBandFilter.GetItemChecked(14) = True Then Return True
            Case 144F To 148F
                If CheckBandFilter.GetItemChecked(15) = True Then Return True
            Case 222F To 225F
                If CheckBandFilter.GetItemChecked(16) = True Then Return True
            Case 420F To 450F
                If CheckBandFilter.GetItemChecked(17) = True Then Return True
            Case 902F To 928F
                If CheckBandFilter.GetItemChecked(18) = True Then Return True
            Case 1240F To 1300F
                If CheckBandFilter.GetItemChecked(19) = True Then Return True
            Case 2300F To 2450F
                If CheckBandFilter.GetItemChecked(20) = True Then Return True
            Case 3300F To 3500F
                If CheckBandFilter.GetItemChecked(21) = True Then Return True
            Case 5650F To 5925F
                If CheckBandFilter.GetItemChecked(22) = True Then Return True
            Case 10000F To 10500F
                If CheckBandFilter.GetItemChecked(23) = True Then Return True
            Case 24000F To 24250F
                If CheckBandFilter.GetItemChecked(24) = True Then Return True
            Case 47000F To 47200F
                If CheckBandFilter.GetItemChecked(25) = True Then Return True
            Case 75500F To 81000F
                If CheckBandFilter.GetItemChecked(26) = True Then Return True
            Case 119000F To 149000F
                If CheckBandFilter.GetItemChecked(27) = True Then Return True
            Case 241000F To 250000F
                If CheckBandFilter.GetItemChecked(28) = True Then Return True
        End Select
    End Function
    ''' <summary>
    ''' Splits the bands from 160 m up to 6 m into segments. The lowest segment of each band tests
    ''' item 2, the middle segment tests item 1 or 3, and the upper segment tests item 0. Unlike
    ''' FiltroBanda, anything matching no case returns True through Case Else. That includes gaps
    ''' between segments, such as 1.8385, and every band not listed here.
    ''' </summary>
    Private Function FiltroModo(ByVal frequency As Single) As Boolean
        '------------------------------------------
        'Frequency In MHZ
        '------------------------------------------
        Select Case frequency
            Case 1.8F To 1.838F
                If CheckModeFilter.GetItemChecked(2) = True Then Return True
            Case 1.839F To 1.843F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case 1.844F To 1.9F
                If CheckModeFilter.GetItemChecked(0) = True Then Return True
            Case 3.5F To 3.58F
                If CheckModeFilter.GetItemChecked(2) = True Then Return True
            Case 3.59F To 3.62F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case 3.63F To 3.85F
                If CheckModeFilter.GetItemChecked(0) = True Then Return True
            Case 7F To 7.039F
                If CheckModeFilter.GetItemChecked(2) = True Then Return True
            Case 7.04F To 7.059F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case 7.06F To 7.3F
                If CheckModeFilter.GetItemChecked(0) = True Then Return True
            ' The 10.14 boundary appears in both this case and the next one. Select Case takes the
            ' first match, so exactly 10.14 tests item 2.
            Case 10.1F To 10.14F
                If CheckModeFilter.GetItemChecked(2) = True Then Return True
            Case 10.14F To 10.2F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case 14F To 14.069F
                If CheckModeFilter.GetItemChecked(2) = True Then Return True
            Case 14.07F To 14.111F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case 14.112F To 14.35F
                If CheckModeFilter.GetItemChecked(0) = True Then Return True
            Case 18F To 18.095F
                If CheckModeFilter.GetItemChecked(2) = True Then Return True
            Case 18.096F To 18.11F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case 18.111F To 18.2F
                If CheckModeFilter.GetItemChecked(0) = True Then Return True
            Case 21F To 21.069F
                If CheckModeFilter.GetItemChecked(2) = True Then Return True
            Case 21.07F To 21.148F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case 21.149F To 21.45F
                If CheckModeFilter.GetItemChecked(0) = True Then Return True
            Case 24.89F To 24.915F
                If CheckModeFilter.GetItemChecked(2) = True Then Return True
            Case 24.916F To 24.92F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case 24.93F To 24.99F
                If CheckModeFilter.GetItemChecked(0) = True Then Return True
            Case 28F To 28.069F
                If CheckModeFilter.GetItemChecked(2) = True Then Return True
            Case 28.07F To 28.15F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case 28.151F To 30F
                If CheckModeFilter.GetItemChecked(0) = True Then Return True
            Case 50F To 50.1F
                If CheckModeFilter.GetItemChecked(2) = True Then Return True
            Case 50.101F To 50.248F
                If CheckModeFilter.GetItemChecked(0) = True Then Return True
            Case 50.249F To 50.251F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case 50.252F To 50.599F
                If CheckModeFilter.GetItemChecked(0) = True Then Return True
            Case 50.6F To 50.601F
                If CheckModeFilter.GetItemChecked(1) = True Or CheckModeFilter.GetItemChecked(3) = True Then Return True
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Returns the display label for a frequency in MHz, checking from the highest range down, or
    ''' "" when nothing matches. Example: 7.1 gives "40 Mt". A few limits differ from FiltroBanda,
    ''' so 70.8 passes the band filter at item 14 yet gets an empty label here.
    ''' </summary>
    Private Function FreqToBandShow(ByVal F As Single) As String
        Select Case F
            Case 241000F To 850000F
                Return "1 Mm"
            Case 119800F To 149000F
                Return "2 Mm"
            Case 75500F To 81500F
                Return "4 Mm"
            Case 47000F To 47200F
                Return "6 Mm"
            Case 24000F To 24250F
                Return "12 Mm"
            Case 10000F To 10500F
                Return "3 Cm"
            Case 5650F To 5925F
                Return "6 Cm"
            Case 3300F To 3500F
                Return "9 Cm"
            Case 2300F To 2450F
                Return "13 Cm"
            Case 1240F To 1300F
                Return "23 Cm"
            Case 902F To 928F
                Return "33 Cm"
            Case 420F To 450F
                Return "70 Cm"
            Case 222F To 225F
                Return "125 Cm"
            Case 144F To 148F
                Return "2 Mt"
            Case 70F To 70.5F
                Return "4 Mt"
            Case 50F To 54F
                Return "6 Mt"
            Case 28F To 29.7F
                Return "10 Mt"
            Case 24.89F To 24.99F
                Return "12 Mt"
            Case 21F To 21.45F
                Return "15 Mt"
            Case 18.068F To 18.168F
                Return "17 Mt"
            Case 14F To 14.35F
                Return "20 Mt"
            Case 10F To 10.15F
                Return "30 Mt"
            Case 7F To 7.3F
                Return "40 Mt"
            Case 5.26F To 5.41F
                Return "60 Mt"
            Case 3.5F To 4F
                Return "80 Mt"
            Case 1.8F To 2F
                Return "160 Mt"
            Case 0.501F To 0.504F
                Return "560 Mt"
            Case 0.472F To 0.479F
                Return "630 Mt"
            Case 0.1357F To 0.1378F
                Return "2190 Mt"
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' True only on an exact, case-insensitive match with a non-empty first cell of GridSeekcalls.
    ''' "w1aw" matches a row "W1AW", but "W1AW/P" does not. Any exception returns the result found
    ''' so far, normally False.
    ''' </summary>
    Private Function FiltroCallsign(ByVal Parcall As String) As Boolean
        Dim Ret As Boolean = False
        Try
            For Each row As DataGridViewRow In GridSeekcalls.Rows
                If row.Cells(0).Value <> "" Then
                    If row.Cells(0).Value.ToString.ToUpper = Parcall.ToUpper Then
                        Ret = True
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return Ret
    End Function
    ''' <summary>
    ''' Unlike the callsign check, this is a case-insensitive substring test. A comment "CQ TEST"
    ''' matches a seek row "test". Blank rows are skipped, so an empty grid returns False.
    ''' </summary>
    Private Function FiltroComment(ByVal ParComment As String) As Boolean
        Dim Ret As Boolean = False
        Try
            For Each row As DataGridViewRow In GridSeekcomment.Rows
                If row.Cells(0).Value <> "" Then
                    If ParComment.ToUpper.Contains(row.Cells(0).Value.ToString.ToUpper) Then
                        Ret = True
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return Ret
    End Function
#End Region

    ''' <summary>
    ''' Raises gotweb with the clicked link text as both arguments.
    ''' </summary>
    Private Sub TextClusterRx_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles TextClusterRX.LinkClicked
        RaiseEvent gotweb(e.LinkText, e.LinkText)
    End Sub

    ''' <summary>
    ''' Does nothing when not connected or while any open form is named "FormQSO". Otherwise it
    ''' opens a new FormSpotDx each click. The dialog's BtnInvioSpot event is wired to InvioComandi,
    ''' so its text goes out the same way as typed commands.
    ''' </summary>
    Private Sub BtnSendSpot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSendSpot.Click
        If Connesso = False Then Exit Sub
        Try
            For Each FR As Form In Application.OpenForms
                If FR.Name = "FormQSO" Then Exit Sub
            Next
        Catch ex As Exception
        End Try
        AnnullaViste()
        Dim F As New FormSpotDx
        AddHandler F.BtnInvioSpot, AddressOf InvioComandi
        F.Show()
    End Sub
    ''' <summary>
    ''' The two options are tested independently: with both checked the text goes to both links, and
    ''' with neither checked it goes nowhere.
    ''' </summary>
    Public Sub InvioComandi(ByVal Testo As String)
        If OptTelnet.Checked = True Then SendDataIP(Testo)
        If OptRadio.Checked = True Then SendRS232(Testo)
    End Sub

    ''' <summary>
    ''' Takes the frequency from the fifth space-separated token of LblFREQ.Text. Consecutive spaces
    ''' produce empty tokens that still count toward that position. Val yields 0 for non-numeric
    ''' text. Fewer than five tokens throws, and the Catch ends the handler silently.
    ''' </summary>
    Private Sub LabelSpot_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelSpot.DoubleClick
        Try
            If LblFREQ.Text = "" Or LabelSpot.Text = "" Then Exit Sub
            Dim varBand As String
            Dim varFREQ As Single
            Dim VarMode As String
            Dim V2() As String
            V2 = LblFREQ.Text.Split(CChar(" "))
            varFREQ = CSng(Val(V2(4)))
            varBand = BBL.FreqToBand(CSng(varFREQ))
            VarMode = BBL.FrequencyToMode(CSng(varFREQ), False)

            If CheckSpotQso.Checked = True Then
                Dim MyQSOutil As New ClassBBlogger.QSOLOG
                BBL.ClearQSO(MyQSOutil, VistaLogOM)
                MyQSOutil.CALLSIGN = LabelSpot.Text
                If CheckCopyNote.Checked = True Then
                    ' Takes the text after the marker "Note  :", whose length is 7. If the marker
                    ' is missing, IndexOf returns -1, so Substring starts at 6 and keeps
                    ' everything from the seventh character.
                    MyQSOutil.COMMENT = LblNote.Text.Substring(LblNote.Text.IndexOf("Note  :") + 7).Trim
                Else
                    MyQSOutil.COMMENT = ""
                End If

                MyQSOutil.BANDA = varBand
                ' Stores the raw token string, not the parsed Single.
                MyQSOutil.FREQ = V2(4)
                MyQSOutil.MODO = VarMode
                BBL.InviaSpotQso(MyQSOutil, True, True)
            End If
            ' These run whether or not CheckSpotQso is set. Single.ToString follows the current
            ' culture, so the decimal separator can differ from the period that Val accepts.
            BBL.InviaSpotUdp(varFREQ.ToString, VarMode)
            BBL.InviaSpotBKT(varFREQ.ToString, VarMode)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as LabelSpot_DoubleClick, but reading the current row of Gridspot. A missing
    ''' current row or a Nothing note throws into the empty Catch.
    ''' </summary>
    Private Sub Gridspot_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gridspot.DoubleClick
        Try
            If Gridspot.RowCount = 0 Then Exit Sub
            Dim varBand As String
            Dim varFREQ As Single
            Dim VarMode As String

            Dim valFrq As String = Gridspot.CurrentRow.Cells("colfrq").Value
            varFREQ = CSng(Val(valFrq))
            VarMode = BBL.FrequencyToMode(CSng(varFREQ), False)
            varBand = BBL.FreqToBand(CSng(varFREQ))

            If CheckSpotQso.Checked = True Then
                Dim MyQSOutil As New ClassBBlogger.QSOLOG
                BBL.ClearQSO(MyQSOutil, VistaLogOM)
                MyQSOutil.CALLSIGN = Gridspot.CurrentRow.Cells("colcall").Value

                If CheckCopyNote.Checked = True Then
                    MyQSOutil.COMMENT = Gridspot.CurrentRow.Cells("colnote").Value.ToString.Trim
                Else
                    MyQSOutil.COMMENT = ""
                End If

                MyQSOutil.BANDA = varBand
                ' The cell value is passed unconverted, while the mode and band come from the
                ' Val-parsed Single.
                MyQSOutil.FREQ = Gridspot.CurrentRow.Cells("colfrq").Value
                MyQSOutil.MODO = VarMode

                BBL.InviaSpotQso(MyQSOutil, True, True)
            End If

            BBL.InviaSpotUdp(varFREQ.ToString, VarMode)
            BBL.InviaSpotBKT(varFREQ.ToString, VarMode)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence for GridBands, reading the "2"-suffixed columns that UpdateGridBandRealTime
    ''' fills.
    ''' </summary>
    Private Sub GridBands_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridBands.DoubleClick
        Try
            If GridBands.RowCount = 0 Then Exit Sub
            Dim varBand As String
            Dim varFREQ As Single
            Dim VarMode As String

            Dim valFrq As String = GridBands.CurrentRow.Cells("colfrq2").Value
            varFREQ = CSng(Val(valFrq))
            VarMode = BBL.FrequencyToMode(CSng(varFREQ), False)
            varBand = BBL.FreqToBand(CSng(varFREQ))

            If CheckSpotQso.Checked = True Then
                Dim MyQSOutil As New ClassBBlogger.QSOLOG
                BBL.ClearQSO(MyQSOutil, VistaLogOM)
                MyQSOutil.CALLSIGN = GridBands.CurrentRow.Cells("colcall2").Value

                If CheckCopyNote.Checked = True Then
                    MyQSOutil.COMMENT = GridBands.CurrentRow.Cells("colnote2").Value.ToString.Trim
                Else
                    MyQSOutil.COMMENT = ""
                End If

                MyQSOutil.BANDA = varBand
                MyQSOutil.FREQ = GridBands.CurrentRow.Cells("colfrq2").Value
                MyQSOutil.MODO = VarMode
                BBL.InviaSpotQso(MyQSOutil, True, True)
            End If
            BBL.InviaSpotUdp(varFREQ.ToString, VarMode)
            BBL.InviaSpotBKT(varFREQ.ToString, VarMode)

        Catch ex As Exception
        End Try
    End Sub

End Class
