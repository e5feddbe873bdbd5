' Event handlers that turn user actions in the cluster panel into DX-cluster commands and spot
' broadcasts. A double-click on the spot label, the spot grid or the band grid reads a frequency
' and callsign. If CheckSpotQso is checked, it fills a fresh QSOLOG for BBL.InviaSpotQso, and in
' every case it passes the frequency and mode to BBL.InviaSpotUdp and BBL.InviaSpotBKT. Two button
' panels are rebuilt from the same twenty "BTNn" entries of the ClusterCommands ini section, each
' stored as "label|cmd;cmd;cmd". Clicking a button re-reads its entry, picks one of the three
' commands by node type and sends it through InvioComandi, which writes to telnet, serial or both.
' Most handlers return early when Connesso is False and swallow every exception.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Diagnostics

Partial Public Class UCcluster
    Inherits System.Windows.Forms.UserControl

#Region " METODI CONTROLLO VISUALIZZA "

    ''' <summary>
    ''' Returns True as soon as any non-blank pattern in column 0 of GridSeekcomment matches
    ''' ParComment through ControllaFiltroConCaratteriJolly. An empty grid gives False. An exception
    ''' can only occur before a match, since the loop exits on a match, so it also leaves False.
    ''' </summary>
    Private Function FiltroComment(ByVal ParComment As String) As Boolean

        Dim blnaccept As Boolean = False

        Try
            For Each RigaGrid As DataGridViewRow In GridSeekcomment.Rows

                ' Blank pattern cells are skipped rather than tried as a pattern, so an empty row
                ' never accepts everything.
                If RigaGrid.Cells(0).Value <> "" Then

                    blnaccept = ControllaFiltroConCaratteriJolly(ParComment, RigaGrid.Cells(0).Value.ToString)
                    If blnaccept Then
                        Exit For
                    End If

                End If

            Next
        Catch ex As Exception

        End Try

        Return (blnaccept)

    End Function

#End Region


    ''' <summary>
    ''' Opens clicked links from TextClusterRX in the system's default handler, but only for
    ''' absolute http or https URIs. Any other scheme, or text that does not parse as an absolute
    ''' URI, is ignored.
    ''' </summary>
    Private Sub TextClusterRx_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles TextClusterRX.LinkClicked
        Dim testoLink As String = e.LinkText.Trim
        If testoLink.StartsWith("www.", StringComparison.OrdinalIgnoreCase) Then
            testoLink = Uri.UriSchemeHttp & Uri.SchemeDelimiter & testoLink
        End If

        Dim link As Uri = Nothing
        If Uri.TryCreate(testoLink, UriKind.Absolute, link) AndAlso
            (link.Scheme = Uri.UriSchemeHttp OrElse link.Scheme = Uri.UriSchemeHttps) Then
            Process.Start(link.AbsoluteUri)
        End If
    End Sub

    ''' <summary>
    ''' Opens the spot entry form only while connected and only if no open form is named "FormQSO".
    ''' </summary>
    Private Sub BtnSendSpot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSendSpot.Click

        If Connesso = False Then Exit Sub

        Try
            For Each Frm As Form In Application.OpenForms

                If Frm.Name = "FormQSO" Then Exit Sub
            Next
        Catch ex As Exception

        End Try

        AnnullaViste()

        ' The form's BtnInvioSpot event is wired straight to InvioComandi, so whatever text the
        ' form raises goes out through the transport currently selected by OptTelnet/OptRadio.
        Dim frV As New FormSpotDx
        AddHandler frV.BtnInvioSpot, AddressOf InvioComandi
        frV.Show()

    End Sub

    ''' <summary>
    ''' Sends one command line to the cluster. The two checks are independent: both checked sends it
    ''' over telnet and serial, neither checked sends nothing.
    ''' </summary>
    Public Sub InvioComandi(ByVal Testo As String)

        If OptTelnet.Checked = True Then

            SendDataIP(Testo)

        End If
        If OptRadio.Checked = True Then

            SendRS232(Testo)

        End If

    End Sub
    ''' <summary>
    ''' Builds a spot from the last received spot shown in LblFREQ, LabelSpot and LblNote. Any parse
    ''' failure, such as too few tokens, ends in the empty catch with nothing sent.
    ''' </summary>
    Private Sub LabelSpot_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelSpot.DoubleClick

        Try

            If LblFREQ.Text = "" Or LabelSpot.Text = "" Then Exit Sub

            ' The frequency is taken as the fifth space-separated token. Consecutive spaces create
            ' empty tokens that still count toward index 4. Val reads only the leading numeric
            ' part and gives 0 when there is none.
            Dim myreadFrequenza() As String = LblFREQ.Text.Split(CChar(" "))
            Dim myfrequenza As Single = CSng(Val(myreadFrequenza(4)))
            Dim mybanda As String = BBL.FreqToBand(myfrequenza)
            Dim mymodo As String = BBL.FrequencyToMode(myfrequenza, False)

            If CheckSpotQso.Checked Then

                Dim mySpotLoc As New ClassBBlogger.QSOLOG
                BBL.ClearQSO(mySpotLoc, VistaLogOM)

                mySpotLoc.CALLSIGN = LabelSpot.Text

                If CheckCopyNote.Checked Then
                    ' Takes the text after the 7-character marker "Note  :" (two spaces). If the
                    ' marker is missing, IndexOf returns -1, so -1 + 7 = 6 and the comment starts
                    ' at the seventh character of the label.
                    mySpotLoc.COMMENT = LblNote.Text.Substring(LblNote.Text.IndexOf("Note  :") + 7).Trim
                Else
                    mySpotLoc.COMMENT = ""
                End If

                mySpotLoc.BANDA = mybanda
                ' FREQ keeps the raw token text rather than the Single value, so the stored
                ' frequency has exactly the digits shown.
                mySpotLoc.FREQ = myreadFrequenza(4)
                mySpotLoc.MODO = mymodo

                BBL.InviaSpotQso(mySpotLoc, True, True)

            End If

            ' These two broadcasts run whether or not CheckSpotQso is checked. Single.ToString
            ' formats with the current culture's decimal separator, while Val above always expects
            ' a period.
            BBL.InviaSpotUdp(myfrequenza.ToString, mymodo)
            BBL.InviaSpotBKT(myfrequenza.ToString, mymodo)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as LabelSpot_DoubleClick, but for the selected row of Gridspot, using its colfrq,
    ''' colcall and colnote cells.
    ''' </summary>
    Private Sub Gridspot_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gridspot.DoubleClick

        Try

            If Gridspot.RowCount = 0 Then Exit Sub

            ' CStr of an empty cell gives "", and Val("") is 0, so an empty frequency cell still
            ' reaches the band and mode lookups as 0.
            Dim myfrequenza As Single = CSng(Val(CStr(Gridspot.CurrentRow.Cells("colfrq").Value)))
            Dim mymodo As String = BBL.FrequencyToMode(myfrequenza, False)
            Dim mybanda As String = BBL.FreqToBand(myfrequenza)

            If CheckSpotQso.Checked Then

                Dim mySpotLoc As New ClassBBlogger.QSOLOG
                BBL.ClearQSO(mySpotLoc, VistaLogOM)

                ' Under Option Strict Off the cell Object is converted to the CALLSIGN type at run
                ' time. A null colnote cell makes the ToString call below throw, and the catch
                ' then skips all sending.
                mySpotLoc.CALLSIGN = Gridspot.CurrentRow.Cells("colcall").Value

                If CheckCopyNote.Checked Then
                    mySpotLoc.COMMENT = Gridspot.CurrentRow.Cells("colnote").Value.ToString.Trim
                Else
                    mySpotLoc.COMMENT = ""
                End If

                mySpotLoc.BANDA = mybanda
                mySpotLoc.FREQ = Gridspot.CurrentRow.Cells("colfrq").Value
                mySpotLoc.MODO = mymodo

                BBL.InviaSpotQso(mySpotLoc, True, True)

            End If

            BBL.InviaSpotUdp(myfrequenza.ToString, mymodo)
            BBL.InviaSpotBKT(myfrequenza.ToString, mymodo)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same as Gridspot_DoubleClick, for GridBands and its columns with the "2" suffix.
    ''' </summary>
    Private Sub GridBands_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridBands.DoubleClick

        Try

            If GridBands.RowCount = 0 Then Exit Sub

            Dim myfrequenza As Single = CSng(Val(CStr(GridBands.CurrentRow.Cells("colfrq2").Value)))
            Dim mymodo As String = BBL.FrequencyToMode(myfrequenza, False)
            Dim mybanda As String = BBL.FreqToBand(myfrequenza)

            If CheckSpotQso.Checked Then

                Dim mySpotLoc As New ClassBBlogger.QSOLOG
                BBL.ClearQSO(mySpotLoc, VistaLogOM)

                mySpotLoc.CALLSIGN = GridBands.CurrentRow.Cells("colcall2").Value

                If CheckCopyNote.Checked Then
                    mySpotLoc.COMMENT = GridBands.CurrentRow.Cells("colnote2").Value.ToString.Trim
                Else
                    mySpotLoc.COMMENT = ""
                End If

                mySpotLoc.BANDA = mybanda
                mySpotLoc.FREQ = GridBands.CurrentRow.Cells("colfrq2").Value
                mySpotLoc.MODO = mymodo

                BBL.InviaSpotQso(mySpotLoc, True, True)

            End If

            BBL.InviaSpotUdp(myfrequenza.ToString, mymodo)
            BBL.InviaSpotBKT(myfrequenza.ToString, mymodo)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Passes the clicked row's DXCC entity and frequency to UpdateStandings.
    ''' </summary>
    Private Sub GridLogSpot_Click(sender As Object, e As EventArgs) Handles GridLogSpot.Click
        Try

            ' The implicit conversion to Short throws on a non-numeric or out-of-range value
            ' (beyond 32767). The catch then leaves the standings unchanged.
            Dim myNewDxccEntity As Short = GridLogSpot.CurrentRow.Cells("coldxcc").Value
            Dim myNewFreq As String = GridLogSpot.CurrentRow.Cells("colfreq").Value

            UpdateStandings(myNewDxccEntity, myNewFreq)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Re-sorts the whole grid by coldate, descending, after every insertion, so newly added rows
    ''' are placed by their date value.
    ''' </summary>
    Private Sub GridLogSpot_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles GridLogSpot.RowsAdded
        Try
            GridLogSpot.Sort(GridLogSpot.Columns("coldate"), ListSortDirection.Descending)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the FlowCmd button panel and the DgCmd editing grid from the twenty ClusterCommands
    ''' entries, writing a default for any entry that is empty.
    ''' </summary>
    Private Sub SettingBtnCommands1()

        Try
            Dim index As Short = 0
            Dim stringa As String = ""
            Dim strCommand() As String = Nothing
            Dim strCommandCommand() As String = Nothing

            ' Handlers are removed and the controls copied into an array before Clear. Clear only
            ' detaches the controls, so the array is what lets DisposeOldButtons release them.
            If FlowCmd.Controls.Count > 0 Then

                For Each RigazioneGrid As Button In FlowCmd.Controls
                    RemoveHandler RigazioneGrid.Click, AddressOf ButtonCmdClick
                Next
                Dim OldButtons(FlowCmd.Controls.Count - 1) As Control
                FlowCmd.Controls.CopyTo(OldButtons, 0)
                FlowCmd.Controls.Clear()
                DisposeOldButtons(OldButtons)

            End If

            With DgCmd
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                .AllowUserToResizeRows = False
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .Font = New Font("Tahoma", 8, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8, FontStyle.Bold)
                .MultiSelect = False
                .ReadOnly = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersDefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)

                .Rows.Clear()
                ' Exactly 20 rows are created, one per BTN key, so row index-1 below always exists
                ' for index 1 to 20.
                .RowCount = 20
            End With

            index = 1
            Do
                ' Keys run from "BTN1" to "BTN20". The index is the same value later stored in the
                ' button's Tag.
                stringa = LeggeFileIniBBLogger("ClusterCommands", "BTN" & index)
                If stringa = "" Then
                    Select Case index
                        Case 1
                            stringa = "Last 100 Spot|SH/DX/100;SH/DX/100;SH/DX/100"
                        Case 2
                            stringa = "Last Spot 10m|SH/DX/100 10;SH/DX/100 10;SH/DX/100 on 10m"
                        Case 3
                            stringa = "Last Spot 12m|SH/DX/100 12;SH/DX/100 12;SH/DX/100 on 12m"
                        Case 4
                            stringa = "Last Spot 15m|SH/DX/100 15;SH/DX/100 15;SH/DX/100 on 15m"
                        Case 5
                            stringa = "Last Spot 17m|SH/DX/100 17;SH/DX/100 17;SH/DX/100 on 17m"
                        Case 6
                            stringa = "Last Spot 20m|SH/DX/100 20;SH/DX/100 20;SH/DX/100 on 20m"
                        Case 7
                            stringa = "Last Spot 30m|SH/DX/100 30;SH/DX/100 30;SH/DX/100 on 30m"
                        Case 8
                            stringa = "Last Spot 40m|SH/DX/100 40;SH/DX/100 40;SH/DX/100 on 40m"
                        Case 9
                            stringa = "Last Spot 80m|SH/DX/100 80;SH/DX/100 80;SH/DX/100 on 80m"
                        Case 10
                            stringa = "Last Spot 160m|SH/DX/100 160;SH/DX/100 160;SH/DX/100 on 160m"
                        Case 11
                            stringa = "Last Spot 6m|SH/DX/100 6;SH/DX/100 6;SH/DX/100 on 6m"
                        Case 12
                            stringa = "Last Spot 2m|SH/DX/100 2;SH/DX/100 2;SH/DX/100 on 2m"
                        Case 13
                            stringa = "Last Spot 70cm|SH/DX/100 70;SH/DX/100 70;SH/DX/100 on 70cm"
                        Case 14
                            stringa = "Last Spot SHF|SH/DX/100 SHF;SH/DX/100 SHF;SH/DX/100 on SHF"
                        Case 15
                            stringa = "Last Spot LHF|SH/DX/100 LHF;SH/DX/100 LHF;SH/DX/100 on LHF"
                        Case 16
                            stringa = "Last Spot VLF|SH/DX/100 VLF;SH/DX/100 VLF;SH/DX/100 on VLF"
                        Case 17
                            stringa = "Last Spot 8m|SH/DX/100 8;SH/DX/100 8;SH/DX/100 on 8m"
                        Case 18
                            stringa = "Last Spot 4m|SH/DX/100 4;SH/DX/100 4;SH/DX/100 on 4m"
                        Case 19
                            stringa = "#|#;#;#"
                        Case 20
                            stringa = "#|#;#;#"
                    End Select

                    ' The default is written back under the same key, so later reads, including
                    ' ButtonCmdClick and SettingBtnCommands2, see the stored value instead of
                    ' their own defaults.
                    ScriviFileIniBBlogger("ClusterCommands", "BTN" & index, stringa)
                End If

                strCommand = Nothing
                strCommandCommand = Nothing

                ' Example: "Last Spot 10m|SH/DX/100 10;SH/DX/100 10;SH/DX/100 on 10m" splits into
                ' a label "Last Spot 10m" and a command part. An entry with no "|", or with more
                ' than one, fails the Length = 2 test, so it gets no button and its grid row stays
                ' blank.
                strCommand = stringa.Split(CChar("|"))

                If strCommand.Length = 2 Then

                    Dim btncontrolli As Button = New Button
                    btncontrolli.Text = strCommand(0).Trim
                    btncontrolli.TextAlign = ContentAlignment.BottomLeft
                    btncontrolli.AutoSize = False
                    ' The Tag holds the entry number. ButtonCmdClick uses it to re-read "BTN" &
                    ' Tag, so a button always sends what is currently stored, not what was loaded.
                    btncontrolli.Tag = index
                    btncontrolli.Size = New Size(85, 20)
                    btncontrolli.Font = New Font("Tahoma", 7, FontStyle.Regular)
                    btncontrolli.ForeColor = Color.Black
                    btncontrolli.BackColor = Color.White
                    FlowCmd.Controls.Add(btncontrolli)
                    ' arrayCmd is only appended here. BtnUpdateCmd_Click clears it before calling
                    ' both setup methods.
                    arrayCmd.Add(strCommand(0).Trim)

                    AddHandler btncontrolli.Click, AddressOf ButtonCmdClick

                    DgCmd.Rows(index - 1).Cells(0).Value = index
                    DgCmd.Rows(index - 1).Cells(1).Value = btncontrolli.Text

                    ' The command part must split into exactly three pieces, for DXNET, ARCLUSTER
                    ' and any other node type, in that order. The "#|#;#;#" placeholder passes
                    ' both tests and yields a button labelled "#".
                    strCommandCommand = strCommand(1).Trim.Split(CChar(";"))

                    If strCommandCommand.Length = 3 Then
                        DgCmd.Rows(index - 1).Cells(2).Value = strCommandCommand(0).Trim
                        DgCmd.Rows(index - 1).Cells(3).Value = strCommandCommand(1).Trim
                        DgCmd.Rows(index - 1).Cells(4).Value = strCommandCommand(2).Trim
                    End If

                End If

                index += 1
            Loop Until index > 20

            FlowCmd.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same procedure for the FlowCmd2 panel over the same BTN keys and the same DgCmd grid. DgCmd
    ''' is cleared and refilled again with identical data. Its defaults for entries 17 and 18 are
    ''' "#" placeholders, but they apply only if those keys are still empty when this runs.
    ''' </summary>
    Private Sub SettingBtnCommands2()

        Try
            Dim index As Short = 0
            Dim stringa As String = ""
            Dim strCommand() As String = Nothing
            Dim strCommandCommand() As String = Nothing

            If FlowCmd2.Controls.Count > 0 Then

                For Each RigazioneGrid As Button In FlowCmd2.Controls
                    RemoveHandler RigazioneGrid.Click, AddressOf ButtonCmdClick
                Next
                Dim OldButtons(FlowCmd2.Controls.Count - 1) As Control
                FlowCmd2.Controls.CopyTo(OldButtons, 0)
                FlowCmd2.Controls.Clear()
                DisposeOldButtons(OldButtons)

            End If

            With DgCmd
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                .AllowUserToResizeRows = False
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .AllowUserToResizeColumns = True
                .RowHeadersVisible = False
                .Font = New Font("Tahoma", 8, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8, FontStyle.Bold)
                .MultiSelect = False
                .ReadOnly = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersDefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)

                .Rows.Clear()
                .RowCount = 20
            End With

            index = 1
            Do
                stringa = LeggeFileIniBBLogger("ClusterCommands", "BTN" & index)
                If stringa = "" Then
                    Select Case index
                        Case 1
                            stringa = "Last 100 Spot|SH/DX/100;SH/DX/100;SH/DX/100"
                        Case 2
                            stringa = "Last Spot 10m|SH/DX/100 10;SH/DX/100 10;SH/DX/100 on 10m"
                        Case 3
                            stringa = "Last Spot 12m|SH/DX/100 12;SH/DX/100 12;SH/DX/100 on 12m"
                        Case 4
                            stringa = "Last Spot 15m|SH/DX/100 15;SH/DX/100 15;SH/DX/100 on 15m"
                        Case 5
                            stringa = "Last Spot 17m|SH/DX/100 17;SH/DX/100 17;SH/DX/100 on 17m"
                        Case 6
                            stringa = "Last Spot 20m|SH/DX/100 20;SH/DX/100 20;SH/DX/100 on 20m"
                        Case 7
                            stringa = "Last Spot 30m|SH/DX/100 30;SH/DX/100 30;SH/DX/100 on 30m"
                        Case 8
                            stringa = "Last Spot 40m|SH/DX/100 40;SH/DX/100 40;SH/DX/100 on 40m"
                        Case 9
                            stringa = "Last Spot 80m|SH/DX/100 80;SH/DX/100 80;SH/DX/100 on 80m"
                        Case 10
                            stringa = "Last Spot 160m|SH/DX/100 160;SH/DX/100 160;SH/DX/100 on 160m"
                        Case 11
                            stringa = "Last Spot 6m|SH/DX/100 6;SH/DX/100 6;SH/DX/100 on 6m"
                        Case 12
                            stringa = "Last Spot 2m|SH/DX/100 2;SH/DX/100 2;SH/DX/100 on 2m"
                        Case 13
                            stringa = "Last Spot 70cm|SH/DX/100 70;SH/DX/100 70;SH/DX/100 on 70cm"
                        Case 14
                            stringa = "Last Spot SHF|SH/DX/100 SHF;SH/DX/100 SHF;SH/DX/100 on SHF"
                        Case 15
                            stringa = "Last Spot LHF|SH/DX/100 LHF;SH/DX/100 LHF;SH/DX/100 on LHF"
                        Case 16
                            stringa = "Last Spot VLF|SH/DX/100 VLF;SH/DX/100 VLF;SH/DX/100 on VLF"
                        Case 17
                            stringa = "#|#;#;#"
                        Case 18
                            stringa = "#|#;#;#"
                        Case 19
                            stringa = "#|#;#;#"
                        Case 20
                            stringa = "#|#;#;#"
                    End Select

                    ScriviFileIniBBlogger("ClusterCommands", "BTN" & index, stringa)
                End If

                strCommand = Nothing
                strCommandCommand = Nothing

                strCommand = stringa.Split(CChar("|"))

                If strCommand.Length = 2 Then

                    Dim btncontrolli As Button = New Button
                    btncontrolli.Text = strCommand(0).Trim
                    btncontrolli.TextAlign = ContentAlignment.BottomLeft
                    btncontrolli.AutoSize = False
                    btncontrolli.Tag = index
                    btncontrolli.Size = New Size(85, 20)
                    btncontrolli.Font = New Font("Tahoma", 7, FontStyle.Regular)
                    btncontrolli.ForeColor = Color.Black
                    btncontrolli.BackColor = Color.White
                    FlowCmd2.Controls.Add(btncontrolli)
                    arrayCmd.Add(strCommand(0).Trim)

                    AddHandler btncontrolli.Click, AddressOf ButtonCmdClick

                    DgCmd.Rows(index - 1).Cells(0).Value = index
                    DgCmd.Rows(index - 1).Cells(1).Value = btncontrolli.Text

                    strCommandCommand = strCommand(1).Trim.Split(CChar(";"))

                    If strCommandCommand.Length = 3 Then
                        DgCmd.Rows(index - 1).Cells(2).Value = strCommandCommand(0).Trim
                        DgCmd.Rows(index - 1).Cells(3).Value = strCommandCommand(1).Trim
                        DgCmd.Rows(index - 1).Cells(4).Value = strCommandCommand(2).Trim
                    End If

                End If

                index += 1
            Loop Until index > 20

            FlowCmd2.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The font is read before the control is disposed, then disposed as well. Each button was
    ''' given its own New Font in the setup methods, so no other control shares it.
    ''' </summary>
    Private Sub DisposeOldButtons(ByVal OldButtons As Control())
        For Each OldButton As Control In OldButtons
            Dim OldFont As Font = OldButton.Font
            OldButton.Dispose()
            OldFont.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Handles every generated command button. It marks the SH-spot view active, clears TextShSpot,
    ''' then sends the command variant that matches the connected node.
    ''' </summary>
    Private Sub ButtonCmdClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If Connesso = False Then Exit Sub

            Dim mybutton As Button = CType(sender, Button)
            Dim strComandsCommand() As String = Nothing
            Dim strcommandLoc As String = ""
            Dim stringa As String = ""

            AnnullaViste()

            vistaSHSPOT = True
            TextShSpot.Clear()

            ' Entries that are empty or have no "|" send nothing, although the view flags have
            ' already been reset above.
            stringa = LeggeFileIniBBLogger("ClusterCommands", "BTN" & mybutton.Tag)

            If stringa = "" Then Exit Sub
            If stringa.Contains("|") = False Then Exit Sub

            ' Everything after the first "|" is the command part.
            stringa = stringa.Substring(stringa.IndexOf("|") + 1)

            strComandsCommand = stringa.Split(CChar(";"))

            ' A "DXNET" node uses the first command, "ARCLUSTER" the second, and any other typeN
            ' the third. The chosen text is sent untrimmed, and a placeholder entry sends "#".
            If strComandsCommand.Length = 3 Then
                If CurrentNodePacket.typeN = "DXNET" Then
                    strcommandLoc = strComandsCommand(0)
                ElseIf CurrentNodePacket.typeN = "ARCLUSTER" Then
                    strcommandLoc = strComandsCommand(1)
                Else
                    strcommandLoc = strComandsCommand(2)
                End If
                InvioComandi(strcommandLoc)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves all 20 grid rows back to the ini section, then rebuilds both panels from it.
    ''' </summary>
    Private Sub BtnUpdateCmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnUpdateCmd.Click

        Dim entry As String = ""
        Dim index As Short = 1

        Try
            arrayCmd.Clear()

            Do
                ' Null cells concatenate as "", so a row left empty is stored as "|;;". That text
                ' is not empty, so no default replaces it on reload, and it produces a button with
                ' a blank label.
                entry = DgCmd.Rows(index - 1).Cells(1).Value & "|"
                entry &= DgCmd.Rows(index - 1).Cells(2).Value & ";"
                entry &= DgCmd.Rows(index - 1).Cells(3).Value & ";"
                entry &= DgCmd.Rows(index - 1).Cells(4).Value

                ScriviFileIniBBlogger("ClusterCommands", "BTN" & index, entry)
                index += 1
            Loop Until index > 20

            ' SettingBtnCommands1 runs first. If any key were still empty, its defaults, including
            ' entries 17 and 18, would be the ones written.
            SettingBtnCommands1()
            SettingBtnCommands2()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Needs a connection and a satellite name. It clears TextWWV, resets the views, sets vistaWWV,
    ''' then sends "SH/SAT " plus the CmbSat text and shows the WWV tab. The flag is set before the
    ''' command goes out.
    ''' </summary>
    Private Sub ToolSat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSat.Click
        Try

            If Connesso = False Or CmbSat.Text = "" Then Exit Sub

            TextWWV.Clear()
            AnnullaViste()
            vistaWWV = True

            InvioComandi("SH/SAT " & CmbSat.Text)

            TabControlWWV.SelectedTab = TabPageWWW

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as ToolSat_Click, sending the fixed command "SH/WWV 10".
    ''' </summary>
    Private Sub ToolLAST10WWV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolLAST10WWV.Click
        Try

            If Connesso = False Then Exit Sub

            TextWWV.Clear()
            AnnullaViste()
            vistaWWV = True

            InvioComandi("SH/WWV 10")

            TabControlWWV.SelectedTab = TabPageWWW

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as ToolSat_Click, sending "SH/WWV 100".
    ''' </summary>
    Private Sub ToolLAST100WWV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolLAST100WWV.Click
        Try

            If Connesso = False Then Exit Sub

            TextWWV.Clear()
            AnnullaViste()
            vistaWWV = True

            InvioComandi("SH/WWV 100")

            TabControlWWV.SelectedTab = TabPageWWW

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as ToolSat_Click, sending "SH/WCY 10".
    ''' </summary>
    Private Sub ToolLAST10WCY_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolLAST10WCY.Click
        Try

            If Connesso = False Then Exit Sub

            TextWWV.Clear()
            AnnullaViste()
            vistaWWV = True

            InvioComandi("SH/WCY 10")

            TabControlWWV.SelectedTab = TabPageWWW

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as ToolSat_Click, sending "SH/WCY 100".
    ''' </summary>
    Private Sub ToolLAST100WCY_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolLAST100WCY.Click
        Try

            If Connesso = False Then Exit Sub

            TextWWV.Clear()
            AnnullaViste()
            vistaWWV = True

            InvioComandi("SH/WCY 100")

            TabControlWWV.SelectedTab = TabPageWWW

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends received text to TextWWV and brings the WWV tab forward.
    ''' </summary>
    Private Sub Reception_WWV(ByVal szInfo As String)
        Try

            ' Any chunk that contains "SH/" anywhere is dropped whole, so text echoing the
            ' commands above never reaches the box.
            If szInfo = "" Or szInfo.Contains("SH/") Then Exit Sub

            Dim elaborawwv As String = ""
            elaborawwv = szInfo
            ' The text is appended as received, with no separator added, so line breaks must
            ' already be in szInfo. Each append reassigns the whole Text.
            TextWWV.Text &= elaborawwv

            TabControlWWV.SelectedTab = TabPageWWW
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Links in the WWV text open inside the embedded WebProp browser on the web tab, not through
    ''' Process.Start, and any Navigate exception is ignored.
    ''' </summary>
    Private Sub TextWWV_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles TextWWV.LinkClicked

        Try
            TabControlWWV.SelectedTab = TabPageWeb
            WebProp.Navigate(e.LinkText)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Switches to the web tab, then loads a fixed page into WebProp.
    ''' </summary>
    Private Sub ToolGREYLINE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolGREYLINE.Click
        TabControlWWV.SelectedTab = TabPageWeb
        WebProp.Navigate("https://www.fourmilab.ch/cgi-bin/uncgi/Earth/action?opt=-p")
    End Sub

    ''' <summary>
    ''' Switches to the web tab, then loads a fixed page into WebProp.
    ''' </summary>
    Private Sub ToolProp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolProp.Click
        TabControlWWV.SelectedTab = TabPageWeb
        WebProp.Navigate("https://www.hamqsl.com/solar101vhf.php")
    End Sub


End Class
