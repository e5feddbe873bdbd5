' Builds two panels of cluster command buttons, FlowCmd and FlowCmd2, from twenty INI entries of
' the form "label|variant1;variant2;variant3", and shows the same entries in the editable grid
' DgCmd. BtnUpdateCmd writes the grid back to the INI file and rebuilds both panels. A button
' click re-reads its entry and sends one variant, chosen by the current node type. Other toolbar
' handlers send fixed SH/WWV, SH/WCY, SH/SAT, SH/ANN and ANN commands, each after AnnullaViste and
' after setting one vista flag. The Reception methods append received text or parse DIR lines into
' ListDIR, and Announce plays queued announcement sounds on a timer.
Partial Public Class FormCluster
	Inherits WeifenLuo.WinFormsUI.Docking.DockContent

	''' <summary>
	''' Announce stops this timer while it plays sounds and starts it again at the end.
	''' </summary>
	Dim TimerAnnunci As System.Timers.Timer

	'***********************SETTING WEB**********************************
    Dim arrayCmd As ArrayList

    ''' <summary>
    ''' Rebuilds the FlowCmd buttons and the DgCmd rows from keys BTN1 to BTN20 in section
    ''' ClusterCommands. A missing key gets a default that is also written to the file. The whole
    ''' body sits in a Try with an empty Catch, so any exception silently stops the rebuild and
    ''' leaves the panel or grid partly filled.
    ''' </summary>
    Private Sub SettingBtnCommands1()
        Try
            Dim NewButtonCmd As System.Windows.Forms.Button
            Dim numbtn As Int16 = 0
            Dim comand As String = ""
            Dim Arr As String() = Nothing
            Dim Arr2 As String() = Nothing

            ' Old buttons are detached from ButtonCmdClick first. The loop casts every child to
            ' Button.
            If FlowCmd.Controls.Count > 0 Then
                For Each ButtonControl As Button In FlowCmd.Controls
                    RemoveHandler ButtonControl.Click, AddressOf ButtonCmdClick
                Next
                ' The array is copied before Clear, because Clear empties the collection. The copy
                ' is then needed to dispose the removed controls. The VB upper bound Count-1 gives
                ' exactly Count slots.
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
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersDefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)

                ' Clearing and then setting RowCount to 20 gives one fixed row per button, at
                ' index numbtn-1.
                .Rows.Clear()
                .RowCount = 20
            End With

            For numbtn = 1 To 20

                comand = LeggeFileIniBBLogger("ClusterCommands", "BTN" & numbtn)

                ' An empty result is treated as a missing key. Presets fill slots 1 to 16 and
                ' "#|#;#;#" fills slots 17 to 20. The three variants after "|" are picked in this
                ' order by ButtonCmdClick: DXNET, ARCLUSTER, then any other node type.
                If comand = "" Then
                    Select Case numbtn
                        Case 1
                            comand = "Last 100 Spot|SH/DX/100;SH/DX/100;SH/DX/100"
                        Case 2
                            comand = "Last Spot 10m|SH/DX/100 10;SH/DX/100 10;SH/DX/100 on 10m"
                        Case 3
                            comand = "Last Spot 12m|SH/DX/100 12;SH/DX/100 12;SH/DX/100 on 12m"
                        Case 4
                            comand = "Last Spot 15m|SH/DX/100 15;SH/DX/100 15;SH/DX/100 on 15m"
                        Case 5
                            comand = "Last Spot 17m|SH/DX/100 17;SH/DX/100 17;SH/DX/100 on 17m"
                        Case 6
                            comand = "Last Spot 20m|SH/DX/100 20;SH/DX/100 20;SH/DX/100 on 20m"
                        Case 7
                            comand = "Last Spot 30m|SH/DX/100 30;SH/DX/100 30;SH/DX/100 on 30m"
                        Case 8
                            comand = "Last Spot 40m|SH/DX/100 40;SH/DX/100 40;SH/DX/100 on 40m"
                        Case 9
                            comand = "Last Spot 80m|SH/DX/100 80;SH/DX/100 80;SH/DX/100 on 80m"
                        Case 10
                            comand = "Last Spot 160m|SH/DX/100 160;SH/DX/100 160;SH/DX/100 on 160m"
                        Case 11
                            comand = "Last Spot 6m|SH/DX/100 6;SH/DX/100 6;SH/DX/100 on 6m"
                        Case 12
                            comand = "Last Spot 2m|SH/DX/100 2;SH/DX/100 2;SH/DX/100 on 2m"
                        Case 13
                            comand = "Last Spot 70cm|SH/DX/100 70;SH/DX/100 70;SH/DX/100 on 70cm"
                        Case 14
                            comand = "Last Spot SHF|SH/DX/100 SHF;SH/DX/100 SHF;SH/DX/100 on SHF"
                        Case 15
                            comand = "Last Spot LHF|SH/DX/100 LHF;SH/DX/100 LHF;SH/DX/100 on LHF"
                        Case 16
                            comand = "Last Spot VLF|SH/DX/100 VLF;SH/DX/100 VLF;SH/DX/100 on VLF"
                        Case 17
                            comand = "#|#;#;#"
                        Case 18
                            comand = "#|#;#;#"
                        Case 19
                            comand = "#|#;#;#"
                        Case 20
                            comand = "#|#;#;#"
                    End Select
                    ' Writing the default back means the next read finds the key and skips this
                    ' block.
                    ScriviFileIniBBlogger("ClusterCommands", "BTN" & numbtn, comand)
                End If

                Arr = Nothing
                Arr2 = Nothing
                ' Exactly one "|" gives two parts. Any other count creates no button and leaves
                ' this grid row blank. For example, "Last Spot 10m|SH/DX/100 10;SH/DX/100
                ' 10;SH/DX/100 on 10m" gives the label "Last Spot 10m" and one string holding all
                ' three variants.
                Arr = comand.Split("|"c)
                If Arr.Length = 2 Then
                    NewButtonCmd = New System.Windows.Forms.Button
                    NewButtonCmd.Text = Arr(0).Trim
                    NewButtonCmd.TextAlign = ContentAlignment.BottomLeft
                    NewButtonCmd.AutoSize = False
                    ' The slot number in Tag is how ButtonCmdClick finds the INI key again. The
                    ' button text is never sent.
                    NewButtonCmd.Tag = numbtn
                    NewButtonCmd.Size = New System.Drawing.Size(85, 20)
                    NewButtonCmd.Font = New Font("Tahoma", 7, FontStyle.Regular)
                    NewButtonCmd.ForeColor = System.Drawing.Color.Black
                    NewButtonCmd.BackColor = System.Drawing.Color.White
                    FlowCmd.Controls.Add(NewButtonCmd)
					' Labels are appended here and never replaced. Only BtnUpdateCmd clears
					' arrayCmd, and it then runs both setup methods, so each label ends up once
					' per panel.
					arrayCmd.Add(Arr(0).Trim)
					AddHandler NewButtonCmd.Click, AddressOf Me.ButtonCmdClick


                    With DgCmd
                        .Rows(numbtn - 1).Cells(0).Value = numbtn
                        .Rows(numbtn - 1).Cells(1).Value = NewButtonCmd.Text
                        ' If the variant part does not split into exactly three pieces, columns 2
                        ' to 4 stay empty, but the button is still created. Grid values are
                        ' trimmed.
                        Arr2 = Arr(1).Trim.Split(";"c)
                        If Arr2.Length = 3 Then
                            .Rows(numbtn - 1).Cells(2).Value = Arr2(0).Trim
                            .Rows(numbtn - 1).Cells(3).Value = Arr2(1).Trim
                            .Rows(numbtn - 1).Cells(4).Value = Arr2(2).Trim
                        End If
                    End With

                End If

            Next

            FlowCmd.Refresh()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as SettingBtnCommands1, but it fills FlowCmd2. It reads the same INI keys and
    ''' rewrites the same DgCmd rows, so both panels get identical buttons wired to ButtonCmdClick.
    ''' </summary>
    Private Sub SettingBtnCommands2()
        Try
            Dim NewButtonCmd As System.Windows.Forms.Button
            Dim numbtn As Int16 = 0
            Dim comand As String = ""
            Dim Arr As String() = Nothing
            Dim Arr2 As String() = Nothing

            If FlowCmd2.Controls.Count > 0 Then
                For Each ButtonControl As Button In FlowCmd2.Controls
                    RemoveHandler ButtonControl.Click, AddressOf ButtonCmdClick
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
                .ColumnHeadersDefaultCellStyle.BackColor = Color.Black
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersDefaultCellStyle.Font = New Font(.Font, FontStyle.Bold)

                .Rows.Clear()
                .RowCount = 20
            End With

            For numbtn = 1 To 20

                comand = LeggeFileIniBBLogger("ClusterCommands", "BTN" & numbtn)

                If comand = "" Then
                    Select Case numbtn
                        Case 1
                            comand = "Last 100 Spot|SH/DX/100;SH/DX/100;SH/DX/100"
                        Case 2
                            comand = "Last Spot 10m|SH/DX/100 10;SH/DX/100 10;SH/DX/100 on 10m"
                        Case 3
                            comand = "Last Spot 12m|SH/DX/100 12;SH/DX/100 12;SH/DX/100 on 12m"
                        Case 4
                            comand = "Last Spot 15m|SH/DX/100 15;SH/DX/100 15;SH/DX/100 on 15m"
                        Case 5
                            comand = "Last Spot 17m|SH/DX/100 17;SH/DX/100 17;SH/DX/100 on 17m"
                        Case 6
                            comand = "Last Spot 20m|SH/DX/100 20;SH/DX/100 20;SH/DX/100 on 20m"
                        Case 7
                            comand = "Last Spot 30m|SH/DX/100 30;SH/DX/100 30;SH/DX/100 on 30m"
                        Case 8
                            comand = "Last Spot 40m|SH/DX/100 40;SH/DX/100 40;SH/DX/100 on 40m"
                        Case 9
                            comand = "Last Spot 80m|SH/DX/100 80;SH/DX/100 80;SH/DX/100 on 80m"
                        Case 10
                            comand = "Last Spot 160m|SH/DX/100 160;SH/DX/100 160;SH/DX/100 on 160m"
                        Case 11
                            comand = "Last Spot 6m|SH/DX/100 6;SH/DX/100 6;SH/DX/100 on 6m"
                        Case 12
                            comand = "Last Spot 2m|SH/DX/100 2;SH/DX/100 2;SH/DX/100 on 2m"
                        Case 13
                            comand = "Last Spot 70cm|SH/DX/100 70;SH/DX/100 70;SH/DX/100 on 70cm"
                        Case 14
                            comand = "Last Spot SHF|SH/DX/100 SHF;SH/DX/100 SHF;SH/DX/100 on SHF"
                        Case 15
                            comand = "Last Spot LHF|SH/DX/100 LHF;SH/DX/100 LHF;SH/DX/100 on LHF"
                        Case 16
                            comand = "Last Spot VLF|SH/DX/100 VLF;SH/DX/100 VLF;SH/DX/100 on VLF"
                        Case 17
                            comand = "#|#;#;#"
                        Case 18
                            comand = "#|#;#;#"
                        Case 19
                            comand = "#|#;#;#"
                        Case 20
                            comand = "#|#;#;#"
                    End Select
                    ScriviFileIniBBlogger("ClusterCommands", "BTN" & numbtn, comand)
                End If

                Arr = Nothing
                Arr2 = Nothing
                Arr = comand.Split("|"c)
                If Arr.Length = 2 Then
                    NewButtonCmd = New System.Windows.Forms.Button
                    NewButtonCmd.Text = Arr(0).Trim
                    NewButtonCmd.TextAlign = ContentAlignment.BottomLeft
                    NewButtonCmd.AutoSize = False
                    NewButtonCmd.Tag = numbtn
                    NewButtonCmd.Size = New System.Drawing.Size(85, 20)
                    NewButtonCmd.Font = New Font("Tahoma", 7, FontStyle.Regular)
                    NewButtonCmd.ForeColor = System.Drawing.Color.Black
                    NewButtonCmd.BackColor = System.Drawing.Color.White
                    FlowCmd2.Controls.Add(NewButtonCmd)
					arrayCmd.Add(Arr(0).Trim)
					AddHandler NewButtonCmd.Click, AddressOf Me.ButtonCmdClick

					With DgCmd
                        .Rows(numbtn - 1).Cells(0).Value = numbtn
                        .Rows(numbtn - 1).Cells(1).Value = NewButtonCmd.Text
                        Arr2 = Arr(1).Trim.Split(";"c)
                        If Arr2.Length = 3 Then
                            .Rows(numbtn - 1).Cells(2).Value = Arr2(0).Trim
                            .Rows(numbtn - 1).Cells(3).Value = Arr2(1).Trim
                            .Rows(numbtn - 1).Cells(4).Value = Arr2(2).Trim
                        End If
                    End With

                End If

            Next

            FlowCmd2.Refresh()

        Catch ex As Exception
        End Try
    End Sub

	''' <summary>
	''' Each button's Font is saved before the control is disposed and is disposed right after.
	''' Setup gives every button its own new Font object.
	''' </summary>
	Private Sub DisposeOldButtons(ByVal OldButtons As Control())
		For Each OldButton As Control In OldButtons
			Dim OldFont As Font = OldButton.Font
			OldButton.Dispose()
			OldFont.Dispose()
		Next
	End Sub

	''' <summary>
	''' Does nothing unless Connesso is True. It re-reads the INI entry through the button's Tag
	''' rather than using the grid, so grid edits not yet saved by BtnUpdateCmd have no effect here.
	''' </summary>
	Private Sub ButtonCmdClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Connesso = False Then Exit Sub
            Dim ClickButton As System.Windows.Forms.Button
            ClickButton = CType(sender, Button)
			Dim Arr As String() = Nothing
			Dim Comando As String = "", Stringa As String = ""

			' The other views are reset, and vistaSHSPOT is set and TextShSpot cleared before the
			' command goes out.
			AnnullaViste()
			vistaSHSPOT = True
			TextShSpot.Clear()

			Stringa = LeggeFileIniBBLogger("ClusterCommands", "BTN" & ClickButton.Tag)
			If Stringa <> "" Then
				If Stringa.Contains("|") Then
					' Only the text after the first "|" is kept, so the label plays no part in
					' what is sent.
					Stringa = Stringa.Substring(Stringa.IndexOf("|") + 1)
					Arr = Stringa.Split(";"c)
					' Exactly three variants are required, or nothing is sent. These parts are not
					' trimmed, so spaces around ";" in the INI value go out as they are.
					If Arr.Length = 3 Then
						' For BTN2's default, a DXNET node gets Arr(0) "SH/DX/100 10" and an
						' ARCLUSTER node gets Arr(1) "SH/DX/100 10". Any other type, including an
						' empty one, gets Arr(2) "SH/DX/100 on 10m".
						If CurrentNodePacket.typeN = "DXNET" Then
							Comando = Arr(0)
						ElseIf CurrentNodePacket.typeN = "ARCLUSTER" Then
							Comando = Arr(1)
						Else
							Comando = Arr(2)
						End If

						InvioComandi(Comando)

					End If
				End If
			End If


        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Each grid row is saved as "col1|col2;col3;col4". In VB an empty cell (Nothing) joins as
    ''' empty text, so a blank row is stored as "|;;". That value is not empty, so the default is
    ''' not restored on rebuild, and the rebuild creates a button with an empty label.
    ''' </summary>
    Private Sub BtnUpdateCmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnUpdateCmd.Click
        Try
            Dim Stringa As String = ""
            Dim numbtn As Int16 = 1

            arrayCmd.Clear()

            While numbtn <= 20
                Stringa = DgCmd.Rows(numbtn - 1).Cells(1).Value & "|"
                Stringa = Stringa & (DgCmd.Rows(numbtn - 1).Cells(2).Value & ";")
                Stringa = Stringa & (DgCmd.Rows(numbtn - 1).Cells(3).Value & ";")
                Stringa = Stringa & DgCmd.Rows(numbtn - 1).Cells(4).Value
                ScriviFileIniBBlogger("ClusterCommands", "BTN" & numbtn, Stringa)
                numbtn = numbtn + 1
            End While

            ' Both rebuilds run after all twenty writes, so they read the new values. arrayCmd was
            ' cleared above, so it gets refilled from scratch.
            SettingBtnCommands1()
            SettingBtnCommands2()


        Catch ex As Exception
        End Try
    End Sub

