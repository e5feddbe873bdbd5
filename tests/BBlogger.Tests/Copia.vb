Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports BBlogger

''' <summary>A copy of the program's folder with BBL and the log's view made as the start makes them.</summary>
Public Class Copia
    Implements IDisposable

    ' Application.StartupPath is the folder of the process's first argument: the copy's BBlogger.exe.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "BBloggerEv" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Bbl As ClassBBlogger
    Private ReadOnly argomenti As String() = Environment.GetCommandLineArgs()

    Public Sub New()
        System.Diagnostics.Process.Start("cp", "-a """ & Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger")) & """ """ & Cartella & """").WaitForExit()
        mono_runtime_set_main_args(1, New String() {Path.Combine(Cartella, "BBlogger.exe")})
        Bbl = New ClassBBlogger()
        Globale.GetField("BBL").SetValue(Nothing, Bbl)
        Globale.GetField("VistaLogOM").SetValue(Nothing, New ClassBBlogger.VISTALOG With {.FAVORITEBANDS = "", .FAVORITEMODES = "", .CustomModes = New ArrayList})
    End Sub

    ''' <summary>The operator's log (TestLog) made in DB_LOG.mdb, the operator's awards loaded as the start loads them; the log's view.</summary>
    Public Function ApriLog() As ClassBBlogger.VISTALOG
        Bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, FAVORITEBANDS, FAVORITEMODES) VALUES (?, ?, ?, ?, ?)", "IK0TST", "TestLog", 0, "", "")
        Bbl.LoadTableMyAwards()
        Return Bbl.GetMyVistaData("TestLog")
    End Function

    Public Shared Sub Ini(ByVal sezione As String, ByVal chiave As String, ByVal valore As String)
        Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {sezione, chiave, valore})
    End Sub

    ''' <summary>The designer's controls are Friend members of BBlogger.exe: taken by name.</summary>
    Public Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    ''' <summary>Raises a control's event as a user's action does, through its protected On... method.</summary>
    Public Shared Sub Solleva(ByVal c As Control, ByVal metodo As String, ByVal e As EventArgs)
        c.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>Runs azione while a timer answers Yes/OK to the program's message boxes.</summary>
    Public Shared Sub RispondendoSi(ByVal azione As Action)
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().Name = "MessageBoxForm" Then f.DialogResult = DialogResult.Yes
                                   Next
                               End Sub
            t.Start()
            azione()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        mono_runtime_set_main_args(argomenti.Length, argomenti)
        Try
            Directory.Delete(Cartella, True)
        Catch
        End Try
    End Sub
End Class
