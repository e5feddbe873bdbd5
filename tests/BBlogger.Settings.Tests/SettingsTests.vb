Imports System
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Public Class SettingsTests
    ' ModuleGlobal is a Friend module of BBlogger.exe: its settings functions are called by name.
    Private Shared ReadOnly Modulo As Type = GetType(BBlogger.FormAvvio).Assembly.GetType("BBlogger.ModuleGlobal")

    Private Shared Function Leggi(sezione As String, chiave As String) As String
        Return CStr(Modulo.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {sezione, chiave}))
    End Function

    Private Shared Sub Scrivi(sezione As String, chiave As String, valore As String)
        Modulo.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {sezione, chiave, valore})
    End Sub

    <Fact>
    Public Sub KeyWrittenByScriviFileIniBBlogger_IsReadBackByLeggeFileIniBBLogger()
        Dim ini As String = Path.Combine(Application.StartupPath, "BBLconfig.ini")
        Dim esisteva As Boolean = File.Exists(ini)
        Dim chiave As String = "Test" & Guid.NewGuid().ToString("N")
        Try
            Scrivi("MainConfiguration", chiave, "C:\Log\FilesDataBase\DB_LOG.mdb")
            ' sections and keys are found whatever their letter case, as on Windows
            Assert.Equal("C:\Log\FilesDataBase\DB_LOG.mdb", Leggi("MAINCONFIGURATION", chiave.ToLower()))
            ' Nothing as the value removes the key (ScriviFileIniBBlogger's own note)
            Scrivi("MainConfiguration", chiave, Nothing)
            Assert.Equal(String.Empty, Leggi("MainConfiguration", chiave))
        Finally
            If Not esisteva Then File.Delete(ini)
        End Try
    End Sub
End Class
