Imports System.Diagnostics
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports BBloggerUpgrade

' The downloaded MANAGER and DXCC packages replace the databases in a copy of the built program folder (its links kept);
' in UpgradeTests, whose tests also move Application.StartupPath, so that they don't run at the same time.
Partial Public Class UpgradeTests

    ' Application.StartupPath is the folder of the process's first argument: the copy's bbloggerupgrade.exe.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    <Fact>
    Public Sub DownloadedManagerAndDxccReplaceTheDatabasesTheProgramsRead()
        Dim cartella As String = Path.Combine(Path.GetTempPath(), "BBloggerUpd" & Guid.NewGuid().ToString("N"))
        Process.Start("cp", "-a """ & Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger")) & """ """ & cartella & """").WaitForExit()
        Dim argomenti As String() = Environment.GetCommandLineArgs()
        mono_runtime_set_main_args(1, New String() {Path.Combine(cartella, "bbloggerupgrade.exe")})
        Try
            ' the folder as BBlogger and the updater read it (their database stand-in matches the file name's case)
            Dim db As String = Path.Combine(cartella, "filesdatabase")
            ' a personal manager in the log, to be merged into the new manager list
            Sql(Path.Combine(cartella, "FilesDataBase", "DB_LOG.mdb"), "INSERT INTO MYMANAGERS (CALL, MANAG, ANNO, INFO) VALUES ('9A1XX', 'IK2AAA', '2025', 'direct')")
            Dim f As New FormAutoDownload()
            Dim campo = Function(nome As String) GetType(FormAutoDownload).GetField(nome, BindingFlags.Instance Or BindingFlags.NonPublic)
            campo("BBLupgrade").SetValue(f, New ClassBBloggerUpd())
            campo("FilePathToDownload").SetValue(f, Path.Combine(cartella, "TemporaryFile") & Path.DirectorySeparatorChar)
            Directory.CreateDirectory(Path.Combine(cartella, "TemporaryFile"))
            For Each nome In {"MANAGER", "DXCC"}
                ' the package as the download leaves it beside the program
                Dim nuovo As String = Path.Combine(Path.GetTempPath(), nome & ".mdb")
                File.Delete(nuovo)
                File.Copy(Path.Combine(cartella, "FilesDataBase", nome & ".mdb"), nuovo)
                ' a new table, and random bytes so that the package passes the updater's 1000-byte check
                Sql(nuovo, "CREATE TABLE nuovo(x BLOB)", "INSERT INTO nuovo VALUES (randomblob(3000))")
                If nome = "MANAGER" Then Sql(nuovo, "INSERT INTO managers (CALL, MANAG, ANNO, INFO, INFO2) VALUES ('ZS9NEW', 'W9MGR', '2026', '', '')")
                Dim zip As New ClassZIP
                zip.Compress(nuovo, Path.Combine(cartella, nome & ".zip"))
                campo("FileNameToDownload").SetValue(f, nome & ".zip")
                GetType(FormAutoDownload).GetMethod("DownLoader_DownloadFileCompleted", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {Nothing, Nothing})
                Assert.Equal(1L, Scalar(Path.Combine(db, nome & ".mdb"), "SELECT count(*) FROM nuovo"))
            Next
            Assert.Equal(2L, Scalar(Path.Combine(db, "MANAGER.mdb"), "SELECT count(*) FROM managers WHERE CALL IN ('ZS9NEW', '9A1XX')"))
        Finally
            mono_runtime_set_main_args(argomenti.Length, argomenti)
            Directory.Delete(cartella, True)
        End Try
    End Sub
End Class
