' Handles the file side of exchanging QSO logs with the eQSL and LoTW services, plus choosing
' default folders and file names for ADIF, Excel and Calc exports. An eQSL download runs as a
' chain: the button asks ClassWeb for a file name asynchronously, the FileNameEqslReceived handler
' starts a WebClient download into the eQSL folder, and the completion handler fills the import
' fields and starts the ADIF import. An LoTW upload writes an ADIF file of the selected QSOs, runs
' the executable named in TextPathTQSL on it, and once that process exits marks those QSOs as
' sent. FileToDownload, FileLotwUpload, ListOfIDqso, countTime and the eqsl/lotw/wwff flags carry
' state between these steps.
Imports System.Net
Imports System.ComponentModel
Imports System.IO

Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the user pick the ADIF export target with a save dialog; the chosen full path replaces
    ''' the folder in TextPathExport, and any exception empties the field.
    ''' </summary>
    Private Sub PathFileExportAdi()
        Try
            Dim PathDL As String
            PathDL = TextPathExport.Text
            ' An empty field falls back to the FilesAdif folder under the program folder, and that
            ' default is written back so the field is never left blank.
            If PathDL = "" Then
                PathDL = Application.StartupPath & "\FilesAdif\"
                TextPathExport.Text = PathDL
            End If

            If Not Directory.Exists(PathDL) Then            'controllo l'esistenza della cartella
                Directory.CreateDirectory(PathDL)           'altrimenti la creo
            End If

            Dim fileDialog As New SaveFileDialog
            fileDialog.CreatePrompt = True
            fileDialog.OverwritePrompt = True
            ' The log name from CmbLogName, passed through CorrectString, becomes the suggested
            ' file name.
            Dim nLogName As String = CorrectString(CmbLogName.Text)
            fileDialog.FileName = nLogName
            fileDialog.DefaultExt = "adi"
            fileDialog.Filter = "File ADIF (*.adi)|*.adi"
            fileDialog.InitialDirectory = PathDL
            If fileDialog.ShowDialog() = DialogResult.OK Then
                TextPathExport.Text = fileDialog.FileName
            End If
        Catch ex As Exception
            TextPathExport.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the ADIF picker but with the FilesLog folder and the .xls filter; it uses an
    ''' open dialog, so no overwrite or create prompt is shown.
    ''' </summary>
    Private Sub PathFileExportExcel()
        Try
            Dim PathExp As String
            PathExp = TextPathExport.Text
            If PathExp = "" Then
                PathExp = Application.StartupPath & "\FilesLog\"
                TextPathExport.Text = PathExp
            End If
            If Not Directory.Exists(PathExp) Then            'controllo l'esistenza della cartella
                Directory.CreateDirectory(PathExp)           'altrimenti la creo
            End If

            Dim fileDialog As New OpenFileDialog
            Dim nLogName As String = CorrectString(CmbLogName.Text)
            fileDialog.FileName = nLogName
            fileDialog.DefaultExt = "xls"
            fileDialog.Filter = "File Excel (*.xls)|*.xls"
            fileDialog.InitialDirectory = PathExp
            If fileDialog.ShowDialog() = DialogResult.OK Then
                TextPathExport.Text = fileDialog.FileName
            End If
        Catch ex As Exception
            TextPathExport.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Same as the Excel picker except for the .ods extension and filter.
    ''' </summary>
    Private Sub PathFileExportCalc()
        Try
            Dim PathExp As String
            PathExp = TextPathExport.Text
            If PathExp = "" Then
                PathExp = Application.StartupPath & "\FilesLog\"
                TextPathExport.Text = PathExp
            End If
            If Not Directory.Exists(PathExp) Then            'controllo l'esistenza della cartella
                Directory.CreateDirectory(PathExp)           'altrimenti la creo
            End If

            Dim fileDialog As New OpenFileDialog
            Dim nLogName As String = CorrectString(CmbLogName.Text)
            fileDialog.FileName = nLogName
            fileDialog.DefaultExt = "ods"
            fileDialog.Filter = "File Calc (*.ods)|*.ods"
            fileDialog.InitialDirectory = PathExp
            If fileDialog.ShowDialog() = DialogResult.OK Then
                TextPathExport.Text = fileDialog.FileName
            End If
        Catch ex As Exception
            TextPathExport.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Starts an eQSL download; it needs both eQSL credentials and a network connection, otherwise
    ''' it shows a message, and missing credentials also open user settings with OpenUser(2).
    ''' </summary>
    Private Sub Btndownloadeqsl_Click(sender As Object, e As EventArgs) Handles BtndownloadEQSL.Click
        Try
            If TextPwEqsl.Text <> "" And TextUserEqsl.Text <> "" Then
                If My.Computer.Network.IsAvailable = True Then
                    BtndownloadEQSL.Enabled = False
                    Me.Cursor = Cursors.WaitCursor
                    ' Rows left in the not-imported grid from an earlier run are cleared before
                    ' the new download.
                    DgNotImported.Rows.Clear()
                    LblFileNameEqsl.Text = ""
                    ' Marks eQSL as the active service so later steps can tell which download is
                    ' running.
                    eqsl = True
                    lotw = False
                    wwff = False
                    countTime = 0
                    PBarDowneQsl.Value = 0
                    ' Removing before adding keeps exactly one subscription after repeated clicks,
                    ' so the file-name event never runs the handler twice.
                    RemoveHandler ClassWeb.FileNameEqslReceived, AddressOf oWeb_FileEqslReceived
                    AddHandler ClassWeb.FileNameEqslReceived, AddressOf oWeb_FileEqslReceived
                    Dim dataSelezionata As String = ""
                    ' With the date filter on, the start date goes out as a yyyyMMdd stamp
                    ' followed by "0000", twelve digits in all; otherwise an empty string is
                    ' passed.
                    If CheckDate.Checked = True Then
                        dataSelezionata = MinDate.Value.ToString("yyyyMMdd") & "0000"
                    End If
                    ' The timer starts before the request and is stopped in oWeb_FileEqslReceived
                    ' when the file name arrives.
                    TimerNet.Start()
                    ClassWeb.GetAsynkFileEqsl(dataSelezionata)
                Else
                    MsgBox(BBL.GetResource("MsgNoRete"), MsgBoxStyle.Critical)
                End If
            Else
                MsgBox(BBL.GetResource("String76") & " - eQSL Service", MsgBoxStyle.Exclamation)
                OpenUser(2)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Receives the name of the file the eQSL side prepared and starts downloading it; a name that
    ''' does not end in .adi only resets the cursor.
    ''' </summary>
    Private Sub oWeb_FileEqslReceived(ByVal arg As String)
        Try
            TimerNet.Stop()
            PBarDowneQsl.Value = 0
            countTime = 0
            LblFileNameEqsl.Text = "File to download ->> " + arg
            If arg.ToLower.EndsWith(".adi") Then
                Dim PathDl As String = TextPatheQslDL.Text
                ' A trailing backslash is appended to the folder field itself, so the plain
                ' concatenation below yields a valid path.
                If Not TextPatheQslDL.Text.EndsWith("\") Then
                    TextPatheQslDL.Text &= "\"
                End If
                PathDl = TextPatheQslDL.Text
                If Not Directory.Exists(PathDl) Then            'controllo l'esistenza della cartella
                    Directory.CreateDirectory(PathDl)           'altrimenti la creo
                End If

                FileToDownload = PathDl & arg
                ' Both paths are normalised, so a name such as "..\x.adi" that resolves outside
                ' the download folder fails the prefix test and nothing is downloaded.
                Dim CartellaDl As String = Path.GetFullPath(PathDl)
                If Not Path.GetFullPath(FileToDownload).StartsWith(CartellaDl, StringComparison.OrdinalIgnoreCase) Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                ' Any older file with the same name is deleted first, so the later existence check
                ' only sees the new download.
                If File.Exists(FileToDownload) Then
                    File.Delete(FileToDownload)
                End If

                Dim LinkFileAdif As String = ClassWeb.Url("EQSL") & "downloadedfiles/" & arg
                Dim uri As New Uri(LinkFileAdif)

                ' A new WebClient is made for each download; its completion and progress events
                ' are handled by the DownLoaderEqsl handlers below.
                DownLoaderEqsl = New WebClient
                DownLoaderEqsl.DownloadFileAsync(uri, FileToDownload)

            Else
                Me.Cursor = Cursors.Default
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' On error, the timer, progress bar, cursor, tabs and button are reset without importing; on
    ''' success the import step runs.
    ''' </summary>
    Private Sub DownLoaderEqsl_DownloadFileCompleted(sender As Object, e As AsyncCompletedEventArgs) Handles DownLoaderEqsl.DownloadFileCompleted
        If e.Error Is Nothing Then
            DownloadEqslCompleted()
        Else
            countTime = 0
            PBarDowneQsl.Value = 0
            TimerNet.Stop()
            Me.Cursor = Cursors.Default
            TabControl1.Enabled = True
            BtndownloadEQSL.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Progress comes as a percentage, which fits the bar only if its Maximum is 100.
    ''' </summary>
    Private Sub DownLoaderEqsl_ProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles DownLoaderEqsl.DownloadProgressChanged
        PBarDowneQsl.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Resets the UI, disposes the WebClient and, if the file arrived, loads it as the import
    ''' source (combo index 1) and imports it with the tabs disabled.
    ''' </summary>
    Private Sub DownloadEqslCompleted()
        countTime = 0
        PBarDowneQsl.Value = 0
        Me.Cursor = Cursors.Default
        BtndownloadEQSL.Enabled = True
        DownLoaderEqsl.Dispose()
        LblFileNameEqsl.Text = ""
        If File.Exists(FileToDownload) Then
            TextPathImport.Text = FileToDownload
            CmbFileImport.SelectedIndex = 1
            TabControl1.SelectedIndex = 0
            TabControl1.Enabled = False
            ImportaFileADIeqsl()
        Else
            MsgBox(BBL.GetResource("String75"), MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Prepares an LoTW report download: it builds the report query from the user's LoTW login and
    ''' opens it with the system's default handler instead of the WebClient.
    ''' </summary>
    Private Sub BtndownloadLotw_Click(sender As Object, e As EventArgs) Handles BtndownloadLotw.Click
        Try
            If My.Computer.Network.IsAvailable = True Then
                DgNotImported.Rows.Clear()
                Dim PathDl As String
                Dim LinkLotw As String = ""
                PathDl = TextPathLotwDL.Text
                If Not TextPathLotwDL.Text.EndsWith("\") Then
                    TextPathLotwDL.Text &= "\"
                End If
                PathDl = TextPathLotwDL.Text
                If Not Directory.Exists(PathDl) Then            'controllo l'esistenza della cartella
                    Directory.CreateDirectory(PathDl)           'altrimenti la creo
                End If

                LinkLotw = LeggeFileIniBBLogger("MainConfiguration", "LinkToLotw")
                ' An empty link or the old p1k.arrl.org address is replaced by the lotw.arrl.org
                ' address, which is saved back to the ini file so the change persists.
                If LinkLotw = "" Or LinkLotw = "https://p1k.arrl.org/lotwuser/lotwreport.adi?login=" Then
                    LinkLotw = "https://lotw.arrl.org/lotwuser/lotwreport.adi?login="
                    ScriviFileIniBBlogger("MainConfiguration", "LinkToLotw", LinkLotw)
                End If
                ' The query requests confirmed QSLs only (qso_qsl=yes).
                LinkLotw &= nVista.LOTWUSER & "&password=" & nVista.LOTWPSW & "&qso_query=1&qso_qsl=yes"

                Dim uri As New Uri(LinkLotw)

                ' The expected file name carries the current date as yyyyMMdd, e.g. LoTwReport_
                ' followed by eight digits and .adi.
                FileToDownload = PathDl & "LoTwReport_" & Now.ToString("yyyyMMdd") & ".adi"
                eqsl = False
                lotw = True
                wwff = False
                countTime = 0
                PBarDownLotw.Value = 0
                Process.Start(LinkLotw)

                CmbFileImport.SelectedIndex = 2
                TabControl1.SelectedIndex = 0
            Else
                MsgBox(BBL.GetResource("MsgNoRete"), MsgBoxStyle.Critical)
            End If


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' On error the LoTW download state is reset and a server error message is shown instead of
    ''' importing.
    ''' </summary>
    Private Sub DownLoaderLotw_DownloadFileCompleted(sender As Object, e As AsyncCompletedEventArgs) Handles DownLoaderLotw.DownloadFileCompleted
        If e.Error Is Nothing Then
            DownloadLotwCompleted()
        Else
            countTime = 0
            PBarDownLotw.Value = 0
            TimerNet.Stop()
            Me.Cursor = Cursors.Default
            TabControl1.Enabled = True
            BtndownloadLotw.Enabled = True
            MsgBox("LoTw server error : " & BBL.GetResource("String75"), MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors DownloadEqslCompleted for LoTW: the file is loaded as the import source with combo
    ''' index 2 and imported with the tabs disabled.
    ''' </summary>
    Private Sub DownloadLotwCompleted()
        countTime = 0
        PBarDownLotw.Value = 0
        TimerNet.Stop()
        Me.Cursor = Cursors.Default
        BtndownloadLotw.Enabled = True
        If File.Exists(FileToDownload) Then
            TextPathImport.Text = FileToDownload
            CmbFileImport.SelectedIndex = 2
            TabControl1.SelectedIndex = 0
            TabControl1.Enabled = False
            ImportaFileADIloTw()
        Else
            MsgBox(BBL.GetResource("String75"), MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Progress messages from adifLotw carry a one-letter prefix: "t250" sets the bar maximum to
    ''' 250 and "n37" sets its value to 37; other prefixes are ignored.
    ''' </summary>
    Private Sub AdifLotw_ProcessExport(arg As String) Handles adifLotw.ProcessAdifImport
        If arg.StartsWith("t") Then
            PBarUplotw.Maximum = CInt(Val(arg.Substring(1)))
        ElseIf arg.StartsWith("n") Then
            PBarUplotw.Value = CInt(Val(arg.Substring(1)))
        End If
    End Sub

    ''' <summary>
    ''' Exports the selected QSOs to an ADIF file, signs and uploads it with the external
    ''' executable, and waits for that process to finish.
    ''' </summary>
    Private Sub BtnUploadLotw_Click(sender As Object, e As EventArgs) Handles BtnUploadLotw.Click
        Try
            ' Loops until the path names tqsl.exe and the file exists; CercaTqslExe returning
            ' False cancels the upload.
            While TextPathTQSL.Text.ToLower.Contains("tqsl.exe") = False Or File.Exists(TextPathTQSL.Text) = False
                If CercaTqslExe() = False Then
                    Exit Sub
                End If
            End While

            TabControl1.Enabled = False
            Dim FiltroPeriodo As String = ""
            PBarUplotw.Value = 0
            FileLotwUpload = Application.StartupPath & "\FilesAdif\LOTWUpload_" & Now.ToString("yyyyMMdd") & ".adi"
            Me.Cursor = Cursors.WaitCursor

            If CheckDate.Checked = True Then
                ' Seconds are 0 for the start and 59 for the end, so the whole last minute falls
                ' inside the BETWEEN range.
                Dim PeriodoMin As Date = New Date(MinDate.Value.Year, MinDate.Value.Month, MinDate.Value.Day, TimeMin.Value.Hour, TimeMin.Value.Minute, 0)
                Dim PeriodoMax As Date = New Date(MaxDate.Value.Year, MaxDate.Value.Month, MaxDate.Value.Day, TimeMax.Value.Hour, TimeMax.Value.Minute, 59)
                FiltroPeriodo = " AND DATAUTC BETWEEN " & DTsql(PeriodoMin) & " AND " & DTsql(PeriodoMax) & ""
            End If

            ' Index 0 exports only QSOs not yet sent to LoTW; any other choice exports all QSOs in
            ' the period.
            If CmbFiltroLotw.SelectedIndex = 0 Then
                OpzioneEsport = ClassBBlogger.EsportAdif.LOTW_NOT_SENT
            Else
                OpzioneEsport = ClassBBlogger.EsportAdif.ALLQSO
            End If

            ' Assigning BBL to adifLotw routes its ProcessAdifImport events to the progress
            ' handler above during the export.
            adifLotw = BBL
            Dim LinkToLotw As String = ""
            ListOfIDqso = New ArrayList
            ' CreateLogAdifLOTW writes the file and fills ListOfIDqso with prefixed QSO ids that
            ' LotwCompleteUpload later uses to mark QSOs as sent.
            BBL.CreateLogAdifLOTW(FiltroPeriodo, ListOfIDqso, FileLotwUpload, OpzioneEsport)
            If ListOfIDqso.Count > 0 Then
                If File.Exists(FileLotwUpload) = True Then
                    ' Embedded double quotes in the station name and password are escaped with a
                    ' backslash, so each stays one quoted argument.
                    LinkToLotw = " -d -a all -l """ & Replace(nVista.TQSL_STATION, """", "\""") & """"
                    LinkToLotw = LinkToLotw & " -p """ & Replace(nVista.TQSL_PW, """", "\""") & """ "
                    LinkToLotw = LinkToLotw & """" & FileLotwUpload & """ -x"
                    Dim p As Process =
                    Process.Start(New ProcessStartInfo With {.FileName = TextPathTQSL.Text, .Arguments = LinkToLotw, .WindowStyle = ProcessWindowStyle.Hidden})
                    ' The Exited handler is added before EnableRaisingEvents is set, so it is
                    ' attached when the process finishes.
                    AddHandler p.Exited, AddressOf ProcessExited
                    p.EnableRaisingEvents = True
                    p.WaitForExit()
                End If
            Else
                TabControl1.Enabled = True
                PBarUplotw.Value = 0
                Me.Cursor = Cursors.Default

            End If


        Catch ex As Exception
            TabControl1.Enabled = True
            PBarUplotw.Value = 0
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Runs after the signing process exits: it deletes the ADIF upload file and checks for the
    ''' .tq8 file with the same base name.
    ''' </summary>
    Private Sub ProcessExited(sender As Object, e As EventArgs)
        Try
            Dim NomeFileTQ8 As String
            NomeFileTQ8 = FileLotwUpload.Replace(".adi", ".tq8")
            If File.Exists(FileLotwUpload) Then
                File.Delete(FileLotwUpload)
            End If

            If File.Exists(NomeFileTQ8) Then
                Dim infoFile As New FileInfo(NomeFileTQ8)
                ' A .tq8 longer than one byte counts as a signed result; only when the user
                ' confirms are the QSOs marked sent, the log flagged for reload and the LoTW
                ' upload page opened.
                If infoFile.Length > 1 Then
                    Dim risp As MsgBoxResult = MsgBox(BBL.GetResource("String172").Replace("XXX", "LoTW") & vbCrLf & NomeFileTQ8, MsgBoxStyle.SystemModal + MsgBoxStyle.YesNo)
                    If risp = MsgBoxResult.Yes Then
                        LotwCompleteUpload()
                        LogToReload = True
                        Process.Start("https://lotw.arrl.org/lotwuser/upload?login=" & nVista.LOTWUSER & "&password=" & nVista.LOTWPSW)
                    End If
                End If
            Else
                MessageBox.Show(BBL.GetResource("LoTWNoTQ8").Replace("\n", Environment.NewLine), BBL.GetResource("WsjtxAttenzione"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception

        End Try

        ' These resets run on every path, including after a caught exception.
        TabControl1.Enabled = True
        PBarUplotw.Value = 0
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            Process.Start("https://lotw.arrl.org/lotwuser/default?login=" & nVista.LOTWUSER & "&password=" & nVista.LOTWPSW)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Marks each id in ListOfIDqso as sent to LoTW: ids prefixed "I" insert a new eqsl row, any
    ''' other prefix updates the existing one.
    ''' </summary>
    Private Sub LotwCompleteUpload()
        Try
            Dim Query As String = ""
            Dim myId As Integer = 0
            For myrec As Integer = 0 To ListOfIDqso.Count - 1
                PBarUplotw.Value = myrec
                ' The first character is the prefix, so "I42" yields eid 42; Val turns a
                ' non-numeric remainder into 0.
                myId = CInt(Val(ListOfIDqso.Item(myrec).ToString.Substring(1)))
                If ListOfIDqso.Item(myrec).ToString.StartsWith("I") Then
                    Query = "INSERT INTO eqsl ("
                    Query &= "eid,"
                    Query &= "lotwqsls"
                    Query &= ") values ("
                    Query &= myId & ","
                    Query &= "'Y')"
                Else
                    Query = "UPDATE eqsl SET lotwqsls='Y' where eid=" & myId
                End If
                BBL.ExecSqlOnDBLog(Query)
            Next
            File.Delete(Application.StartupPath & "\FilesAdif\*.tq8")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the address held in LinkToWWF; failures are ignored.
    ''' </summary>
    Private Sub BtnWffsite_Click(sender As Object, e As EventArgs) Handles BtnWffsite.Click
        Try
            Process.Start(LinkToWWF)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Try
            Process.Start("https://lotw.arrl.org/lotwuser/default?login=" & nVista.LOTWUSER & "&password=" & nVista.LOTWPSW)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        ' Opens the eQSL site, passing "EQSL" as the argument.
        Process.Start("https://www.eqsl.cc", "EQSL")
    End Sub

    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        ' Opens the QRZ site, passing "QRZ" as the argument.
        Process.Start("https://www.qrz.com/", "QRZ")
    End Sub

End Class