#Region "WWW"

    ''' <summary>
    ''' Skips when not connected or when no satellite name is entered. The output is routed to the
    ''' WWV view, which is cleared first.
    ''' </summary>
    Private Sub ToolSat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolSat.Click
        Try
            If Connesso = False Or CmbSat.Text = "" Then Exit Sub
			TextWWV.Clear()

			AnnullaViste()
			vistaWWV = True

			InvioComandi("SH/SAT " & CmbSat.Text)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The WWV and WCY handlers all follow the same order: clear TextWWV, call AnnullaViste, set
    ''' vistaWWV, then send. Only the command and count differ.
    ''' </summary>
    Private Sub ToolLAST10WWV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolLAST10WWV.Click
        Try
            If Connesso = False Then Exit Sub
			TextWWV.Clear()

			AnnullaViste()
			vistaWWV = True

			InvioComandi("SH/WWV 10")

        Catch ex As Exception
        End Try
    End Sub
    Private Sub ToolLAST100WWV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolLAST100WWV.Click
        Try
            If Connesso = False Then Exit Sub
			TextWWV.Clear()

			AnnullaViste()
			vistaWWV = True
			InvioComandi("SH/WWV 100")

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' WCY output shares TextWWV and the vistaWWV flag with the WWV commands.
    ''' </summary>
    Private Sub ToolLAST10WCY_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolLAST10WCY.Click
        Try
            If Connesso = False Then Exit Sub
			TextWWV.Clear()

			AnnullaViste()
			vistaWWV = True
			InvioComandi("SH/WCY 10")

        Catch ex As Exception
        End Try
    End Sub
    Private Sub ToolLAST100WCY_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolLAST100WCY.Click
        Try
            If Connesso = False Then Exit Sub
			TextWWV.Clear()

			AnnullaViste()
			vistaWWV = True

			InvioComandi("SH/WCY 100")

        Catch ex As Exception
        End Try
    End Sub

    'View WWV Info
    Private Sub Reception_WWV(ByVal szInfo As String)
        Try

			' Empty chunks are dropped, and so is any chunk containing "SH/". Accepted text is
			' appended with no separator added, so line breaks must come from the received text
			' itself.
			If szInfo = "" Or szInfo.Contains("SH/") Then Exit Sub

			Dim Info As String = ""

			Info = szInfo

			TextWWV.Text &= Info

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hands the clicked link text to ApriCollegamento.
    ''' </summary>
    Private Sub TextWWV_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs)
        Try
            ApriCollegamento(e.LinkText)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ApriCollegamento(ByVal link As String)
        Dim indirizzo As Uri = Nothing
        If link Is Nothing Then Exit Sub
        If link.StartsWith("www.", StringComparison.OrdinalIgnoreCase) Then link = "http://" & link
        If Uri.TryCreate(link, UriKind.Absolute, indirizzo) AndAlso
            (indirizzo.Scheme = Uri.UriSchemeHttp OrElse indirizzo.Scheme = Uri.UriSchemeHttps OrElse
             indirizzo.Scheme = Uri.UriSchemeFtp OrElse indirizzo.Scheme = Uri.UriSchemeMailto) Then
            System.Diagnostics.Process.Start(indirizzo.AbsoluteUri)
        End If
    End Sub

    Private Sub ToolGREYLINE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolGREYLINE.Click
        ' Raises gotweb with a URL and a title. What is shown depends on the subscriber to gotweb.
        RaiseEvent gotweb("http://www.fourmilab.ch/cgi-bin/uncgi/Earth/action?opt=-p", "GREY LINE")
    End Sub

    Private Sub ToolProp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolProp.Click
        RaiseEvent gotweb("http://www.hamqsl.com/solar101vhf.php", "PROPAGATION")

    End Sub

