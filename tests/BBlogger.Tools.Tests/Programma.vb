Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports BBlogger

''' <summary>
''' A copy of the program's folder with an operator (IK0TST) and his log (TestLog) in DB_LOG.mdb,
''' BBL made as FormBase makes it: the ground of the tools jobs.
''' </summary>
Public Class Programma
    Implements IDisposable

    ' Application.StartupPath is the folder of the process's first argument: the copy's BBlogger.exe.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "BBloggerTools" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Bbl As ClassBBlogger
    Private ReadOnly argomenti As String() = Environment.GetCommandLineArgs()

    Public Sub New()
        Dim programma As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger"))
        For Each d In Directory.GetDirectories(programma, "*", SearchOption.AllDirectories).Concat({programma})
            Directory.CreateDirectory(d.Replace(programma, Cartella))
        Next
        For Each f In Directory.GetFiles(programma, "*", SearchOption.AllDirectories)
            File.Copy(f, f.Replace(programma, Cartella))
        Next
        mono_runtime_set_main_args(1, New String() {Path.Combine(Cartella, "BBlogger.exe")})
        Bbl = New ClassBBlogger()
        Globale.GetField("BBL").SetValue(Nothing, Bbl)
        Bbl.ExecSqlParametri("INSERT INTO tabellauser (MYCALL, LOCATOR) VALUES (?, ?)", "IK0TST", "JN61FW")
        Bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, FAVORITEBANDS, FAVORITEMODES) VALUES (?, ?, ?, ?, ?)", "IK0TST", "TestLog", 0, "", "")
        Ini("LastLogUsed") = "TestLog"
    End Sub

    ''' <summary>A key of BBLconfig.ini's MainConfiguration, through the program's own functions.</summary>
    Public Shared Property Ini(ByVal chiave As String) As String
        Get
            Return CStr(Globale.GetMethod("LeggeFileIniBBLogger").Invoke(Nothing, New Object() {"MainConfiguration", chiave}))
        End Get
        Set(value As String)
            Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {"MainConfiguration", chiave, value})
        End Set
    End Property

    ''' <summary>The controls of the program's forms are Friend members: taken by name.</summary>
    Public Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    Public Shared Function Chiama(ByVal o As Object, ByVal nome As String, ParamArray argomenti() As Object) As Object
        Return o.GetType().GetMethod(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, argomenti)
    End Function

    ''' <summary>
    ''' Runs apri while a timer answers Yes/OK to the program's message boxes and, once the window named
    ''' nome is open (a modal one as well), runs dentro on it.
    ''' </summary>
    Public Shared Sub Durante(ByVal apri As Action, Optional ByVal nome As String = "", Optional ByVal dentro As Action(Of Form) = Nothing)
        Dim fatto As Boolean = False
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().Name = "MessageBoxForm" Then f.DialogResult = DialogResult.Yes
                                   Next
                                   If Not fatto AndAlso nome <> "" AndAlso Application.OpenForms(nome) IsNot Nothing Then
                                       fatto = True
                                       dentro(Application.OpenForms(nome))
                                   End If
                               End Sub
            t.Start()
            apri()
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
