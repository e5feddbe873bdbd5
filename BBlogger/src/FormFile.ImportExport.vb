' Runs the import and export tab of FormFile by sending each button click to a routine chosen by
' the selected index of CmbFileImport or CmbEsport. On import, the handler checks the file
' extension and can open the file picker once. The chosen routine asks for confirmation, passes
' TextPathImport.Text to a BBL import or credit method, sets LogToReload, and restores the cursor
' and TabControl1. On export, picking a format fills CmbFilterExport, and its selection sets the
' shared OpzioneEsport field. BtnExportAdif_Click passes that field, an optional date filter and
' nVista to the matching BBL export method. The last folders used are kept in the ini file through
' LeggeFileIniBBLogger and ScriviFileIniBBlogger.
Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Import choice 2. The confirmation shows only the file-name part, which Dir returns for an
    ''' existing file; Dir returns an empty string when no file is found. After a Yes, ListImport is
    ''' cleared and the path goes to BBL.ImportAdifLOTW. LogToReload is set only when that call
    ''' returns without throwing. A No answer leaves it unchanged.
    ''' </summary>
    Private Sub ImportaFileADIloTw()
        Try
            Dim FileName As String = TextPathImport.Text
            If MsgBox(BBL.GetResource("Msg3importadif") & " -> " & Dir(FileName, FileAttribute.Normal), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ListImport.Items.Clear()
                BBL.ImportAdifLOTW(FileName)
                LogToReload = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' This runs after the Try block, so the cursor is reset and the tabs are re-enabled even
        ' when the import throws. The Catch shows the error message.
        Me.Cursor = Cursors.Default
        TabControl1.Enabled = True
    End Sub

    ''' <summary>
    ''' Import choice 8. This is the same confirm, clear and import sequence as ImportaFileADIloTw,
    ''' but the path goes to BBL.ImportAdifGrantedLOTW.
    ''' </summary>
    Private Sub ImportaFileADIGrantedloTw()
        Try
            Dim FileName As String = TextPathImport.Text
            If MsgBox(BBL.GetResource("Msg3importadif") & " -> " & Dir(FileName, FileAttribute.Normal), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ListImport.Items.Clear()
                BBL.ImportAdifGrantedLOTW(FileName)
                LogToReload = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Me.Cursor = Cursors.Default
        TabControl1.Enabled = True
    End Sub

    ''' <summary>
    ''' Import choice 1. This imports an eQSL ADIF file and can then go straight on to the
    ''' card-image import for the same file.
    ''' </summary>
    Private Sub ImportaFileADIeqsl()
        Try
            Dim FileName As String = TextPathImport.Text
            If MsgBox(BBL.GetResource("Msg3importadif") & " -> " & Dir(FileName, FileAttribute.Normal), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ListImport.Items.Clear()
                ' The returned count decides whether the follow-up image prompt is offered.
                Dim nImported As Integer = BBL.ImportAdifEQSL(FileName)
                ' And and AndAlso have equal precedence and are read left to right. The log-name
                ' match and the positive count are therefore combined first, and the second MsgBox
                ' appears only when both are true.
                If VistaLogOM.LOGNAME = nVista.LOGNAME And nImported > 0 AndAlso MsgBox(BBL.GetResource("String195") & " -> eQsl Card", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' Setting the index raises CmbFileImport_SelectedIndexChanged, which shows
                    ' DelayeQsl. It must happen before ImportaFileADIeqslImage, which reads
                    ' DelayeQsl.Value and reuses the unchanged TextPathImport path.
                    CmbFileImport.SelectedIndex = 5
                    ImportaFileADIeqslImage()
                End If
                LogToReload = True
            End If
        Catch ex As Exception
            ' Unlike the LoTW routines, this one also marks the log for reload when the import
            ' throws.
            LogToReload = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Me.Cursor = Cursors.Default
        TabControl1.Enabled = True
    End Sub

    ''' <summary>
    ''' Import choice 5. This downloads card images for the records in an eQSL ADIF file, pausing
    ''' between images by the delay set in DelayeQsl.
    ''' </summary>
    Private Sub ImportaFileADIeqslImage()
        Try
            Dim FileName As String = TextPathImport.Text
            ' The delay is converted from seconds to milliseconds, so 2.5 gives 2500. CShort
            ' throws OverflowException for any result above 32767, such as 40 seconds giving
            ' 40000. That exception falls into the empty Catch below, so no import runs and no
            ' message is shown.
            Dim Delay As Short = CShort(DelayeQsl.Value * 1000)
            If MsgBox(BBL.GetResource("Msg1importadif") & " (" & CStr(DelayeQsl.Value) & " Sec. x Image)" & vbCrLf & BBL.GetResource("Msg3importadif") & " -> " & Dir(FileName, FileAttribute.Normal), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ListImport.Items.Clear()
                BBL.ImportImageFromAdifEQSL(FileName, Delay)
            End If
        Catch ex As Exception
        End Try
        Me.Cursor = Cursors.Default
        TabControl1.Enabled = True
    End Sub

    ''' <summary>
    ''' Handles choices 3, 4, 6 and 7. The tipo text selects which BBL credit method reads the file.
    ''' ListCredit is passed to that method and read afterwards, so whatever entries it holds after
    ''' the call are both counted in the message and written out. An unknown tipo runs none of the
    ''' branches and leaves ListCredit empty.
    ''' </summary>
    Private Sub ImportaFileCredit(ByVal tipo As String)
        Dim NomeFile As String
        Dim ShowFile As Boolean
        Dim ListCredit As ArrayList
        Dim PathFile As String
        Try
            Dim Msg As String = BBL.GetResource("String195") & " > " & TextPathImport.Text
            ' NomeFile starts empty and ShowFile starts true. The WWFF branch can clear ShowFile
            ' to stop the results being written and opened.
            NomeFile = ""
            ShowFile = True
            If MsgBox(Msg, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ListImport.Items.Clear()
                ListCredit = New ArrayList
                If tipo = "DAI" Then
                    ' The name carries day, month, year, hour and minute. Two runs of the same
                    ' kind within one minute therefore produce the same file name.
                    NomeFile = "Confirmed_DAI_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"
                    BBL.SetCreditDAIInLog(TextPathImport.Text, ListCredit, NomeFile)
                    MsgBox(BBL.GetResource("Str_accreditate") & " " & CStr(ListCredit.Count) & " ref. DAI", MsgBoxStyle.Information)
                ElseIf tipo = "DCI" Then
                    NomeFile = "Confirmed_DCI_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"
                    BBL.SetCreditDCIInLog(TextPathImport.Text, ListCredit, NomeFile)
                    MsgBox(BBL.GetResource("Str_accreditate") & " " & CStr(ListCredit.Count) & " ref. DCI", MsgBoxStyle.Information)
                ElseIf tipo = "WWFF" Then
                    ' The WWFF and WCA branches run only when IsMicrosoftOfficeInstalled returns
                    ' true. Otherwise String211 is shown, ListCredit stays empty and the writing
                    ' block below is skipped.
                    If IsMicrosoftOfficeInstalled() Then
                        NomeFile = "Confirmed_WWFF_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"
                        BBL.SetCreditWFFInLog(TextPathImport.Text, ListCredit, NomeFile)
                        If ListCredit.Count > 0 Then
                            ' A first entry equal to "cvf" is treated as a signal rather than a
                            ' credited item. The String233 error is shown and nothing is written
                            ' or opened.
                            If ListCredit(0) = "cvf" Then
                                ShowFile = False
                                MsgBox(BBL.GetResource("String233"), MsgBoxStyle.Critical)
                                ' This moves the user to the fifth tab, at index 4, after that
                                ' error.
                                TabControl1.SelectedIndex = 4
                            Else
                                MsgBox(BBL.GetResource("Str_accreditate") & " " & CStr(ListCredit.Count) & " ref. WWFF", MsgBoxStyle.Information)
                            End If
                        Else
                            MsgBox(BBL.GetResource("Str_accreditate") & " " & CStr(ListCredit.Count) & " ref. WWFF", MsgBoxStyle.Information)
                        End If
                    Else
                        MsgBox(BBL.GetResource("String211"), MsgBoxStyle.Information)
                    End If
                ElseIf tipo = "WCA" Then
                    If IsMicrosoftOfficeInstalled() Then
                        NomeFile = "Confirmed_WCA_" & Now.ToString("ddMMyyyy_HHmm") & ".txt"
                        BBL.SetCreditWCAInLog(TextPathImport.Text, ListCredit, NomeFile)
                        MsgBox(BBL.GetResource("Str_accreditate") & " " & CStr(ListCredit.Count) & " ref. WCA", MsgBoxStyle.Information)
                    Else
                        MsgBox(BBL.GetResource("String211"), MsgBoxStyle.Information)
                    End If
                End If
                ' Each credited entry goes through WriteConfirmedImported under the same NomeFile.
                ' Below, the file is then looked for under QSO_Credited in the startup folder.
                If ListCredit.Count > 0 And ShowFile Then
                    For Each Item As Object In ListCredit
                        WriteConfirmedImported(CStr(Item), NomeFile, False, False)
                    Next
                    PathFile = Application.StartupPath & "\QSO_Credited\" & NomeFile
                    If File.Exists(PathFile) Then
                        ' Process.Start with a file path opens it in the program the system
                        ' associates with .txt.
                        Process.Start(PathFile)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Me.Cursor = Cursors.Default
        TabControl1.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows only the options that apply to the chosen import kind. The ADIF check boxes and
    ''' Auto/Manual options appear for choice 0, the delay controls for choice 5 and LinkWca for
    ''' choice 7. Every other listed choice hides them all.
    ''' </summary>
    Private Sub CmbFileImport_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFileImport.SelectedIndexChanged
        ' LinkWca is hidden first so that only case 7 turns it back on. For an index outside 0 to
        ' 8, the other controls keep whatever visibility they last had.
        LinkWca.Visible = False
        Select Case CmbFileImport.SelectedIndex
            Case 0
                CheckQsls.Visible = True
                CheckQslr.Visible = True
                CheckComment.Visible = True
                OptAuto.Visible = True
                OptManual.Visible = True
                LblDelayeQsl.Visible = False
                DelayeQsl.Visible = False
            ' Choices 1 to 4, 6 and 8 have identical bodies: they hide every optional control.
            Case 1, 2
                CheckQsls.Visible = False
                CheckQslr.Visible = False
                CheckComment.Visible = False
                OptAuto.Visible = False
                OptManual.Visible = False
                LblDelayeQsl.Visible = False
                DelayeQsl.Visible = False
            Case 3, 4
                CheckQsls.Visible = False
                CheckQslr.Visible = False
                CheckComment.Visible = False
                OptAuto.Visible = False
                OptManual.Visible = False
                LblDelayeQsl.Visible = False
                DelayeQsl.Visible = False
            ' The delay controls show only here, because ImportaFileADIeqslImage is the only
            ' routine that reads DelayeQsl.
            Case 5
                CheckQsls.Visible = False
                CheckQslr.Visible = False
                CheckComment.Visible = False
                OptAuto.Visible = False
                OptManual.Visible = False
                LblDelayeQsl.Visible = True
                DelayeQsl.Visible = True
            Case 6
                CheckQsls.Visible = False
                CheckQslr.Visible = False
                CheckComment.Visible = False
                OptAuto.Visible = False
                OptManual.Visible = False
                LblDelayeQsl.Visible = False
                DelayeQsl.Visible = False
            Case 7
                LinkWca.Visible = True
                CheckQsls.Visible = False
                CheckQslr.Visible = False
                CheckComment.Visible = False
                OptAuto.Visible = False
                OptManual.Visible = False
                LblDelayeQsl.Visible = False
                DelayeQsl.Visible = False
            Case 8
                CheckQsls.Visible = False
                CheckQslr.Visible = False
                CheckComment.Visible = False
                OptAuto.Visible = False
                OptManual.Visible = False
                LblDelayeQsl.Visible = False
                DelayeQsl.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Maps each import choice to a required extension and a routine. Choices 0, 1, 2, 5 and 8 need
    ''' .adi (choice 0 also accepts .adif), choices 3 and 4 need .txt, and choices 6 and 7 need
    ''' .csv. A wrong extension opens the file picker once and rechecks. If the path is still wrong,
    ''' the click ends without importing.
    ''' </summary>
    Private Sub BtnImportAdif_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnImportAdif.Click
        ' Rows left over from a previous run are cleared before any check, so they go even if the
        ' click ends early.
        DgNotImported.Rows.Clear()
        Select Case CmbFileImport.SelectedIndex
            Case 0
                ' The test is case-insensitive because it runs on the lower-cased path. For
                ' example, "LOG.ADIF" passes.
                If Not TextPathImport.Text.ToLower.EndsWith(".adi") And Not TextPathImport.Text.ToLower.EndsWith(".adif") Then
                    MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                    PathFileImport()
                    If Not TextPathImport.Text.ToLower.EndsWith(".adi") And Not TextPathImport.Text.ToLower.EndsWith(".adif") Then
                        Exit Sub
                    End If
                End If
                ' The tabs are disabled so that nothing else starts while the import runs. The
                ' routines called below re-enable them on their own.
                TabControl1.Enabled = False
                ImportaFileADIF()
            Case 1
                If Not TextPathImport.Text.ToLower.EndsWith(".adi") Then
                    MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                    PathFileImport()
                    If Not TextPathImport.Text.ToLower.EndsWith(".adi") Then
                        Exit Sub
                    End If
                End If
                TabControl1.Enabled = False
                ImportaFileADIeqsl()
            Case 2
                If Not TextPathImport.Text.ToLower.EndsWith(".adi") Then
                    MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                    PathFileImport()
                    If Not TextPathImport.Text.ToLower.EndsWith(".adi") Then
                        Exit Sub
                    End If
                End If
                TabControl1.Enabled = False
                ImportaFileADIloTw()
            Case 3
                If Not TextPathImport.Text.ToLower.EndsWith(".txt") Then
                    MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                    PathFileImport()
                    If Not TextPathImport.Text.ToLower.EndsWith(".txt") Then
                        Exit Sub
                    End If
                End If
                TabControl1.Enabled = False
                ImportaFileCredit("DAI")
            Case 4
                If Not TextPathImport.Text.ToLower.EndsWith(".txt") Then
                    MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                    PathFileImport()
                    If Not TextPathImport.Text.ToLower.EndsWith(".txt") Then
                        Exit Sub
                    End If
                End If
                TabControl1.Enabled = False
                ImportaFileCredit("DCI")
            Case 5
                If Not TextPathImport.Text.ToLower.EndsWith(".adi") Then
                    MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                    PathFileImport()
                    If Not TextPathImport.Text.ToLower.EndsWith(".adi") Then
                        Exit Sub
                    End If
                End If
                TabControl1.Enabled = False
                ImportaFileADIeqslImage()
            Case 6
                If Not TextPathImport.Text.ToLower.EndsWith(".csv") Then
                    MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                    PathFileImport()
                    If Not TextPathImport.Text.ToLower.EndsWith(".csv") Then
                        Exit Sub
                    End If
                End If
                TabControl1.Enabled = False
                ImportaFileCredit("WWFF")
            Case 7
                If Not TextPathImport.Text.ToLower.EndsWith(".csv") Then
                    MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                    PathFileImport()
                    If Not TextPathImport.Text.ToLower.EndsWith(".csv") Then
                        Exit Sub
                    End If
                End If
                TabControl1.Enabled = False
                ImportaFileCredit("WCA")
            Case 8
                If Not TextPathImport.Text.ToLower.EndsWith(".adi") Then
                    MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                    PathFileImport()
                    If Not TextPathImport.Text.ToLower.EndsWith(".adi") Then
                        Exit Sub
                    End If
                End If
                TabControl1.Enabled = False
                ImportaFileADIGrantedloTw()
        End Select
        ' This re-enables the tabs after whichever routine ran. It also covers an index that
        ' matched no case.
        TabControl1.Enabled = True
    End Sub

    Private Sub BtnPathFileImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPathFileImport.Click
        PathFileImport()
    End Sub

    ''' <summary>
    ''' Opens a file picker starting in the last folder stored in the ini file. The picker's filter
    ''' depends on the import choice. A chosen file is written into TextPathImport and its folder is
    ''' saved back to the ini file.
    ''' </summary>
    Private Sub PathFileImport()
        Try
            Dim OpenFile As New OpenFileDialog
            Dim LastPath As String = LeggeFileIniBBLogger("MainConfiguration", "LastFilePath")
            ' An empty or no-longer-existing stored folder falls back to the root of drive C.
            If LastPath = "" Then
                OpenFile.InitialDirectory = "c:\"
            ElseIf Not Directory.Exists(LastPath) Then
                OpenFile.InitialDirectory = "c:\"
            Else
                OpenFile.InitialDirectory = LastPath
            End If
            ' Choices 2 and 8 share the LoTW filter. An index outside 0 to 8 sets no filter, so
            ' all files are listed.
            Select Case CmbFileImport.SelectedIndex
                Case 0
                    OpenFile.Filter = "File ADIF Log (*.adi, *.adif)|*.adi;*.adif;"
                Case 1
                    OpenFile.Filter = "File ADIF eQSL (*.adi)|*.adi"
                Case 2, 8
                    OpenFile.Filter = "File ADIF Report LoTW (*.adi)|*.adi"
                Case 3
                    OpenFile.Filter = "File Credit DAI (*.txt)|*.txt"
                Case 4
                    OpenFile.Filter = "File Credit DCI (*.txt)|*.txt"
                Case 5
                    OpenFile.Filter = "File ADIF eQSL Image (*.adi)|*.adi"
                Case 6
                    OpenFile.Filter = "File Excel WWFF (*.csv)|*.csv"
                Case 7
                    OpenFile.Filter = "File Excel WCA (*.csv)|*.csv"
            End Select
            If OpenFile.ShowDialog(Me) = DialogResult.OK Then
                ' Removing the Dir file name leaves the folder with its trailing backslash. For
                ' example, "C:\logs\my.adi" becomes "C:\logs\".
                LastPath = OpenFile.FileName.Replace(Dir(OpenFile.FileName, FileAttribute.Normal), "")
                TextPathImport.Text = OpenFile.FileName
                ScriviFileIniBBlogger("MainConfiguration", "LastFilePath", LastPath)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills CmbFilterExport with a "not sent" entry for the chosen export target followed by "ALL
    ''' QSOs". CmbField and CheckAward show only for generic ADIF, and the eQSL comment box shows
    ''' only for eQSL.
    ''' </summary>
    Private Sub CmbEsport_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbEsport.SelectedIndexChanged
        CmbFilterExport.Items.Clear()
        TextEqslComment.Visible = False
        LblEqsl.Visible = False
        Select Case CmbEsport.SelectedIndex
            Case 0
                CmbField.Visible = True
                CheckAward.Visible = True
                CmbFilterExport.Items.Add("QSL NOT SENT")
                CmbFilterExport.Items.Add("ALL QSOs")
            Case 1
                CmbField.Visible = False
                TextEqslComment.Visible = True
                LblEqsl.Visible = True
                CheckAward.Visible = False
                CmbFilterExport.Items.Add("EQSL NOT SENT")
                CmbFilterExport.Items.Add("ALL QSOs")
            Case 2
                CmbField.Visible = False
                CheckAward.Visible = False
                CmbFilterExport.Items.Add("LoTW NOT SENT")
                CmbFilterExport.Items.Add("ALL QSOs")
            Case 3, 4, 5
                CmbField.Visible = False
                CheckAward.Visible = False
                ' Choices 3 to 5 are told apart by the item text rather than the position.
                ' Contains is case-sensitive, so the item wording must keep "HrdLog", "QrzLog" or
                ' "ClubLog" exactly.
                If CmbEsport.SelectedItem.ToString.Contains("HrdLog") Then
                    CmbFilterExport.Items.Add("HRDLOG NOT SENT")
                    CmbFilterExport.Items.Add("ALL QSOs")
                ElseIf CmbEsport.SelectedItem.ToString.Contains("QrzLog") Then
                    CmbFilterExport.Items.Add("QRZLOG NOT SENT")
                    CmbFilterExport.Items.Add("ALL QSOs")
                ElseIf CmbEsport.SelectedItem.ToString.Contains("ClubLog") Then
                    CmbFilterExport.Items.Add("CLUBLOG NOT SENT")
                    CmbFilterExport.Items.Add("ALL QSOs")
                End If
        End Select
        ' Selecting the first item raises CmbFilterExport_SelectedIndexChanged, which sets
        ' OpzioneEsport to the "not sent" option for the new target. When no items were added, as
        ' for choice 6, OpzioneEsport keeps its previous value.
        If CmbFilterExport.Items.Count > 0 Then
            CmbFilterExport.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Turns the two-entry filter into the OpzioneEsport value that BtnExportAdif_Click passes to
    ''' the BBL export methods. Entry 0 depends on the export target, while entry 1 is ALLQSO for
    ''' every target.
    ''' </summary>
    Private Sub CmbFilterExport_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFilterExport.SelectedIndexChanged
        Dim FilterIndex As Integer = CmbFilterExport.SelectedIndex
        Select Case FilterIndex
            Case 0
                ' For choices 3 to 5, the same text tests as in CmbEsport_SelectedIndexChanged
                ' pick the service.
                Select Case CmbEsport.SelectedIndex
                    Case 0
                        OpzioneEsport = ClassBBlogger.EsportAdif.QSL_NOT_SENT
                    Case 1
                        OpzioneEsport = ClassBBlogger.EsportAdif.EQSL_NOT_SENT
                    Case 2
                        OpzioneEsport = ClassBBlogger.EsportAdif.LOTW_NOT_SENT
                    Case 3, 4, 5
                        If CmbEsport.SelectedItem.ToString.Contains("HrdLog") Then
                            OpzioneEsport = ClassBBlogger.EsportAdif.HRDLOG_NOT_SENT
                        ElseIf CmbEsport.SelectedItem.ToString.Contains("QrzLog") Then
                            OpzioneEsport = ClassBBlogger.EsportAdif.QRZLOG_NOT_SEND
                        ElseIf CmbEsport.SelectedItem.ToString.Contains("ClubLog") Then
                            OpzioneEsport = ClassBBlogger.EsportAdif.CLUBLOG_NOT_SEND
                        End If
                End Select
            Case 1
                OpzioneEsport = ClassBBlogger.EsportAdif.ALLQSO
        End Select
    End Sub

    ''' <summary>
    ''' Checks the target path, builds an optional date filter and calls the BBL export method for
    ''' the chosen target. It then stores the parent folder of the exported file in the ini file and
    ''' in TextPathExport.
    ''' </summary>
    Private Sub BtnExportAdif_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExportAdif.Click
        Try
            ' For choices 0 to 5 the path must end in .adi. Otherwise the save dialog opens and
            ' the click ends, so the user must press export again.
            If CmbEsport.SelectedIndex < 6 Then
                If Not TextPathExport.Text.ToLower.EndsWith(".adi") Then
                    MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                    PathFileExportAdi()
                    Exit Sub
                End If
            ElseIf CmbEsport.SelectedIndex = 6 Then
                ' Choice 6 needs the activator report sheet file name, as .xls when
                ' BBL.OptDocuments is MS and as .ods when it is OOP.
                If BBL.OptDocuments = ClassBBlogger.DOCUMENTI.MS Then
                    If Not TextPathExport.Text.ToLower.EndsWith("whsa_activator_report_sheet.xls") Then
                        MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                        PathFileExportExcel()
                        Exit Sub
                    End If
                ElseIf BBL.OptDocuments = ClassBBlogger.DOCUMENTI.OOP Then
                    If Not TextPathExport.Text.ToLower.EndsWith("whsa_activator_report_sheet.ods") Then
                        MsgBox(BBL.GetResource("MsgNoFileName"), MsgBoxStyle.Exclamation)
                        PathFileExportCalc()
                        Exit Sub
                    End If
                Else
                    ' When neither document option is set, String211 is shown and the method
                    ' carries on to the export steps below.
                    MsgBox(BBL.GetResource("String211"), MsgBoxStyle.Information)
                End If
            End If
            TabControl1.Enabled = False
            Dim Filtro As String = ""
            Dim DirInfo As DirectoryInfo
            If CheckDate.Checked Then
                ' The bounds are built from the date pickers plus the hour and minute of the time
                ' pickers. The lower bound is at second 0 and the upper at second 59, so a TimeMax
                ' of 18:30 still includes QSOs logged at 18:30:45.
                Dim DataMin As New DateTime(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, TimeMin.Value.Hour, TimeMin.Value.Minute, 0)
                Dim DataMax As New DateTime(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, TimeMax.Value.Hour, TimeMax.Value.Minute, 59)
                ' Filtro starts with " AND " so that it can be appended to an existing condition.
                ' With CheckDate cleared it stays empty and adds no date limit.
                Filtro = " AND DATAUTC BETWEEN " & DTsql(DataMin) & " AND " & DTsql(DataMax)
            End If
            Select Case CmbEsport.SelectedIndex
                Case 0
                    ' The award field name is passed only when CheckAward is ticked. Otherwise an
                    ' empty string is sent.
                    BBL.ExportLogAdifGeneric(Filtro, CStr(IIf(CheckAward.Checked, CmbField.Text, "")), nVista, TextPathExport.Text, OpzioneEsport, Nothing)
                Case 1
                    BBL.ExportLogAdifEQSL(Filtro, TextEqslComment.Text, nVista, TextPathExport.Text, OpzioneEsport, Nothing)
                Case 2
                    BBL.ExportLogAdifLOTW(Filtro, nVista, TextPathExport.Text, OpzioneEsport, Nothing)
                Case 3, 4, 5
                    If CmbEsport.SelectedItem.ToString.Contains("HrdLog") Then
                        ' HrdLog export needs nVista.CodeHRDNet. Without it, String76 is shown and
                        ' OpenUser(3) is called instead of exporting.
                        If nVista.CodeHRDNet <> "" Then
                            BBL.ExportLogAdifHrdLog(Filtro, nVista, TextPathExport.Text, OpzioneEsport, Nothing)
                        Else
                            MsgBox(BBL.GetResource("String76") & " - HRDNet Service", MsgBoxStyle.Exclamation)
                            OpenUser(3)
                        End If
                    ElseIf CmbEsport.SelectedItem.ToString.Contains("QrzLog") Then
                        ' The QrzLog branch makes no credential check before calling
                        ' ExportLogAdifEnzoLog.
                        BBL.ExportLogAdifEnzoLog(Filtro, nVista, TextPathExport.Text, OpzioneEsport, Nothing)
                    ElseIf CmbEsport.SelectedItem.ToString.Contains("ClubLog") Then
                        ' ClubLog export needs both the password and the mail address set on
                        ' nVista.
                        If nVista.ClubLogPSW <> "" And nVista.ClubLogMail <> "" Then
                            BBL.ExportLogAdifClubLog(Filtro, nVista, TextPathExport.Text, OpzioneEsport, Nothing)
                        Else
                            MsgBox(BBL.GetResource("String76") & " - ClubLog Service", MsgBoxStyle.Exclamation)
                            OpenUser(3)
                        End If
                    End If
            End Select
            ' DirectoryInfo is used only for Parent, which gives the folder of the exported file.
            ' For example, "D:\out\log.adi" gives "D:\out".
            DirInfo = New DirectoryInfo(TextPathExport.Text)
            ScriviFileIniBBlogger("MainConfiguration", "LastFileExportPath", DirInfo.Parent.FullName)
            ' After this, TextPathExport holds a folder and not a .adi file, so the next export
            ' click fails the extension check and opens the save dialog.
            TextPathExport.Text = DirInfo.Parent.FullName
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        ' This runs even after an error, because the Catch handles it.
        TabControl1.Enabled = True
    End Sub

    ''' <summary>
    ''' Choices 0 to 5 get the ADIF save dialog. For choice 6 the spreadsheet dialog is picked by
    ''' which office suite is installed, whereas BtnExportAdif_Click checks BBL.OptDocuments.
    ''' </summary>
    Private Sub BtnPathFileExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPathFileExport.Click
        If CmbEsport.SelectedIndex < 6 Then
            PathFileExportAdi()
        ElseIf CmbEsport.SelectedIndex = 6 Then
            ' Microsoft Office is checked first, so when both suites are present the Excel dialog
            ' is used.
            If IsMicrosoftOfficeInstalled() Then
                PathFileExportExcel()
            ElseIf IsOpenOfficeInstalled() Then
                PathFileExportCalc()
            End If
        End If
    End Sub

End Class
