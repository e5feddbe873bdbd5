Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports BBlogger

''' <summary>
''' A copy of the program's folder with an operator's log (TestLog of IK0TST) open in the log view and the
''' BBTERMINAL tab (UCbbterm) made as the main window's LoadbbTERM makes it: the ground of the terminal's jobs.
''' </summary>
Public Class Terminale
    Implements IDisposable

    ' Application.StartupPath is the folder of the process's first argument: the copy's BBlogger.exe.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "BBloggerTerm" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Bbl As ClassBBlogger
    Public Term As UCbbterm
    Private ReadOnly finestra As New Form With {.Width = 1200, .Height = 800}
    Private ReadOnly argomenti As String() = Environment.GetCommandLineArgs()

    ''' <summary>tipolog 1 is an expeditioner's log; awd_enum "portable;with score".</summary>
    Public Sub New(Optional ByVal tipolog As Integer = 0, Optional ByVal awdEnum As String = "")
        Dim programma As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger"))
        ' cp -a keeps the build's letter-case links as links (copied file by file, each folder came twice)
        System.Diagnostics.Process.Start("cp", "-a """ & programma & """ """ & Cartella & """").WaitForExit()
        mono_runtime_set_main_args(1, New String() {Path.Combine(Cartella, "BBlogger.exe")})
        Bbl = New ClassBBlogger()
        Globale.GetField("BBL").SetValue(Nothing, Bbl)
        Bbl.ExecSqlParametri("INSERT INTO tabellauser (MYCALL, LOCATOR, MYNAME, STATE, TYPEOM) VALUES (?, ?, ?, ?, ?)", "IK0TST", "JN61FW", "Mario", "ITALY", "0")
        Bbl.LoadTableMyAwards()
        Bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, FAVORITEBANDS, FAVORITEMODES, AWD_ENUM) VALUES (?, ?, ?, ?, ?, ?)", "IK0TST", "TestLog", tipolog, "", "", awdEnum)
        Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {"MainConfiguration", "LastLogUsed", "TestLog"})
        Dim logger As New UCLogger()
        Globale.GetField("MyLogger").SetValue(Nothing, logger)
        finestra.Controls.Add(logger)
        finestra.Show()
        Attendi(Function() Parte(Of DataGridView)(logger, "GridLog").DataSource IsNot Nothing, 20)
        Apri()
    End Sub

    ''' <summary>The tab as LoadbbTERM makes it once a log is open (again after a setting has changed).</summary>
    Public Sub Apri()
        If Term IsNot Nothing Then Term.Dispose()
        Term = New UCbbterm With {.Dock = DockStyle.Fill}
        finestra.Controls.Add(Term)
        Term.BringToFront()
        Term.LoadComboBand()
        Term.LoadUserBBTerm()
        Application.DoEvents()
    End Sub

    ''' <summary>The value of a key of BBTermconfig.ini.</summary>
    Public Function Ini(ByVal sezione As String, ByVal chiave As String) As String
        Return CStr(Globale.GetMethod("LeggeFileIniBBTerm").Invoke(Nothing, New Object() {sezione, chiave}))
    End Function

    ''' <summary>The controls of the program's forms are Friend members: taken by name.</summary>
    Public Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    Public Function Parte(Of T)(ByVal nome As String) As T
        Return Parte(Of T)(Term, nome)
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

    ''' <summary>Runs apri while a timer, once the modal window named nome is open, runs dentro on it.</summary>
    Public Shared Sub Durante(ByVal apri As Action, ByVal nome As String, ByVal dentro As Action(Of Form))
        Dim fatto As Boolean = False
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().Name = "MessageBoxForm" Then f.DialogResult = DialogResult.Yes
                                   Next
                                   If Not fatto AndAlso Application.OpenForms(nome) IsNot Nothing Then
                                       fatto = True
                                       dentro(Application.OpenForms(nome))
                                   End If
                               End Sub
            t.Start()
            apri()
        End Using
    End Sub

    ''' <summary>Selects a word of the received text and picks a command of the RX window's menu.</summary>
    Public Sub DalRicevuto(ByVal parola As String, ByVal menu As String)
        Dim rx = Parte(Of RichTextBox)("Rxwindow")
        rx.Select(rx.Text.IndexOf(parola), parola.Length)
        Parte(Of ToolStripMenuItem)(menu).PerformClick()
    End Sub

    ''' <summary>The rows of the open log's QSOs with this call, as stored.</summary>
    Public Function Qso(ByVal callsign As String) As DataTable
        Return Bbl.TabellaParametri("SELECT * FROM mylog WHERE LOGNAME=? AND CALLSIGN=?", "TestLog", callsign)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f IsNot finestra Then f.Close()
        Next
        finestra.Dispose()
        mono_runtime_set_main_args(argomenti.Length, argomenti)
        Try
            Directory.Delete(Cartella, True)
        Catch
        End Try
    End Sub
End Class
