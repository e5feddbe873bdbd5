Imports System.Diagnostics
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' A copy of the program's folder (out/BBlogger) in which the program runs as if started there: Application.StartupPath
''' is the folder of the process's first argument, the copy's BBlogger.exe until Dispose, which gives the process back its
''' own arguments and deletes the copy. Linked into each BBlogger test project; its fixtures inherit it.
''' </summary>
Public Class CartellaProgramma
    Implements IDisposable

    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Private ReadOnly argomenti As String() = Environment.GetCommandLineArgs()
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "BBlogger" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' cp -a keeps the build's letter-case links as links
        Process.Start("cp", "-a """ & Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger")) & """ """ & Cartella & """").WaitForExit()
        mono_runtime_set_main_args(1, New String() {Path.Combine(Cartella, "BBlogger.exe")})
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        mono_runtime_set_main_args(argomenti.Length, argomenti)
        Try
            Directory.Delete(Cartella, True)
        Catch
        End Try
    End Sub
End Class
