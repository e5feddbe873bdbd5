Imports System.IO
Imports System.Net
Imports System.Reflection


Public Class FormAutoDownload

    Private WithEvents DownLoader As WebClient
    ''' <summary>
    ''' Zip name of the package being fetched, set before each download and read by the completion,
    ''' progress and unzip handlers to find the files. Because all of them share this one field,
    ''' downloads have to run one after another.
    ''' </summary>
    Private FileNameToDownload As String
    ''' <summary>
    ''' The TemporaryFile folder under the startup path, ending in a backslash. Each downloaded zip
    ''' is moved here and unpacked here, and the folder is emptied after every install.
    ''' </summary>
    Private FilePathToDownload As String
    Private listFiles As ArrayList
    Private BBLupgrade As ClassBBloggerUpd
    Private FileAggiornati As Boolean
    ''' <summary>
    ''' Set True before each download, then BtnOk_Click spins until a handler clears it. Every way a
    ''' download can end (too small, missing, installed, error) resets it to False; otherwise the
    ''' wait loop would never exit.
    ''' </summary>
    Private inProgress As Boolean
    ''' <summary>
    ''' Set by AggiornaBBLogger only when the main executable was replaced. BtnOk_Click then shows
    ''' what was updated and ends the process.
    ''' </summary>
    Private ChiudiAlTermine As Boolean

    ''' <summary>
    ''' Result of LoadDBfile. IsUpgrade False means nothing is offered. fileName is the checklist
    ''' text, which always ends in " : " plus the package name so that BtnOk_Click can read the name
    ''' back.
    ''' </summary>
    Public Structure DBfile
        Dim fileName As String
        Dim IsUpgrade As Boolean
    End Structure


    ''' <summary>
    ''' Downloads the checked entries one at a time, waiting for each to be fully installed before
    ''' starting the next. It then either ends the process or rebuilds the list.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Me.Cursor = Cursors.WaitCursor
        BtnOk.Enabled = False
        Dim stringa As String = ""

        ListBox1.Items.Clear()
        Dim i As Int16
        For i = 0 To CheckFile.Items.Count - 1
            If CheckFile.GetItemChecked(i) Then
                stringa = CheckFile.Items.Item(i).ToString()
                ' Takes the text two characters after the first colon, so an item ending in " :
                ' DXCC" yields the package name "DXCC".
                stringa = stringa.Substring(stringa.IndexOf(":") + 2).Trim
                inProgress = True
                Me.StartDownloadFromFenviNor(stringa)
                ' Pumps window messages so the WebClient events, the unzip callback and UI updates
                ' can run. The loop ends only when one of those handlers sets inProgress to False.
                While inProgress
                    Application.DoEvents()
                End While
            End If
        Next
        If ChiudiAlTermine Then
            'BBlogger è stato sostituito: mostro gli aggiornamenti fatti e chiudo.
            MsgBox(String.Join(vbCrLf, Me.ListBox1.Items.Cast(Of Object)()), MsgBoxStyle.Information)
            End
        End If
        ' Restarting the timer rebuilds the checklist against the files just installed, so
        ' finished items drop out.
        Me.Timer1.Start()

        BtnOk.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        End
    End Sub

    ''' <summary>
    ''' Parses one list line of the form "&lt;NAME&gt;value&lt;..." and compares it with the
    ''' installed copy. Any exception, such as a missing "&gt;" or "&lt;" or a value shorter than
    ''' eight characters, is swallowed, and the default result with IsUpgrade False is returned.
    ''' </summary>
    Private Function LoadDBfile(ByVal arg As String) As DBfile
        Dim df As New DBfile
        Try
            Dim nomeFile, dirFile, dataFileDir, dataFileDB As String
            nomeFile = ""
            dirFile = ""
            dataFileDir = ""
            dataFileDB = ""

            ' The name is the text between the leading character and the first ">", and the value
            ' is the text from there up to the next "<". For example, "<AB>123<" gives name "AB"
            ' and value "123".
            nomeFile = arg.Substring(1, arg.IndexOf(">") - 1)
            dataFileDB = arg.Substring(arg.IndexOf(">") + 1)
            dataFileDB = dataFileDB.Substring(0, dataFileDB.IndexOf("<"))

            ' Names starting with "BB" are program binaries checked beside the executable. All
            ' others are databases, whose value must be a yyyyMMdd date.
            If nomeFile.StartsWith("BB") Then
                Select Case nomeFile
                    Case "BBLOGGER"


                        'Controllo la versione dell'eseguibile installato
                        Dim filedbAB As String = Application.StartupPath & "\BBlogger.exe"
                        If File.Exists(filedbAB) Then
                            Dim Astmp As Assembly
                            ' The installed executable is loaded only to read its assembly
                            ' version.
                            Astmp = System.Reflection.Assembly.LoadFile(filedbAB)
                            Dim strAssemblyNameParts() As String

                            Dim NVers As String
                            ' The second comma-separated part of FullName is "Version=a.b.c.d", so
                            ' stripping the prefix leaves the bare version.
                            strAssemblyNameParts = Astmp.FullName.Split(",")
                            NVers = strAssemblyNameParts(1).Replace("Version=", "").Trim

                            Dim iAB As Long
                            Dim iDB As Long

                            iAB = Val(NVers.Replace(".", ""))
                            iDB = Val(dataFileDB)

                            If iDB > iAB Then
                                df.IsUpgrade = True
                                df.fileName = "File BBLogger <" & iDB & "> " & BBLupgrade.GetResource("StringFileavl") & " : " & nomeFile
                            End If
                        Else
                            ' A missing executable is always offered.
                            df.IsUpgrade = True
                            df.fileName = "File BBLogger" & BBLupgrade.GetResource("StringFileavl") & " : " & nomeFile
                        End If
                        Return df
                    Case Else
                        ' Other "BB" names are DLLs in the startup folder, compared by date rather
                        ' than by version.
                        dirFile = Application.StartupPath & "\" & nomeFile & ".dll"
                        If File.Exists(dirFile) Then
                            'Controllo la data del mio DB
                            dataFileDB = dataFileDB.Substring(0, 4) & "/" & dataFileDB.Substring(4, 2) & "/" & dataFileDB.Substring(6, 2)
                            ' The value is rewritten as yyyy/MM/dd. If that is not a valid date,
                            ' the entry is not offered.
                            If Not IsDate(dataFileDB) Then
                                Return df
                            End If

                            ' FileSystem.FileDateTime gives the last write time, which is
                            ' formatted the same way so that both strings convert alike.
                            dataFileDir = FileSystem.FileDateTime(dirFile).ToString("yyyyMMdd")
                            dataFileDir = dataFileDir.Substring(0, 4) & "/" & dataFileDir.Substring(4, 2) & "/" & dataFileDir.Substring(6, 2)

                            Dim dataInFileDB, dataInFileDir As Date
                            dataInFileDB = Convert.ToDateTime(dataFileDB)
                            dataInFileDir = Convert.ToDateTime(dataFileDir)

                            ' DateDiff in days is positive only when the remote date falls on a
                            ' later calendar day than the local file. A file from the same day is
                            ' not offered.
                            If DateDiff(DateInterval.Day, dataInFileDir, dataInFileDB) > 0 Then
                                df.IsUpgrade = True
                                df.fileName = "File BBLogger " & BBLupgrade.GetResource("StringFileavl") & " : " & nomeFile
                            End If
                        Else
                            df.IsUpgrade = True
                            df.fileName = "File BBLogger " & BBLupgrade.GetResource("StringFileavl") & " : " & nomeFile
                        End If
                        Return df
                End Select
            Else
                'Controllo la data del mio DB
                dataFileDB = dataFileDB.Substring(0, 4) & "/" & dataFileDB.Substring(4, 2) & "/" & dataFileDB.Substring(6, 2)
                ' For databases the date is only validated here. The shared code below converts it
                ' and compares it with the local file.
                If Not IsDate(dataFileDB) Then
                    Return df
                End If
            End If

            ' MANAGER and DXCC live in FilesDatabase and every other database lives in FilesAward.
            ' UnZipTerminate uses the same split when installing, so the two must stay in step.
            Select Case nomeFile
                Case "MANAGER", "DXCC"
                    dirFile = Application.StartupPath & "\FilesDatabase\" & nomeFile & ".mdb"
                Case Else
                    dirFile = Application.StartupPath & "\FilesAward\" & nomeFile & ".mdb"
            End Select

            If File.Exists(dirFile) Then

                dataFileDir = FileSystem.FileDateTime(dirFile).ToString("yyyyMMdd")
                dataFileDir = dataFileDir.Substring(0, 4) & "/" & dataFileDir.Substring(4, 2) & "/" & dataFileDir.Substring(6, 2)

                Dim dataInFileDB, dataInFileDir As Date
                dataInFileDB = Convert.ToDateTime(dataFileDB)
                dataInFileDir = Convert.ToDateTime(dataFileDir)

                If DateDiff(DateInterval.Day, dataInFileDir, dataInFileDB) > 0 Then
                    df.IsUpgrade = True
                    df.fileName = "File Database " & BBLupgrade.GetResource("StringFileavl") & " : " & nomeFile
                End If
            Else
                ' A database that does not exist locally is always offered.
                df.IsUpgrade = True
                df.fileName = "File Database " & BBLupgrade.GetResource("StringFileavl") & " : " & nomeFile
            End If

        Catch ex As Exception
        End Try
        Return df


    End Function

    ''' <summary>
    ''' Sets the texts from resources, prepares the temporary and FilesAward folders, and starts
    ''' Timer1, which fetches the update list once the form is running.
    ''' </summary>
    Private Sub FormAutoDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BBLupgrade = New ClassBBloggerUpd
        Me.Text = BBLupgrade.GetResource("String2") 'Aggiornamento automatico
        Me.LblTitoloagg.Text = BBLupgrade.GetResource("String3") 'Stesso testo del titolo del form
        Me.BtnCancel.Text = BBLupgrade.GetResource("Btnannulla")
        Me.LblTitoloScelta.Text = BBLupgrade.GetResource("String4") 'Scegliere gli aggiornamenti da scaricare
        Me.Cursor = Cursors.WaitCursor

        ' This WebClient is replaced by StartDownloadFromFenviNor before any file is fetched.
        Me.DownLoader = New WebClient()
        Me.PBprogress.Value = 0
        FilePathToDownload = Application.StartupPath & "\" & "TemporaryFile" & "\"
        If Not Directory.Exists(FilePathToDownload) Then
            Directory.CreateDirectory(FilePathToDownload)
        End If
        Dim DirBinaryAward As String
        DirBinaryAward = Application.StartupPath & "\" & "FilesAward" & "\"
        If Not Directory.Exists(DirBinaryAward) Then
            Directory.CreateDirectory(DirBinaryAward)
        End If
        Me.Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped first so that one start produces one list build; BtnOk_Click restarts it after
        ' downloads.
        Timer1.Stop()
        BtnOk.Enabled = False
        CheckFile.Items.Clear()

        If ReteDisponibile() Then
            Dim dataList, DataFile As String
            dataList = BBLupgrade.DownloadInfo()

            Dim s As Int16
            Dim datalistArray() As String
            ' Split with a String argument splits on its first character only, here the carriage
            ' return. Each later line therefore keeps a leading line feed, which the Trim calls
            ' below remove.
            datalistArray = dataList.Split(vbCrLf)

            Dim df As DBfile
            df = New DBfile
            For s = 0 To datalistArray.Length - 1
                If datalistArray(s).Trim <> "" Then
                    ' Only lines beginning with "<" are treated as entries; everything else in the
                    ' list is ignored.
                    If datalistArray(s).Trim.StartsWith("<") Then
                        DataFile = datalistArray(s).Trim
                        df = Me.LoadDBfile(DataFile)
                        If df.IsUpgrade Then
                            ' Every available update is added already checked.
                            CheckFile.Items.Add(df.fileName, True)
                        End If
                    End If
                End If
            Next
            ' When nothing is newer, the form tells the user and closes.
            If CheckFile.Items.Count = 0 Then
                MsgBox(BBLupgrade.GetResource("String1"), MsgBoxStyle.Information)
                Me.Close()
            End If
        Else
            MsgBox(BBLupgrade.GetResource("MsgNoRete"), MsgBoxStyle.Critical)
            Me.Close()
        End If


        BtnOk.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The file is fetched into the startup folder, then moved into the temporary folder and
    ''' unpacked. Installation continues in UnZipTerminate, which clears inProgress; the branches
    ''' here that do not unzip clear it themselves.
    ''' </summary>
    Private Sub DownLoader_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles DownLoader.DownloadFileCompleted
        Try
            Dim FileDelete, FileNew As String

            FileDelete = Application.StartupPath & "\" & FileNameToDownload
            FileNew = Me.FilePathToDownload & FileNameToDownload

            ' A leftover copy with the same name is removed so that File.Move does not fail on an
            ' existing target.
            If File.Exists(FileNew) Then
                File.Delete(FileNew)
            End If

            If File.Exists(FileDelete) Then
                Dim fi As New FileInfo(FileDelete)
                ' A file of 1000 bytes or less is deleted without installing anything, and the
                ' item ends.
                If fi.Length > 1000 Then
                    File.Move(FileDelete, FileNew)
                    Dim zip As New ClassZIP
                    ' The handler is attached to each new ClassZIP instance, so UnZipTerminate
                    ' runs once per unpack.
                    AddHandler zip.unzipComplete, AddressOf UnZipTerminate
                    zip.Uncompress(FileNew, Me.FilePathToDownload)
                Else
                    File.Delete(FileDelete)
                    Me.PBprogress.Value = 0
                    Me.LblInfo2.Text = ""
                    inProgress = False
                End If
            Else
                Me.PBprogress.Value = 0
                Me.LblInfo2.Text = ""
                inProgress = False
            End If
        Catch ex As Exception
            Me.PBprogress.Value = 0
            Me.LblInfo2.Text = ""
            inProgress = False
        End Try
    End Sub

    Private Sub DownLoader_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles DownLoader.DownloadProgressChanged
        Try
            ' Re-asserts inProgress while data arrives and shows the percentage in both the label
            ' and the bar.
            inProgress = True
            LblInfo2.Text = BBLupgrade.GetResource("StrDownIncorso") & "  >> " & FileNameToDownload & " ... " & e.ProgressPercentage & " %"
            PBprogress.Value = e.ProgressPercentage
        Catch ex As Exception
            Me.PBprogress.Value = 0
            Me.LblInfo2.Text = ""
            inProgress = False
        End Try
    End Sub

    ''' <summary>
    ''' Installs an unpacked database, or hands program binaries to AggiornaBBLogger. It then
    ''' empties the temporary folder and always clears inProgress, even after an exception.
    ''' </summary>
    Private Sub UnZipTerminate()
        Dim stringa As String = ""
        Try

            Dim FileNew, FileToDelete As String
            FileNew = ""
            Dim RecCountOLD, RecCountNEW As Int64
            ' "DXCC.zip" becomes "DXCC", and the unpacked file is expected at
            ' TemporaryFile\DXCC.mdb.
            Dim nomeDB As String = Me.FileNameToDownload.Replace(".zip", "")  'Estraggo il nome del db senza estensione
            FileToDelete = Application.StartupPath & "\TemporaryFile\" & nomeDB & ".mdb"  'Indico il file db scompattato dal file .zip
            RecCountOLD = 0
            RecCountNEW = 0
            Me.LblInfo2.Text = BBLupgrade.GetResource("StrDownloadCompl") '"Download completato"
            Me.PBprogress.Value = 0

            Select Case True
                Case nomeDB.StartsWith("MANAGER") Or nomeDB.StartsWith("DXCC")
                    FileNew = Application.StartupPath & "\FilesDatabase\" & nomeDB & ".mdb"
                ' AggiornaBBLogger resets the UI and inProgress itself, so this method exits here
                ' without repeating that.
                Case nomeDB.StartsWith("BB")
                    Call AggiornaBBLogger()
                    Exit Sub
                Case Else
                    FileNew = Application.StartupPath & "\FilesAward\" & nomeDB & ".mdb"
            End Select

            If File.Exists(FileToDelete) Then
                If File.Exists(FileNew) Then
                    ' The old record count is read before the database is deleted, so it can be
                    ' compared with the new one.
                    RecCountOLD = BBLupgrade.GetRecordCountAward(nomeDB)
                    File.Delete(FileNew)
                    Threading.Thread.Sleep(1000)
                End If
                File.Move(FileToDelete, FileNew)
                Select Case nomeDB
                    Case "MANAGER"
                        stringa = BBLupgrade.GetResource("StrAggFilecompletato") & " > " & nomeDB
                        ' After MANAGER is replaced, its contents are reloaded through
                        ' LoadPersonalManager.
                        BBLupgrade.LoadPersonalManager()
                    Case "DXCC"
                        stringa = BBLupgrade.GetResource("StrAggFilecompletato") & " > " & nomeDB
                    Case Else
                        RecCountNEW = BBLupgrade.GetRecordCountAward(nomeDB)
                        stringa = BBLupgrade.GetResource("StrAggFilecompletato") & " > " & nomeDB
                        ' The added count is reported only when both counts are positive. For
                        ' example, old 120 and new 135 reports 15 added and 135 now.
                        If RecCountOLD > 0 And RecCountNEW > 0 Then
                            stringa = stringa & Space(1) & BBLupgrade.GetResource("String5") 'Aggiunti
                            stringa = stringa & Space(1) & (RecCountNEW - RecCountOLD) & Space(1)
                            stringa = stringa & BBLupgrade.GetResource("String6") & " : " & RecCountNEW '"Adesso "
                        End If
                End Select

                Me.ListBox1.Items.Add(stringa)
            End If
            'Cancello tutti i file rimasti nella directory
            FileToDelete = Application.StartupPath & "\" & "TemporaryFile" & "\"
            Dim ris As String
            ' Deletes everything left in the temporary folder, including the zip.
            For Each ris In Directory.GetFiles(FileToDelete)
                File.Delete(ris)
            Next
        Catch ex As Exception

        End Try
        ' Runs after the Try as well, so the wait loop in BtnOk_Click ends whatever happened
        ' above.
        Me.LblInfo2.Text = ""
        Me.PBprogress.Value = 0
        inProgress = False
    End Sub

    ''' <summary>
    ''' Replaces the main executable or a DLL with the unpacked copy. The old file is kept under a
    ''' name stamped to the minute.
    ''' </summary>
    Private Sub AggiornaBBLogger()
        Dim stringa As String = ""
        Try

            Dim FileNew, FileToDelete, FileBack As String
            Dim nomeDB As String = Me.FileNameToDownload.Replace(".zip", "")  'Estraggo il nome del db senza estensione
            FileBack = ""
            FileNew = ""
            FileToDelete = ""

            Dim Processes() As System.Diagnostics.Process
            Processes = System.Diagnostics.Process.GetProcessesByName("bblogger")
            ' A process named "bblogger" is killed only when exactly one is running; with none or
            ' several, nothing is killed.
            If Processes.Length = 1 Then
                Processes(0).Kill()
            End If

            Select Case nomeDB
                Case "BBLOGGER"
                    FileToDelete = Application.StartupPath & "\TemporaryFile\" & nomeDB & ".exe"  'Indico il file eseguibile delloggger scompattato dal file .zip
                    FileNew = Application.StartupPath & "\" & nomeDB & ".exe" 'Sostituirò quello attuale con quello appena scaricato
                    ' RenameFile takes a bare name, so the backup stays in the startup folder. Two
                    ' updates within the same minute would produce the same name.
                    FileBack = nomeDB & "_" & Now.ToString("yyyyMMddHHmm") & ".exe" 'Creo Il nome del file di "back" copia del file vescchio che sostituisco
                Case Else
                    FileToDelete = Application.StartupPath & "\TemporaryFile\" & nomeDB & ".dll"
                    FileNew = Application.StartupPath & "\" & nomeDB & ".dll"
                    FileBack = nomeDB & "_" & Now.ToString("yyyyMMddHHmm") & ".dll"
            End Select

            If File.Exists(FileToDelete) Then
                If File.Exists(FileNew) Then
                    My.Computer.FileSystem.RenameFile(FileNew, FileBack)
                    Threading.Thread.Sleep(1000)
                End If
                ' The file is copied rather than moved; the temporary folder is cleared just
                ' below.
                File.Copy(FileToDelete, FileNew)
                stringa = BBLupgrade.GetResource("StrAggFilecompletato") & " > " & nomeDB
                Me.ListBox1.Items.Add(stringa)
            End If

            'Cancello tutti i file rimasti nella directory
            FileToDelete = Application.StartupPath & "\" & "TemporaryFile" & "\"
            Dim ris As String
            For Each ris In Directory.GetFiles(FileToDelete)
                File.Delete(ris)
            Next
            ' Only replacing the executable makes BtnOk_Click end the program; a DLL update does
            ' not.
            If nomeDB = "BBLOGGER" Then
                ChiudiAlTermine = True
            End If
            'Aggiornamento del programma bblogger è terminato lo chiudo.

        Catch ex As Exception
        End Try
        Me.LblInfo2.Text = ""
        Me.PBprogress.Value = 0
        inProgress = False
    End Sub

    ''' <summary>
    ''' Disposes the previous WebClient and assigns a new one; assigning the WithEvents field
    ''' reattaches the progress and completion handlers. The URL is the UpdatePackagesUrl setting
    ''' plus the zip name. The call returns at once and the work continues in the event handlers.
    ''' </summary>
    Private Sub StartDownloadFromFenviNor(ByVal ParFileNameToDownload As String)
        Try
            If DownLoader IsNot Nothing Then
                DownLoader.Dispose()
            End If

            FileNameToDownload = ""
            FileNameToDownload = ParFileNameToDownload & ".zip"
            Me.PBprogress.Value = 0
            Me.DownLoader = New WebClient()
            Dim url As New Uri(My.Settings.UpdatePackagesUrl & FileNameToDownload)
            DownLoader.DownloadFileAsync(url, Application.StartupPath & "\" & FileNameToDownload)

        Catch ex As Exception
            ' If starting the download fails, inProgress is cleared so the caller's wait loop
            ' ends, and a network error is shown.
            Me.LblInfo2.Text = ""
            Me.BtnOk.Enabled = True
            inProgress = False
            MsgBox(BBLupgrade.GetResource("MsgNoRete"), MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
