Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports BBlogger

''' <summary>
''' A copy of the program's folder with an operator's log (HUNTER) open in the log view (UCLogger),
''' as the main window holds it: the ground of the logging jobs.
''' </summary>
Public Class LogAperto
    Implements IDisposable

    ' Application.StartupPath is the folder of the process's first argument: the copy's BBlogger.exe.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "BBloggerQso" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Bbl As ClassBBlogger
    Public ReadOnly Logger As UCLogger
    Private ReadOnly finestra As New Form()
    Private ReadOnly argomenti As String() = Environment.GetCommandLineArgs()

    Public Sub New()
        Dim programma As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger"))
        ' cp -a keeps the build's letter-case links as links (copied file by file, each folder came twice)
        System.Diagnostics.Process.Start("cp", "-a """ & programma & """ """ & Cartella & """").WaitForExit()
        mono_runtime_set_main_args(1, New String() {Path.Combine(Cartella, "BBlogger.exe")})
        Bbl = New ClassBBlogger()
        Globale.GetField("BBL").SetValue(Nothing, Bbl)
        ' what the start leaves behind: the operator, his log, the operator's own awards loaded
        Bbl.ExecSqlParametri("INSERT INTO tabellauser (MYCALL, LOCATOR, TYPEOM) VALUES (?, ?, ?)", "IK0TST", "JN61FW", 0)
        Bbl.LoadTableMyAwards()
        Bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, FAVORITEBANDS, FAVORITEMODES) VALUES (?, ?, ?, ?, ?)", "IK0TST", "TestLog", 0, "", "")
        Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {"MainConfiguration", "LastLogUsed", "TestLog"})
        Logger = New UCLogger()
        Globale.GetField("MyLogger").SetValue(Nothing, Logger)
        finestra.Controls.Add(Logger)
        finestra.Show()
        Attendi(Function() Griglia.DataSource IsNot Nothing, 20)
    End Sub

    Public ReadOnly Property Griglia As DataGridView
        Get
            Return Parte(Of DataGridView)(Logger, "GridLog")
        End Get
    End Property

    ''' <summary>The controls of the program's forms are Friend members: taken by name.</summary>
    Public Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    Public Shared Function Chiama(ByVal o As Object, ByVal nome As String, ParamArray argomenti() As Object) As Object
        Return o.GetType().GetMethod(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, argomenti)
    End Function

    Public Shared Sub Attendi(ByVal condizione As Func(Of Boolean), ByVal secondi As Integer)
        Dim fine = Now.AddSeconds(secondi)
        Do Until condizione() OrElse Now > fine
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Runs apri while a timer answers Yes to the program's message boxes and, once the window named
    ''' nome is open (a modal one as well), another runs dentro on it (a timer's tick is not re-entered).
    ''' </summary>
    Public Shared Sub Durante(ByVal apri As Action, Optional ByVal nome As String = "", Optional ByVal dentro As Action(Of Form) = Nothing)
        Using risposta As New Timer With {.Interval = 200}, finestra As New Timer With {.Interval = 200}
            AddHandler risposta.Tick, Sub()
                                          For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                              If f.GetType().Name = "MessageBoxForm" Then f.DialogResult = DialogResult.Yes
                                          Next
                                      End Sub
            AddHandler finestra.Tick, Sub()
                                          If nome <> "" AndAlso Application.OpenForms(nome) IsNot Nothing Then
                                              finestra.Stop()
                                              dentro(Application.OpenForms(nome))
                                          End If
                                      End Sub
            risposta.Start()
            finestra.Start()
            apri()
        End Using
    End Sub

    ''' <summary>The rows of the open log's QSOs with this call, as stored.</summary>
    Public Function Qso(ByVal callsign As String) As DataTable
        Return Bbl.TabellaParametri("SELECT * FROM mylog WHERE LOGNAME=? AND CALLSIGN=?", "TestLog", callsign)
    End Function

    ''' <summary>A new QSO as the log view's New QSO (F2) opens it for a call, saved with Save.</summary>
    Public Function Logga(ByVal callsign As String, Optional ByVal iota As String = "") As FormQSO
        Dim q As New ClassBBlogger.QSOLOG()
        Bbl.ClearQSO(q, CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG))
        q.CALLSIGN = callsign
        Logger.NewQso(q, False)
        Dim f = CType(Application.OpenForms("FormQSO"), FormQSO)
        If iota <> "" Then Parte(Of TextBox)(f, "TxtIota").Text = iota
        Parte(Of Button)(f, "BtnSave").PerformClick()
        Return f
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        finestra.Dispose()
        mono_runtime_set_main_args(argomenti.Length, argomenti)
        Try
            Directory.Delete(Cartella, True)
        Catch
        End Try
    End Sub
End Class
