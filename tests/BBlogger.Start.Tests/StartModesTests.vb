Imports System.IO
Imports Xunit
Imports BBlogger

''' <summary>The database check of the start (FormBase's TimerStart calls DBIsUpdated), on a copy of the program's folder.</summary>
Partial Public Class StartTests

    <Fact>
    Public Sub StartAddsFt8ToTheCustomModesOfEachLogAlone()
        Dim programma As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger"))
        Dim cartella As String = Path.Combine(Path.GetTempPath(), "BBloggerStart" & Guid.NewGuid().ToString("N"))
        Copia(programma, cartella)
        Copia(Path.Combine(programma, "FilesDataBase"), Path.Combine(cartella, "FilesDataBase"))
        Dim argomenti As String() = Environment.GetCommandLineArgs()
        mono_runtime_set_main_args(1, New String() {Path.Combine(cartella, "BBlogger.exe")})
        Try
            Dim bbl As New ClassBBlogger()
            GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal").GetField("BBL").SetValue(Nothing, bbl)
            ' two logs, each with its own custom modes
            bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, CUSTOMMODES) VALUES (?, ?, 0, ?)", "IK0TST", "LOGA", "JS8;")
            bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, CUSTOMMODES) VALUES (?, ?, 0, ?)", "IK0TST", "LOGB", "VARA;")
            bbl.DBIsUpdated()
            Dim modi = bbl.TabellaParametri("SELECT CUSTOMMODES FROM viste WHERE MYCALL=? ORDER BY LOGNAME", "IK0TST")
            Assert.Equal({"JS8;FT8;", "VARA;FT8;"}, modi.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
            bbl.CloseDBLog()
        Finally
            mono_runtime_set_main_args(argomenti.Length, argomenti)
            Directory.Delete(cartella, True)
        End Try
    End Sub
End Class
