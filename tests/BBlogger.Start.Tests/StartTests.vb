Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The start of the program through its own main window (FormBase), from a copy of the program's folder.</summary>
Public Class StartTests

    ' Application.StartupPath is the folder of the process's first argument: it is set to the copy's BBlogger.exe,
    ' as when the program is started from there.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Private Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    Private Shared Sub Copia(ByVal da As String, ByVal a As String)
        Directory.CreateDirectory(a)
        For Each f As String In Directory.GetFiles(da)
            File.Copy(f, Path.Combine(a, Path.GetFileName(f)))
        Next
    End Sub

    <Fact>
    Public Sub MainWindowLoadsTheSettingsAndTheLogDatabaseOfTheProgramFolder()
        Dim programma As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger"))
        Dim cartella As String = Path.Combine(Path.GetTempPath(), "BBloggerStart" & Guid.NewGuid().ToString("N"))
        Copia(programma, cartella)
        Copia(Path.Combine(programma, "FilesDataBase"), Path.Combine(cartella, "FilesDataBase"))
        Dim argomenti As String() = Environment.GetCommandLineArgs()
        mono_runtime_set_main_args(1, New String() {Path.Combine(cartella, "BBlogger.exe")})
        Try
            Dim globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
            Dim caricato As Boolean = False
            Using f As New FormBase()
                ' runs after FormBase's own Load handler
                AddHandler f.Load, Sub() caricato = True
                f.Show()
                Application.DoEvents()
                Assert.True(caricato)
                Dim bbl As ClassBBlogger = CType(globale.GetField("BBL").GetValue(Nothing), ClassBBlogger)
                Assert.Equal(cartella & "\FilesDataBase\DB_LOG.mdb", bbl.dbMainPath)
                ' the UI waits for TimerStart (operator and log) and the menus speak the configured language
                Assert.False(Parte(Of MenuStrip)(f, "MenuStrip").Enabled)
                Assert.Equal(bbl.GetResource("String107"), Parte(Of ToolStripMenuItem)(f, "MenuNuovoLog").Text)
                Assert.NotEqual("", Parte(Of ToolStripMenuItem)(f, "MenuNuovoLog").Text)
                ' closing as the program does when it must end at once
                globale.GetField("ChiudiSubito").SetValue(Nothing, True)
                f.Close()
            End Using
        Finally
            mono_runtime_set_main_args(argomenti.Length, argomenti)
            Directory.Delete(cartella, True)
        End Try
    End Sub
End Class
