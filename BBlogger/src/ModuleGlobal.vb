' Holds the application's shared state and helpers. Main lets only one instance run by using a
' named mutex, shows a splash form briefly and then runs the main form, while the public fields
' hold objects that other code reaches globally. INI reads and writes go through the Windows
' profile-string API against files in the startup folder, and those settings drive the backup,
' restore and compaction routines. Backup and restore first close the cluster and log databases
' held in Cluster and BBL, then hand the work to an external tool launched by EseguiBackupRestore
' with quoted path arguments. The rest are small converters for Jet SQL text, spreadsheet output
' and file names, plus an update check that compares dotted version strings. Most routines swallow
' their own exceptions and return an empty or default value.
Imports System.IO
Imports Path = System.IO.Path
Imports System.Reflection
Imports System.Threading

Module ModuleGlobal


    ''' <summary>
    ''' Backup, restore and compaction all call its CloseDBLog before touching the database files.
    ''' </summary>
    Public BBL As ClassBBlogger
    Public VistaLogOM As ClassBBlogger.VISTALOG
    Public Const ThisBuilt As String = ""
    Public Terminale As UCbbterm
    Public MyLogger As UCLogger
    ''' <summary>
    ''' When set, backup and restore close its database and disconnect it, then pause a second,
    ''' before the external tool runs.
    ''' </summary>
    Public Cluster As UCcluster
    Public UsaQRZ As Boolean
    Public UsaHamQth As Boolean
    Public UsaCallbookQth As Boolean

    ''' <summary>
    ''' Declared Auto so the wide-character API is bound on Unicode Windows; it copies the value
    ''' into the caller's preallocated buffer and returns how many characters it wrote, zero when
    ''' the key is missing and the empty default applies.
    ''' </summary>
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32.dll" (ByVal lpApplicationName As String,
                                                                              ByVal lpKeyName As String,
                                                                              ByVal lpDefault As String,
                                                                              ByVal lpReturnedString As String,
                                                                              ByVal nSize As Integer,
                                                                              ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Writes a key under a section, creating the file and section when absent; every caller in
    ''' this module ignores the return value.
    ''' </summary>
    Private Declare Auto Function WritePrivateProfileString Lib "kernel32.dll" (ByVal lpApplicationName As String,
                                                                                ByVal lpKeyName As String,
                                                                                ByVal lpString As String,
                                                                                ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' When True, EseguiBackupRestore passes the executable's path as its fourth argument and
    ''' ArchivioBackUp exits the application after launching the tool.
    ''' </summary>
    Public BackupRestoreInCorso As Boolean = False
    ''' <summary>
    ''' ArchivioBackUp sets this just before calling Application.Exit.
    ''' </summary>
    Public ChiudiSubito As Boolean = False
    Public QARTestAperta As Boolean = False
    Public FormNewQSOAperto As Boolean = False

    Public strMyLocator As String = ""
    Public strMyOperator As String = ""


    ''' <summary>
    ''' Pairs the font and color chosen in ChangeFont so both come back from one call.
    ''' </summary>
    Public Structure MyChar
        Dim Carattere As Font
        Dim Colore As Color
    End Structure

    ''' <summary>
    ''' Created with initial ownership requested; Main uses it to let only the first running
    ''' instance proceed.
    ''' </summary>
    Private mutex As New System.Threading.Mutex(True, "{E89F3F5D-92C9-4FE4-AAC0-4A96DF2A8A73}")

    ' Aggiunge https alle url che interrogano banche dati per chiamate che lo prevedono
    Public Function SostituisciHttpConHttps(ByVal input As String) As String
        ' Replace changes every occurrence of the prefix, not only the leading one; input without
        ' the prefix, including one already using https, is returned unchanged, and a Nothing
        ' input throws on StartsWith.
        If input.StartsWith("http://") Then
            Return input.Replace("http://", "https://")
        Else
            Return input
        End If
    End Function

    ''' <summary>
    '''  The main entry point for the application.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        ' Any exception during startup, including one escaping Application.Run, is swallowed, so
        ' the process ends silently.
        Try
            ' A zero timeout makes WaitOne return at once: False when another instance holds the
            ' mutex, so the second launch exits without showing anything. An abandoned mutex makes
            ' WaitOne throw, which the outer Catch swallows, also ending Main.
            If Not mutex.WaitOne(TimeSpan.Zero, True) Then
                Exit Sub
            Else

                Try
                    ' Pumps messages for about 100 ms so the splash form gets painted before the
                    ' main form is built.
                    Dim endingTime As Date = Now.AddMilliseconds(100)
                    Dim frmStart As New FormAvvio()
                    frmStart.Show()
                    Do
                        System.Windows.Forms.Application.DoEvents()
                    Loop Until Now > endingTime

                    Application.EnableVisualStyles()
                    ' Run blocks until the main form closes; only then does the Finally release
                    ' the mutex so another instance can start.
                    Application.Run(New FormBase())
                Finally
                    mutex.ReleaseMutex()
                End Try
            End If
        Catch
            ' ignore
        End Try
    End Sub

    ''' <summary>
    ''' ReleaseComObject lowers the runtime wrapper's reference count; a non-COM object makes it
    ''' throw, which is caught, and the forced collection in Finally runs either way.
    ''' </summary>
    Public Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Reads InstallPath from a key under HKEY_LOCAL_MACHINE opened read-only; returns an empty
    ''' string when the key is absent or reading fails, and Nothing when the key exists without that
    ''' value.
    ''' </summary>
    Public Function GetRegistryValueTqsl() As String
        Dim val As String = ""
        Try
            Dim rk As Microsoft.Win32.RegistryKey
            Dim program_key As String = "SOFTWARE\\TrustedQSL"
            rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(program_key, False)
            If Not rk Is Nothing Then
                val = rk.GetValue("InstallPath")
                rk.Close()
            Else
                Return ""
            End If
        Catch ex As Exception

        End Try
        Return val
    End Function


    ''' <summary>
    ''' Reads one key from BBLconfig.ini beside the executable; a missing key, section or file, and
    ''' any exception, all yield String.Empty.
    ''' </summary>
    Public Function LeggeFileIniBBLogger(ByVal LpAppName As String, ByVal LpKeyName As String) As String
        Dim valore As String
        Dim letti As Integer
        valore = String.Empty
        Try
            ' The 65525 spaces form the output buffer, so a longer value is cut short; letti says
            ' how many characters are real and Substring drops the rest.
            Dim ristmp As String = Space(65525)
            Dim filini As String = System.Windows.Forms.Application.StartupPath + "\BBLconfig.ini"

            letti = GetPrivateProfileString(LpAppName, LpKeyName, "", ristmp, ristmp.Length, filini)
            If letti > 0 Then
                valore = ristmp.Substring(0, letti)
            End If
        Catch ex As Exception

        End Try
        Return valore
    End Function

    ''' <summary>
    ''' Same as LeggeFileIniBBLogger, but against BBTermconfig.ini.
    ''' </summary>
    Public Function LeggeFileIniBBTerm(ByVal LpAppName As String, ByVal LpKeyName As String) As String
        Dim valore As String
        Dim letti As Integer
        valore = String.Empty
        Try
            Dim ristmp As String = Space(65525)
            Dim filini As String = System.Windows.Forms.Application.StartupPath + "\BBTermconfig.ini"

            letti = GetPrivateProfileString(LpAppName, LpKeyName, "", ristmp, ristmp.Length, filini)
            If letti > 0 Then
                valore = ristmp.Substring(0, letti)
            End If
        Catch ex As Exception

        End Try
        Return valore
    End Function

    ''' <summary>
    ''' Reads from any INI file named relative to the startup folder, with the same empty-string
    ''' result on any failure.
    ''' </summary>
    Public Function LeggeFileIniGenerico(ByVal NomeFile As String, ByVal LpAppName As String, ByVal LpKeyName As String) As String
        Dim valore As String
        Dim letti As Integer
        valore = String.Empty
        Try
            Dim ristmp As String = Space(65525)
            ' Path.Combine returns the second argument alone when it is rooted, so a leading
            ' backslash would drop StartupPath; stripping them keeps the file under the startup
            ' folder, e.g. "\sub\a.ini" becomes "sub\a.ini".
            Dim NomeFileSenzaInizialeBackslash As String = RemoveLeadingBackslashes(NomeFile)
            Dim NomeFileCompleto As String = Path.Combine(System.Windows.Forms.Application.StartupPath, NomeFileSenzaInizialeBackslash)

            letti = GetPrivateProfileString(LpAppName, LpKeyName, "", ristmp, ristmp.Length, NomeFileCompleto)
            If letti > 0 Then
                valore = ristmp.Substring(0, letti)
            End If
        Catch ex As Exception

        End Try
        Return valore
    End Function

    ''' <summary>
    ''' Failure shows neither in a return value nor as an exception.
    ''' </summary>
    Public Sub ScriviFileIniBBlogger(ByVal LpAppName As String, ByVal LpKeyName As String, ByVal Value As String)
        Dim NomeFile As String
        Try
            NomeFile = System.Windows.Forms.Application.StartupPath + "\BBLconfig.ini"
            WritePrivateProfileString(LpAppName, LpKeyName, Value, NomeFile)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ScriviFileIniBBTerm(ByVal LpAppName As String, ByVal LpKeyName As String, ByVal Value As String)
        Dim NomeFile As String
        Try
            NomeFile = System.Windows.Forms.Application.StartupPath + "\BBTermconfig.ini"
            WritePrivateProfileString(LpAppName, LpKeyName, Value, NomeFile)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' NomeFile is combined with StartupPath as given, so an absolute name replaces the startup
    ''' folder entirely.
    ''' </summary>
    Public Sub ScriviFileIniGenerico(ByVal NomeFile As String, ByVal LpAppName As String, ByVal LpKeyName As String, ByVal Value As String)
        Dim NomeFileCompleto As String
        Try
            NomeFileCompleto = Path.Combine(System.Windows.Forms.Application.StartupPath, NomeFile)
            WritePrivateProfileString(LpAppName, LpKeyName, Value, NomeFileCompleto)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Strips leading backslashes one at a time, e.g. "\\x" becomes "x"; Nothing and empty input
    ''' come back unchanged.
    ''' </summary>
    Public Function RemoveLeadingBackslashes(ByVal input As String) As String
        If String.IsNullOrEmpty(input) Then
            Return input
        End If

        While input.StartsWith("\")
            input = input.Substring(1)
        End While

        Return input
    End Function

    'Cambia font e colore dei charsets
    Public Function ChangeFont(ByVal ParFont As Font,
                               ByVal ParColor As Color,
                               ByVal FlagColor As Boolean) As MyChar

        ' Starts from the passed values so a cancelled dialog returns them untouched.
        Dim MyCh As MyChar = New MyChar()

        MyCh.Carattere = ParFont
        MyCh.Colore = ParColor

        Dim Dialog As New FontDialog()

        ' When FlagColor is False the color picker is hidden, so Dialog.Color stays at ParColor
        ' and the returned color does not change.
        Dialog.ShowColor = FlagColor
        Dialog.Font = ParFont
        Dialog.Color = ParColor

        ' Any result other than Cancel adopts the dialog's font and color.
        If Dialog.ShowDialog <> DialogResult.Cancel Then
            MyCh.Carattere = Dialog.Font
            MyCh.Colore = Dialog.Color
        End If

        Dialog.Dispose()
        Return MyCh
    End Function

    ''' <summary>
    ''' Appends errore as one line to a file named filename under FilesAdif\Adif_Errors in the
    ''' startup folder, creating the folder and file on first use; I/O errors are swallowed.
    ''' </summary>
    Public Sub WriteErrorLogImported(ByVal errore As String, ByVal filename As String)
        Try
            Dim filerichiesta As String = ""
            filerichiesta = Application.StartupPath & "\FilesAdif\Adif_Errors\"

            If Not System.IO.Directory.Exists(filerichiesta) Then
                System.IO.Directory.CreateDirectory(filerichiesta)
            End If

            Dim NomeFile As String = filerichiesta & filename
            If Not System.IO.File.Exists(NomeFile) Then
                ' create the file if needed.
                System.IO.File.Create(NomeFile).Close()
            End If
            Dim fnfo As FileInfo = New FileInfo(NomeFile)

            ' AppendText writes at the end so earlier entries are kept; Flush and Close release
            ' the handle so the next call can open the file again.
            Dim s As StreamWriter = fnfo.AppendText

            ' Write a log entry.
            s.WriteLine(errore)

            s.Flush()

            s.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' isEqsl wins when both flags are True, and with neither set the line goes to QSO_Credited;
    ''' otherwise this behaves like WriteErrorLogImported.
    ''' </summary>
    Public Sub WriteConfirmedImported(ByVal Parqso As String, ByVal filename As String, ByVal isEqsl As Boolean, ByVal isLotw As Boolean)
        Try
            Dim filerichiesta As String = ""
            If isEqsl Then
                filerichiesta = Application.StartupPath & "\FilesAdif\ImportedEqsl\"
            ElseIf isLotw Then
                filerichiesta = Application.StartupPath & "\FilesAdif\ImportedLotW\"
            Else
                filerichiesta = Application.StartupPath & "\QSO_Credited\"
            End If


            If Not System.IO.Directory.Exists(filerichiesta) Then
                System.IO.Directory.CreateDirectory(filerichiesta)
            End If

            Dim NomeFile As String = filerichiesta & filename
            If Not System.IO.File.Exists(NomeFile) Then
                ' create the file if needed.
                System.IO.File.Create(NomeFile).Close()
            End If
            Dim fnfo As FileInfo = New FileInfo(NomeFile)

            Dim s As StreamWriter = fnfo.AppendText

            ' Write a log entry.
            s.WriteLine(Parqso)

            s.Flush()

            s.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns parIfNull when parValue is DBNull or Nothing, otherwise parValue itself; e.g. a
    ''' DBNull column with parIfNull "" gives "".
    ''' </summary>
    Public Function NTV(ByVal parValue As Object, ByVal parIfNull As Object) As Object
        Dim ris As Object = Nothing

        Try
            If (IsDBNull(parValue)) Or (parValue Is Nothing) Then
                ris = parIfNull
            Else
                ris = parValue
            End If
        Catch ex As Exception

        End Try
        Return ris

    End Function

    ''' <summary>
    ''' Builds a quoted SQL string literal by doubling embedded single quotes, e.g. it's becomes
    ''' 'it''s'; Nothing yields an empty string without quotes, not ''.
    ''' </summary>
    Public Function CTsql(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        Else
            Return "'" & value.Replace("'", "''") & "'"
        End If
    End Function

    ''' <summary>
    ''' Produces a Jet date literal shaped #MM/dd/yyyy HH:mm:ss#.
    ''' </summary>
    Public Function DTsql(ByVal value As Date) As String
        If Not IsDate(value) Then
            Return ""
        Else
            ' Spaces are swapped for slashes after formatting because a slash in a .NET custom
            ' date format stands for the culture's date separator, which is not always the slash
            ' Jet expects.
            Return "#" & value.ToString("MM dd yyyy").Replace(" ", "/") & " " & value.ToString("HH:mm:ss") & "#"
        End If
    End Function

    ''' <summary>
    ''' Pads arg on the right with spaces or cuts it to exactly length characters, e.g. ("AB", 4)
    ''' gives "AB  " and ("ABCDE", 3) gives "ABC"; a Nothing arg or a negative length throws inside
    ''' the Try and yields an empty string.
    ''' </summary>
    Public Function CheckStringLength(ByVal arg As String, ByVal length As Integer) As String
        Dim valore As String
        Dim i As Integer

        valore = String.Empty
        Try
            If arg.Length < length Then
                For i = 1 To length - arg.Length
                    valore += Chr(32)
                Next

                valore = arg + valore

            Else
                valore = arg.Substring(0, length)
            End If
        Catch ex As Exception
        End Try

        Return valore
    End Function

    ''' <summary>
    ''' Closes the databases and launches the external tool to zip the database folder into a
    ''' timestamped archive; returns True once the tool has been started and False on any exception.
    ''' </summary>
    Public Function ArchivioBackUp(solobackup As Boolean) As Boolean
        Dim mysFrmWaiting As FormWaiting = New FormWaiting()
        Try
            '"C:\_BBLOGGER\FilesDatabase"
            Dim BBLFilesDatabasePath As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "MainDBPath")
            If String.IsNullOrWhiteSpace(BBLFilesDatabasePath) Then
                BBLFilesDatabasePath = Path.Combine(Application.ExecutablePath, "FilesDatabase")
            End If

            'BBLOGGER_MYCALLSIGN_YYYYMMDD
            Dim BBLFolder As String = New DirectoryInfo(Directory.GetParent(Directory.GetParent(BBLFilesDatabasePath).ToString).ToString).Name

            ' The stamp has minute resolution, so two backups in the same minute get the same
            ' name, shaped Y_yyyyMMdd_HHmm.ZIP.
            Dim BBLBackupFile As Object = BBLFolder & "_" & DateTime.Now.ToString("yyyyMMdd_HHmm") & ".ZIP"
            Dim BBLOGGER_BCKPath As Object = String.Empty
            Dim BBLBackupDirectory As Object = String.Empty
            Dim BBLOGGER_BCK As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "BackUppath")
            If String.IsNullOrWhiteSpace(BBLOGGER_BCK) Then
                BBLOGGER_BCKPath = Path.Combine("C:\BBLOGGER_BCK", BBLFolder & "_BKP")
            Else
                BBLOGGER_BCKPath = BBLOGGER_BCK
            End If

            ' When the target's last segment is not <BBLFolder>_BKP, that segment is replaced by
            ' it, e.g. D:\Backups\Old becomes D:\Backups\Y_BKP; a root such as D:\ has no parent,
            ' so D:\Y_BKP is used.
            If Not Object.Equals(New DirectoryInfo(BBLOGGER_BCKPath).Name.ToLower, BBLFolder.ToLower & "_BKP") Then

                If Not New DirectoryInfo(BBLOGGER_BCKPath).Parent Is Nothing Then
                    BBLOGGER_BCKPath = Path.Combine(Directory.GetParent(BBLOGGER_BCKPath).ToString, BBLFolder & "_BKP")
                Else
                    BBLOGGER_BCKPath = Path.Combine(BBLOGGER_BCKPath.ToString, BBLFolder & "_BKP")
                End If
            End If

            ' The cluster and log databases are closed before the tool runs so their files are not
            ' held open while being archived; the one-second pause gives the disconnection time to
            ' finish.
            If ModuleGlobal.Cluster IsNot Nothing Then
                ModuleGlobal.Cluster.CloseDBLogCluster()
                ModuleGlobal.Cluster.Disconnetti()
                Thread.Sleep(1000)
            End If
            BBL.CloseDBLog()

            BBLBackupDirectory = BBLOGGER_BCKPath + "\" + BBLBackupFile

            Dim xpath As String = ""
            ' The folder is taken from MainDBPath only when it names the db_log.mdb file itself;
            ' any other value falls back to FilesDataBase in the startup folder.
            If BBLFilesDatabasePath.ToLower.EndsWith("db_log.mdb") Then
                xpath = Path.GetDirectoryName(BBLFilesDatabasePath)
            Else
                xpath = Application.StartupPath & "\FilesDataBase\"
            End If

            If xpath.EndsWith("\") Then
                xpath = xpath.Substring(0, xpath.Length - 1)
            End If

            EseguiBackupRestore("Backup", xpath, BBLBackupDirectory, Application.StartupPath)

            ' ChiudiSubito is raised before Application.Exit; without BackupRestoreInCorso the
            ' application stays open while the tool works.
            If BackupRestoreInCorso Then
                Thread.Sleep(500)
                ChiudiSubito = True
                Application.Exit()
            End If

            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Compacts DB_LOG.mdb into DB_LOG2.mdb in the same folder, then copies the result back over
    ''' the original.
    ''' </summary>
    Public Sub CompactDB()
        Try
            Dim dbEngine As New JRO.JetEngine

            Dim BBLFilesDatabasePath As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "MainDBPath")
            Dim xpath As String = ""
            If BBLFilesDatabasePath.ToLower.EndsWith("db_log.mdb") Then
                xpath = Path.GetDirectoryName(BBLFilesDatabasePath)
            Else
                xpath = Application.StartupPath & "\FilesDataBase\"
            End If

            Dim SorgenteCompactDB As String = xpath & "\DB_LOG.mdb"
            Dim DestinazioneCompactDB As String = xpath & "\DB_LOG2.mdb"

            ' Jet needs exclusive access to compact, so the log database is closed first.
            BBL.CloseDBLog()

            ' CompactDatabase fails when the destination already exists, so a leftover copy from
            ' an earlier run is deleted first.
            If File.Exists(DestinazioneCompactDB) Then
                File.Delete(DestinazioneCompactDB)
            End If

            ' Waits one second while still processing window messages; the same wait follows the
            ' compaction.
            Dim endingTime As Date = Now.AddMilliseconds(1000)
            Do
                System.Windows.Forms.Application.DoEvents()
            Loop Until Now > endingTime

            ' Both connection strings carry the same database password; Engine Type=5 writes the
            ' copy in the Jet 4.0 format.
            dbEngine.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SorgenteCompactDB & ";Jet OLEDB:Database Password=<DB_PASSWORD>", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DestinazioneCompactDB & ";Jet OLEDB:Engine Type=5;Jet OLEDB:Database Password=<DB_PASSWORD>")

            endingTime = Now.AddMilliseconds(1000)
            Do
                System.Windows.Forms.Application.DoEvents()
            Loop Until Now > endingTime

            ' The original is overwritten only if the compacted copy exists, and the copy is
            ' deleted only after both files are confirmed present.
            If System.IO.File.Exists(DestinazioneCompactDB) Then
                System.IO.File.Copy(DestinazioneCompactDB, SorgenteCompactDB, True)
                If System.IO.File.Exists(DestinazioneCompactDB) And System.IO.File.Exists(SorgenteCompactDB) Then
                    System.IO.File.Delete(DestinazioneCompactDB)
                End If
            End If

        Catch
            ' A volte si verifica perchè il database è stato appena creato; allora non si compatta

        End Try
    End Sub

    Private Sub BackUpZipTerminate()

    End Sub

    ''' <summary>
    ''' Closes the databases, asks the external tool to restore the archive named by the BackUpLast
    ''' key into the database folder, and exits the application half a second later.
    ''' </summary>
    Public Sub MakeLogRestore()
        ' Restore
        Try
            BBL.CloseDBLog()
            If ModuleGlobal.Cluster IsNot Nothing Then
                ModuleGlobal.Cluster.CloseDBLogCluster()
                ModuleGlobal.Cluster.Disconnetti()
                Thread.Sleep(1000)
            End If

            Dim BBLOGGER_BCKPath As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "BackUppath")

            Dim BBLFilesDatabasePath As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "MainDBPath")
            If String.IsNullOrWhiteSpace(BBLFilesDatabasePath) Then
                BBLFilesDatabasePath = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "FilesDatabase")
            End If

            Dim BBLFolder As String = New DirectoryInfo(Directory.GetParent(Directory.GetParent(BBLFilesDatabasePath).ToString).ToString).Name

            Dim BBLBackupFile As Object = BBLFolder & "_" & DateTime.Now.ToString("yyyyMMdd") & ".ZIP"
            Dim BBLOGGER_BCKPath2 As Object = String.Empty
            Dim BBLBackupDirectory As Object = String.Empty
            Dim BBLOGGER_BCK As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "BackUppath")
            If String.IsNullOrWhiteSpace(BBLOGGER_BCK) Then
                BBLOGGER_BCKPath2 = Path.Combine("C:\BBLOGGER_BCK", BBLFolder & "_BKP")
            Else
                BBLOGGER_BCKPath2 = BBLOGGER_BCK
            End If

            If Not Object.Equals(New DirectoryInfo(BBLOGGER_BCKPath2).Name.ToLower, BBLFolder.ToLower & "_BKP") Then

                If Not New DirectoryInfo(BBLOGGER_BCKPath2).Parent Is Nothing Then
                    BBLOGGER_BCKPath2 = Path.Combine(Directory.GetParent(BBLOGGER_BCKPath2).ToString, BBLFolder & "_BKP")
                Else
                    BBLOGGER_BCKPath2 = Path.Combine(BBLOGGER_BCKPath2.ToString, BBLFolder & "_BKP")
                End If
            End If

            If String.IsNullOrWhiteSpace(BBLOGGER_BCKPath) Then
                BBLOGGER_BCKPath = "C:\BBLOGGER_BCK"
            End If

            ' This name is combined with BBLOGGER_BCKPath for the restore; if it is an absolute
            ' path, Path.Combine uses it alone.
            Dim BBLBackupFile2 As String = ModuleGlobal.LeggeFileIniBBLogger("MainConfiguration", "BackUpLast")

            If BBLFilesDatabasePath = "" Then
                BBLFilesDatabasePath = Application.StartupPath & "\FilesDataBase\"
            Else
                ' A path ending in db_log.mdb is reduced to its folder, since the tool receives a
                ' directory.
                If BBLFilesDatabasePath.ToLower.EndsWith("db_log.mdb") Then
                    BBLFilesDatabasePath = Path.GetDirectoryName(BBLFilesDatabasePath)
                End If
            End If

            EseguiBackupRestore("Restore", BBLFilesDatabasePath, IO.Path.Combine(BBLOGGER_BCKPath, BBLBackupFile2), Application.StartupPath)

            ' Unlike ArchivioBackUp, the exit here does not depend on BackupRestoreInCorso.
            Thread.Sleep(500)
            Application.Exit()
        Catch
            ' ignore
        End Try
    End Sub

    ''' <summary>
    ''' Starts BBTools\BackupRestore.exe from the startup folder with four quoted arguments and
    ''' returns without waiting for it to finish; launch errors are swallowed.
    ''' </summary>
    Public Sub EseguiBackupRestore(ByVal tipo As String,
                                   ByVal pathDB As String,
                                   ByVal dest As String,
                                   ByVal pathBB As String)
        Try
            Dim ress As String
            ress = "Successo"

            Dim param As String
            ' The fourth argument is "0" normally and the executable's own path while
            ' BackupRestoreInCorso is True.
            Dim LnkExeBackup As String = "0"
            If ModuleGlobal.BackupRestoreInCorso Then
                LnkExeBackup = Application.ExecutablePath
            End If

            param = tipo & " "

            Dim xpath = pathDB
            ' A trailing backslash before a closing quote would escape that quote under the usual
            ' Windows argument parsing, merging arguments, so one is removed from each value,
            ' giving e.g. Backup "C:\A" "D:\B\x.ZIP" "C:\App" "0".
            If pathDB.EndsWith("\") Then
                xpath = pathDB.Substring(0, pathDB.Length - 1)
            End If
            param = param & """" & xpath & """ "

            xpath = dest
            If dest.EndsWith("\") Then
                xpath = dest.Substring(0, dest.Length - 1)
            End If
            param = param & """" & xpath & """ "

            xpath = pathBB
            If pathBB.EndsWith("\") Then
                xpath = pathBB.Substring(0, pathBB.Length - 1)
            End If
            param = param & """" & xpath & """ "

            xpath = LnkExeBackup
            If LnkExeBackup.EndsWith("\") Then
                xpath = LnkExeBackup.Substring(0, LnkExeBackup.Length - 1)
            End If
            param = param & """" & xpath & """"

            Process.Start(System.IO.Path.Combine(Application.StartupPath, "BBTools", "BackupRestore.exe"), param)

            ' A fixed one-second pause follows the launch; the tool's progress and exit code are
            ' not tracked.
            Thread.Sleep(1000)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub RestoreZipTerminate()
        ' Shows the localized success text from BBL's resources.
        MsgBox(BBL.GetResource("StringSuccesso"), MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Builds a DATAUTC BETWEEN filter spanning whole days: the time parts are discarded and the
    ''' bounds become 00:00:00 and 23:59:59, so passing the same date twice selects that entire day,
    ''' both ends included.
    ''' </summary>
    Public Function QueryDateFilter(ByVal ParDmin As Date, ByVal ParDmax As Date) As String
        Dim myQuery As String = ""

        Try
            Dim Dmin As Date = New Date(ParDmin.Year, ParDmin.Month, ParDmin.Day, 0, 0, 0)
            Dim Dmax As Date = New Date(ParDmax.Year, ParDmax.Month, ParDmax.Day, 23, 59, 59)

            myQuery = "DATAUTC BETWEEN " & ModuleGlobal.DTsql(Dmin) & " AND " & ModuleGlobal.DTsql(Dmax) & ""

            Return myQuery
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns True when either office-suite key under HKEY_LOCAL_MACHINE exists and has at least
    ''' one subkey; a key with no subkeys counts as not installed.
    ''' </summary>
    Public Function IsOpenOfficeInstalled() As Boolean
        Dim openoffice As Boolean = False
        Try

            ' open_office software key name could be software/open_office.org
            Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            Dim regkey As Microsoft.Win32.RegistryKey


            ' Do this twice for 32 bit and 64 bit OS
            Try
                regkey = reg.OpenSubKey("software\openoffice")
                If Not regkey Is Nothing Then
                    If regkey.SubKeyCount > 0 Then
                        openoffice = True
                    End If
                    regkey.Close()
                End If
            Catch ex As Exception

            End Try

            ' The second key name is checked only when the first gave no match.
            If openoffice = False Then
                Try
                    regkey = reg.OpenSubKey("software\openoffice.org")
                    If Not regkey Is Nothing Then
                        If regkey.SubKeyCount > 0 Then
                            openoffice = True
                        End If
                        regkey.Close()
                    End If
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception

        End Try

        Return openoffice
    End Function

    ''' <summary>
    ''' True only when the key exists and has subkeys; any registry error gives False.
    ''' </summary>
    Public Function IsMicrosoftOfficeInstalled() As Boolean
        Dim bRet As Boolean = False
        Try

            Dim reg As Microsoft.Win32.RegistryKey
            reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("software\microsoft\office")

            If Not reg Is Nothing Then
                If reg.SubKeyCount > 0 Then
                    bRet = True
                    reg.Close()
                End If
            End If

        Catch ex As Exception

        End Try

        Return bRet
    End Function


    ''' <summary>
    ''' Returns False for digits on either keyboard row, Backspace, Delete, Left, Right, Decimal and
    ''' OemPeriod, and True for the comma and every other key, so True marks a key outside the
    ''' accepted set.
    ''' </summary>
    Public Function CheckNumericDigit(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Dim val As Boolean

        val = False
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.D0, _
                 System.Windows.Forms.Keys.NumPad0, _
                 System.Windows.Forms.Keys.D1, _
                  System.Windows.Forms.Keys.NumPad1, _
                 System.Windows.Forms.Keys.D2, _
                  System.Windows.Forms.Keys.NumPad2, _
                 System.Windows.Forms.Keys.D3, _
                  System.Windows.Forms.Keys.NumPad3, _
                 System.Windows.Forms.Keys.D4, _
                  System.Windows.Forms.Keys.NumPad4, _
                 System.Windows.Forms.Keys.D5, _
                  System.Windows.Forms.Keys.NumPad5, _
                 System.Windows.Forms.Keys.D6, _
                  System.Windows.Forms.Keys.NumPad6, _
                 System.Windows.Forms.Keys.D7, _
                  System.Windows.Forms.Keys.NumPad7, _
                 System.Windows.Forms.Keys.D8, _
                  System.Windows.Forms.Keys.NumPad8, _
                 System.Windows.Forms.Keys.D9, _
                  System.Windows.Forms.Keys.NumPad9, _
                     System.Windows.Forms.Keys.Back, _
                      System.Windows.Forms.Keys.Left, _
                       System.Windows.Forms.Keys.Right, _
                         System.Windows.Forms.Keys.Delete
                val = False
            Case Keys.Oemcomma
                val = True
            Case Keys.Decimal, Keys.OemPeriod
                val = False
            Case Else
                val = True
        End Select

        Return val
    End Function

    ''' <summary>
    ''' Select Case uses Color equality, which also compares the known-color identity, so only these
    ''' named colors match; any other color, or one with the same ARGB built another way, returns 0.
    ''' </summary>
    Public Function ConverColorExcelIndex(ByVal value As Color) As Integer
        Dim ris As Integer = 0

        Try
            Select Case value

                Case System.Drawing.Color.LightGreen
                    ris = 4
                    'QSLRECV=V
                Case System.Drawing.Color.Plum
                    ris = 17
                    'NET
                Case System.Drawing.Color.OrangeRed
                    ris = 3
                    'BCK
                Case System.Drawing.Color.Yellow
                    ris = 27
                    'SKG 'QSLSDATE=S
                Case System.Drawing.Color.Cyan
                    ris = 28
                    'EQS = S
                Case System.Drawing.Color.LightGray
                    ris = 15
            End Select
        Catch
            ' ignora
        End Try

        Return ris
    End Function

    Public Function ConverColorSCalcIndex(ByVal value As Color) As Integer
        Dim ris As Integer = 0

        Try
            ' VB's RGB packs red + green*256 + blue*65536; passing B and R swapped gives R*65536 +
            ' G*256 + B, e.g. pure red (255,0,0) yields 16711680. Alpha is ignored.
            ris = RGB(value.B, value.G, value.R)
        Catch
            ' ignora
        End Try

        Return ris
    End Function

    ''' <summary>
    ''' Each listed character is replaced by an underscore in turn, e.g. "A/B C" becomes "A_B_C".
    ''' </summary>
    Public Function CorrectString(ByVal arg As String) As String
        ' &  $ : = ?  ^ { }  [\ \] \ # % < > /
        Return Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(arg, "%", "_"), "$", "_"), "&", "_"), "+", "_"), ",", "_"), "/", "_"), ":", "_"), ";", "_"), "=", "_"), "?", "_"), "@", "_"), " ", "_"), "#", "_"), "<", "_"), ">", "_"), "[", "_"), "\", "_"), "]", "_"), "^", "_"), "'", "_"), "{", "_"), "|", "_"), "}", "_"), "~", "_"), "°", "_")
    End Function

    ''' <summary>
    ''' Maps 1 to A through 25 to Y; any other value, including 0, 26 or a negative number, returns
    ''' an empty string.
    ''' </summary>
    Public Function ConvertExcelColumn(ByVal arg As Short) As String
        Dim ris As String = ""
        Select Case arg
            Case 1
                ris = "A"
            Case 2
                ris = "B"
            Case 3
                ris = "C"
            Case 4
                ris = "D"
            Case 5
                ris = "E"
            Case 6
                ris = "F"
            Case 7
                ris = "G"
            Case 8
                ris = "H"
            Case 9
                ris = "I"
            Case 10
                ris = "J"
            Case 11
                ris = "K"
            Case 12
                ris = "L"
            Case 13
                ris = "M"
            Case 14
                ris = "N"
            Case 15
                ris = "O"
            Case 16
                ris = "P"
            Case 17
                ris = "Q"
            Case 18
                ris = "R"
            Case 19
                ris = "S"
            Case 20
                ris = "T"
            Case 21
                ris = "U"
            Case 22
                ris = "V"
            Case 23
                ris = "W"
            Case 24
                ris = "X"
            Case 25
                ris = "Y"

        End Select

        Return ris
    End Function

    ''' <summary>
    ''' Returns "!" plus the version when the stable release is newer, "*" plus the version when the
    ''' preview is newer, "0" when neither is, and an empty string when no stable URL is set or
    ''' anything fails.
    ''' </summary>
    Public Function CheckForUpdate() As String
        ' Both URLs come from the VersioneBBL file in the startup folder; these reads swallow
        ' their own errors, so no exception escapes them even though they sit outside the Try.
        Dim lnkVersioneStabile As String = ModuleGlobal.LeggeFileIniGenerico("VersioneBBL", "Stabile", "URL")
        Dim lnkVersione As String = ModuleGlobal.LeggeFileIniGenerico("VersioneBBL", "Anteprima", "URL")
        Try
            If String.IsNullOrWhiteSpace(lnkVersioneStabile) Then
                Return ""
            End If

            Dim client = New Net.WebClient()
            Dim strVersione As String = client.DownloadString(lnkVersioneStabile)

            Dim NowVers As String
            NowVers = Assembly.GetExecutingAssembly().GetName().Version.ToString()

            If CompareVersions(strVersione, NowVers) > 0 Then
                Return "!" & strVersione
            End If

            ' The preview URL is fetched only when the stable version is not newer; a failed
            ' preview download also ends in an empty result rather than "0".
            strVersione = client.DownloadString(lnkVersione)

            If CompareVersions(strVersione, NowVers) > 0 Then
                Return "*" & strVersione
            End If
        Catch ex As Exception
            Return ""
        End Try

        Return "0"
    End Function

    Private Function CompareVersions(version1 As String, version2 As String) As Integer
        Dim v1Parts As String() = version1.Split("."c)
        Dim v2Parts As String() = version2.Split("."c)

        ' Missing parts count as zero
        Dim maxLen As Integer = Math.Max(v1Parts.Length, v2Parts.Length)
        For i As Integer = 0 To maxLen - 1
            Dim v1Part As Integer = If(i < v1Parts.Length, Integer.Parse(v1Parts(i)), 0)
            Dim v2Part As Integer = If(i < v2Parts.Length, Integer.Parse(v2Parts(i)), 0)

            If v1Part < v2Part Then
                Return -1
            ElseIf v1Part > v2Part Then
                Return 1
            End If
        Next

        Return 0
    End Function

    Public Function ConvertDistinctToGroupBy(query As String) As String
        Dim selectDistinctIndex As Integer = query.IndexOf("SELECT DISTINCT", StringComparison.OrdinalIgnoreCase)
        If selectDistinctIndex = -1 Then
            ' "SELECT DISTINCT" not found, no change needed.
            Return query
        End If

        ' The first occurrence of FROM, matched case-insensitively anywhere in the text, ends the
        ' field list.
        Dim fromIndex As Integer = query.IndexOf("FROM", StringComparison.OrdinalIgnoreCase)
        If fromIndex = -1 Then
            ' "FROM" not found, no change needed.
            Return query
        End If

        Dim selectFields As String = query.Substring(selectDistinctIndex + "SELECT DISTINCT".Length, fromIndex - (selectDistinctIndex + "SELECT DISTINCT".Length)).Trim()
        ' SELECT DISTINCT A, B FROM T becomes SELECT A, B FROM T GROUP BY A, B; the field list is
        ' copied verbatim, so aliases or expressions go into GROUP BY as they stand.
        Return "SELECT " & selectFields & " " & query.Substring(fromIndex) & " GROUP BY " & selectFields
    End Function

End Module