#End Region

    ''' <summary>
    ''' The signature fits a System.Timers Elapsed handler. Stopping the timer first stops new ticks
    ''' from starting while the WaitToComplete playback blocks this method. If the Sounds folder
    ''' under the startup path does not exist, nothing plays and ListAnnunci is left as it is.
    ''' </summary>
    Private Sub Announce(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' notifica gli annunci letti presenti all'inteno del pacchetto

        TimerAnnunci.[Stop]()
        Dim SoundDir As String = Application.StartupPath + "\Sounds"
        Dim SoundANN As String = String.Empty

		If IO.Directory.Exists(SoundDir) Then

			Try
				' When beeping is enabled and at least one announcement is queued, spot.wav plays
				' once before the queued items.
				If CheckBeep.Checked And ListAnnunci.Count > 0 Then
					Dim SOUND As String = SoundDir & "\spot.wav"
					If IO.File.Exists(SOUND) = True Then
						My.Computer.Audio.Play(SOUND, AudioPlayMode.WaitToComplete)
					End If
				End If

				For Each Annun As String In ListAnnunci

					If CheckSpeech.Checked = True Then

						' Spells the announcement one character at a time from per-character WAV
						' files, with "/" mapped to slash.wav. For "AB/1" it plays A.wav, B.wav,
						' slash.wav and 1.wav. Characters without a matching file are skipped
						' silently.
						For i As Int16 = 0 To Annun.Length - 1
							If Annun.Substring(i, 1) = "/" Then
								SoundANN = SoundDir & "\slash.wav"
							Else
								SoundANN = SoundDir & "\" & Annun.Substring(i, 1) & ".wav"
							End If
							If IO.File.Exists(SoundANN) = True Then My.Computer.Audio.Play(SoundANN, AudioPlayMode.WaitToComplete)
						Next

					End If

					ListAnnunci.Remove(Annun)
					' Pauses one second after each announcement, on the thread running this
					' handler.
					Threading.Thread.Sleep(1000)
				Next
			Catch ex As Exception
			End Try

		End If

        TimerAnnunci.Start()
    End Sub

    'View ANN Info
    Private Sub Reception_ANN(ByVal szInfo As String)
        Try

			' Uses the same filter as Reception_WWV: empty chunks and any chunk containing "SH/"
			' are dropped.
			If szInfo = "" Or szInfo.Contains("SH/") Then Exit Sub

			Dim Info As String = ""

			' "@" characters become spaces before the text is appended to TexANN.
			Info = szInfo.Replace("@", " ")

			TexANN.Text &= Info

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' The ANN list handlers differ only in count (10, 100, 500, 1000). Each one clears TexANN,
    ''' switches TabAnnounce to TabListAnn so the list is visible, sets vistaANN and then sends.
    ''' </summary>
    Private Sub ToolANN10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolANN10.Click
        Try
            If Connesso = False Then Exit Sub
			TexANN.Clear()

			AnnullaViste()
			TabAnnounce.SelectedTab = TabListAnn
			vistaANN = True
			InvioComandi("SH/ANN 10")


        Catch ex As Exception
        End Try
    End Sub

    Private Sub ToolANN100_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolANN100.Click
        Try
            If Connesso = False Then Exit Sub
			TexANN.Clear()

			AnnullaViste()
			TabAnnounce.SelectedTab = TabListAnn
			vistaANN = True
			InvioComandi("SH/ANN 100")


        Catch ex As Exception
        End Try
    End Sub

    Private Sub ToolANN1000_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolANN1000.Click
        Try
            If Connesso = False Then Exit Sub
			TexANN.Clear()

			AnnullaViste()
			TabAnnounce.SelectedTab = TabListAnn
			vistaANN = True
			InvioComandi("SH/ANN 1000")


        Catch ex As Exception
        End Try
    End Sub

    Private Sub ToolANN500_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolANN500.Click
        Try
            If Connesso = False Then Exit Sub
			TexANN.Clear()

			AnnullaViste()
			TabAnnounce.SelectedTab = TabListAnn
			vistaANN = True
			InvioComandi("SH/ANN 500")


        Catch ex As Exception
        End Try
    End Sub

    ' send announce
    Private Sub BtnSendAnn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSendAnn.Click
        Try
            If Connesso = False Then Exit Sub
            ' Nothing is sent when disconnected or when the announcement text is empty.
            If TextNewAnn.Text = "" Then Exit Sub

			AnnullaViste()
			vistaANN = True

			Dim Stringa As String = ""

			' OptAnnToAll selects "ANN/FULL" instead of plain "ANN". The typed text follows after
			' one space.
			If OptAnnToAll.Checked Then
				Stringa = "ANN/FULL " & TextNewAnn.Text
			Else
				Stringa = "ANN " & TextNewAnn.Text
			End If

			InvioComandi(Stringa)

			' The box is cleared only after InvioComandi returns. If it throws, the catch skips
			' this line and the text stays for a retry.
			TextNewAnn.Text = ""
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends links clicked in the announcement list through the same scheme filter as the WWV view.
    ''' </summary>
    Private Sub TexANN_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles TexANN.LinkClicked
        Try
            ApriCollegamento(e.LinkText)
        Catch ex As Exception
        End Try
    End Sub

    ' notifica le DIR presenti all'inteno del pacchetto
    Private Sub Reception_DIR(ByVal szInfo As String)
        ' Parses a DIR listing into rows of ListDIR. Rows are appended, and the list is not
        ' cleared here.
        Try
            If szInfo = "" Then Exit Sub

            Dim info As String = ""
            Dim infodx As String() = Nothing
            Dim referer As String() = Nothing
            Dim referdx As String = ""
            Dim itemDir As System.Windows.Forms.ListViewItem = Nothing

            info = szInfo

            ' Splitting is on carriage return only. A line feed left at the start of the next
            ' piece is removed by Trim before the tokens are split.
            infodx = info.Split(ControlChars.Cr)

            Dim i As Integer
            For i = 0 To infodx.Length - 1
                referer = Nothing
                referdx = ""
                ' Tokens are split on single spaces, with empty entries removed, so runs of spaces
                ' count as one separator.
                referer = infodx(i).Trim.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
                ' A row needs at least six tokens, or seven when the second token is "p", so that
                ' the five fixed fields always exist.
                If referer.Length >= 6 AndAlso (referer(1) <> "p" OrElse referer.Length >= 7) Then
                    ' Val reads only a leading number, so header or text lines whose first token
                    ' is not a positive number are skipped. "12" gives 12; "abc" gives 0 and the
                    ' line is skipped.
                    If Val(referer(0)) > 0 Then
                        itemDir = New System.Windows.Forms.ListViewItem
                        itemDir.Text = Val(referer(0))
                        itemDir.Tag = Val(referer(0))
                        ' The "p" marker is dropped and tokens 2 to 6 become the five subitems.
                        ' Otherwise tokens 1 to 5 are used. For "12 p A B C D E x y", the item is
                        ' 12 with subitems A to E, and the last column is "x y " with a trailing
                        ' space.
                        If referer(1) = "p" Then
                            itemDir.SubItems.Add(referer(2))
                            itemDir.SubItems.Add(referer(3))
                            itemDir.SubItems.Add(referer(4))
                            itemDir.SubItems.Add(referer(5))
                            itemDir.SubItems.Add(referer(6))
                            Dim k As Integer
                            For k = 7 To referer.Length - 1
                                referdx = referdx & referer(k) & " "
                            Next
                        Else
                            itemDir.SubItems.Add(referer(1))
                            itemDir.SubItems.Add(referer(2))
                            itemDir.SubItems.Add(referer(3))
                            itemDir.SubItems.Add(referer(4))
                            itemDir.SubItems.Add(referer(5))
                            Dim k As Integer
                            For k = 6 To referer.Length - 1
                                referdx = referdx & referer(k) & " "
                            Next
                        End If
                        ' The remaining tokens, joined by spaces, always form the last column. It
                        ' is empty when nothing follows the five fields.
                        itemDir.SubItems.Add(referdx)
                        Me.ListDIR.Items.Add(itemDir)
                    End If
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub

End Class
