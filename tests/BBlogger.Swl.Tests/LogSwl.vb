Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports BBlogger

''' <summary>
''' A copy of the program's folder with a short-wave listener as operator and, once Apri is called,
''' his SWL log open in the log view (UCLogger), as the main window holds it.
''' </summary>
Public Class LogSwl
    Implements IDisposable

    ' Application.StartupPath is the folder of the process's first argument: the copy's BBlogger.exe.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public Const Ascoltatore As String = "I1-12345"
    Public Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "BBloggerSwl" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Bbl As ClassBBlogger
    Public Logger As UCLogger
    Private ReadOnly finestra As New Form()
    Private ReadOnly argomenti As String() = Environment.GetCommandLineArgs()

    Public Sub New()
        Dim programma As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger"))
        ' cp -a keeps the build's letter-case links as links (copied file by file, each folder came twice)
        System.Diagnostics.Process.Start("cp", "-a """ & programma & """ """ & Cartella & """").WaitForExit()
        mono_runtime_set_main_args(1, New String() {Path.Combine(Cartella, "BBlogger.exe")})
        Bbl = New ClassBBlogger()
        Globale.GetField("BBL").SetValue(Nothing, Bbl)
        ' the operator as FormOM saves a listener (TYPEOM: the index of TipoOM.SWL)
        Bbl.ExecSqlParametri("INSERT INTO tabellauser (MYCALL, LOCATOR, TYPEOM) VALUES (?, ?, ?)", Ascoltatore, "JN61FW", CStr(CInt(ClassBBlogger.TipoOM.SWL)))
        Bbl.LoadTableMyAwards()
    End Sub

    ''' <summary>The listener's log (as FormLog writes it) opened in the log view, or with om an operator's HUNTER log (Contatti).</summary>
    Public Sub Apri(Optional ByVal om As Boolean = False)
        Dim nome As String = If(om, "Contatti", "Ascolti")
        If om Then Bbl.ExecSqlParametri("INSERT INTO tabellauser (MYCALL, LOCATOR, TYPEOM) VALUES (?, ?, ?)", "IK0TST", "JN61FW", "0")
        Bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, FAVORITEBANDS, FAVORITEMODES) VALUES (?, ?, ?, ?, ?)", If(om, "IK0TST", Ascoltatore), nome, CInt(If(om, ClassBBlogger.TipoLOG.HUNTER, ClassBBlogger.TipoLOG.SWL)), "", "")
        Globale.GetMethod("ScriviFileIniBBlogger").Invoke(Nothing, New Object() {"MainConfiguration", "LastLogUsed", nome})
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

    Public Shared Sub Attendi(ByVal condizione As Func(Of Boolean), ByVal secondi As Integer)
        Dim fine = Now.AddSeconds(secondi)
        Do Until condizione() OrElse Now > fine
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Runs apri while a timer answers the program's message boxes, keeping their texts.</summary>
    Public Shared Function Durante(ByVal apri As Action, Optional ByVal nome As String = "", Optional ByVal dentro As Action(Of Form) = Nothing) As List(Of String)
        Dim testi As New List(Of String)
        Dim fatto As Boolean = False
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           testi.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                                           f.DialogResult = DialogResult.Yes
                                       End If
                                   Next
                                   If Not fatto AndAlso nome <> "" AndAlso Application.OpenForms(nome) IsNot Nothing Then
                                       fatto = True
                                       dentro(Application.OpenForms(nome))
                                   End If
                               End Sub
            t.Start()
            apri()
        End Using
        Return testi
    End Function

    ''' <summary>The log's rows of the station heard, as stored.</summary>
    Public Function Ascolti(ByVal callsign As String) As DataTable
        Return Bbl.TabellaParametri("SELECT * FROM mylog WHERE LOGNAME=? AND CALLSIGN=?", "Ascolti", callsign)
    End Function

    ''' <summary>A station heard, as the log view's New QSO (F2) opens the SWL window for it, with the station it worked, saved with Save.</summary>
    Public Function Ascolta(ByVal callsign As String, ByVal callsign2 As String) As FormSwl
        Dim q As New ClassBBlogger.QSOLOG()
        Bbl.ClearQSO(q, CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG))
        q.CALLSIGN = callsign
        Logger.NewQso(q, False)
        Dim f = CType(Application.OpenForms("FormSwl"), FormSwl)
        Parte(Of TextBox)(f, "TextCall2").Text = callsign2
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
