Imports System.Data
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
    Inherits CartellaProgramma

    Public Shared ReadOnly Globale As Type = GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal")
    Public ReadOnly Bbl As ClassBBlogger

    Public Sub New()
        Bbl = New ClassBBlogger()
        Globale.GetField("BBL").SetValue(Nothing, Bbl)
        Bbl.ExecSqlParametri("INSERT INTO tabellauser (MYCALL, LOCATOR, TYPEOM) VALUES (?, ?, ?)", "IK0TST", "JN61FW", 0)
        Bbl.ExecSqlParametri("INSERT INTO viste (MYCALL, LOGNAME, TIPOLOG, FAVORITEBANDS, FAVORITEMODES, CUSTOMMODES) VALUES (?, ?, ?, ?, ?, ?)", "IK0TST", "TestLog", 0, "", "", "FT8;")
        Globale.GetField("VistaLogOM").SetValue(Nothing, Bbl.GetMyVistaData("TestLog"))
        Ini("LastLogUsed") = "TestLog"
    End Sub

    ''' <summary>A QSO of the operator's log as the log stores it.</summary>
    Public Sub Qso(ByVal logname As String, ByVal callsign As String, ByVal banda As String, ByVal dxcc As String, ByVal giorno As Date)
        Bbl.ExecSqlParametri("INSERT INTO mylog (MYCALL, LOGNAME, TIPO_LOG, CALLSIGN, BANDA, MODO, DXCC, CODEDXCC, WAC, WAZ, ITU, DATAUTC, DATAUTCOFF, QSLs, QSLr) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                             "IK0TST", logname, 0, callsign, banda, "SSB", dxcc, 0, 3, 14, 28, giorno, giorno.AddMinutes(5), "N", "N")
    End Sub

    ''' <summary>The callsigns of a log's QSOs, in order.</summary>
    Public Function Calls(ByVal logname As String) As String
        Return String.Join(",", Bbl.TabellaParametri("SELECT CALLSIGN FROM mylog WHERE LOGNAME=? ORDER BY CALLSIGN", logname).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Function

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

    Public Shared Function Durante(ByVal apri As Action, Optional ByVal nome As String = "", Optional ByVal dentro As Action(Of Form) = Nothing) As List(Of String)
        Return If(nome = "", Durante(apri, New (String, Action(Of Form))() {}), Durante(apri, (nome, dentro)))
    End Function

    ''' <summary>
    ''' Runs apri while a timer answers Yes/OK to the program's message boxes, keeping their texts, and, as each window of
    ''' passi opens in turn (by its Name, class name or title; a modal one as well), runs its action on it.
    ''' </summary>
    Public Shared Function Durante(ByVal apri As Action, ParamArray passi() As (nome As String, dentro As Action(Of Form))) As List(Of String)
        Dim testi As New List(Of String)
        Dim i As Integer = 0
        Dim fine = Now.AddSeconds(60)
        Using t As New Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   Dim aperte = Application.OpenForms.Cast(Of Form).ToList()
                                   ' a window left open past the minute (a job that broke) is closed, so the test ends and fails
                                   If Now > fine Then aperte.AsEnumerable().Reverse().ToList().ForEach(Sub(x) x.Close())
                                   For Each f As Form In aperte
                                       If f.GetType().Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                                           testi.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                                           f.DialogResult = DialogResult.Yes
                                       End If
                                   Next
                                   If i < passi.Length AndAlso Not aperte.Any(Function(x) x.GetType().Name = "MessageBoxForm") Then
                                       Dim f = aperte.LastOrDefault(Function(x) x.Name = passi(i).nome OrElse x.GetType().Name = passi(i).nome OrElse x.Text = passi(i).nome)
                                       If f IsNot Nothing Then
                                           i += 1
                                           passi(i - 1).dentro(f)
                                       End If
                                   End If
                               End Sub
            t.Start()
            apri()
        End Using
        Return testi
    End Function

    ''' <summary>The main window shown as the program starts it, once its log view holds the last log used.</summary>
    Public Function Principale() As FormBase
        Globale.GetField("ChiudiSubito").SetValue(Nothing, False)
        Dim f As New FormBase()
        f.Show()
        Attendi(Function() Griglia() IsNot Nothing AndAlso Griglia().DataSource IsNot Nothing, 30)
        Return f
    End Function

    ''' <summary>The log view's grid (UCLogger.GridLog) of the main window, as ModuleGlobal.MyLogger holds it.</summary>
    Public Shared Function Griglia() As DataGridView
        Dim l = Globale.GetField("MyLogger").GetValue(Nothing)
        Return If(l Is Nothing OrElse CType(l, Control).IsDisposed, Nothing, Parte(Of DataGridView)(l, "GridLog"))
    End Function

    Public Shared Function Vista() As ClassBBlogger.VISTALOG
        Return CType(Globale.GetField("VistaLogOM").GetValue(Nothing), ClassBBlogger.VISTALOG)
    End Function

    Public Shared Sub Attendi(ByVal condizione As Func(Of Boolean), ByVal secondi As Integer)
        Dim fine = Now.AddSeconds(secondi)
        Do Until condizione() OrElse Now > fine
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Overrides Sub Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        MyBase.Dispose()
    End Sub
End Class
