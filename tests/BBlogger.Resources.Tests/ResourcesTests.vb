Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>BBlogger's windows built from their embedded resources, in every language the program offers.</summary>
Public Class ResourcesTests

    ' Application.StartupPath is the folder of the process's first argument: set to a copy of the program's
    ' folder, where ClassBBlogger finds its settings and database.
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Private Shared Sub NellaCartellaDelProgramma(ByVal prova As Action(Of ClassBBlogger))
        Dim programma As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "BBlogger"))
        Dim cartella As String = Path.Combine(Path.GetTempPath(), "BBloggerRes" & Guid.NewGuid().ToString("N"))
        For Each sotto As String In New String() {"", "FilesDataBase"}
            Directory.CreateDirectory(Path.Combine(cartella, sotto))
            For Each f As String In Directory.GetFiles(Path.Combine(programma, sotto))
                File.Copy(f, Path.Combine(cartella, sotto, Path.GetFileName(f)))
            Next
        Next
        Dim argomenti As String() = Environment.GetCommandLineArgs()
        mono_runtime_set_main_args(1, New String() {Path.Combine(cartella, "BBlogger.exe")})
        Try
            ' as FormBase's Load does before any other window opens
            Dim bbl As New ClassBBlogger()
            GetType(FormBase).Assembly.GetType("BBlogger.ModuleGlobal").GetField("BBL").SetValue(Nothing, bbl)
            prova(bbl)
        Finally
            mono_runtime_set_main_args(argomenti.Length, argomenti)
            Directory.Delete(cartella, True)
        End Try
    End Sub

    <Fact>
    Public Sub EveryFormAndControlIsCreatedWithItsResources()
        NellaCartellaDelProgramma(
            Sub(bbl)
                Dim errori As New List(Of String)
                Dim creati As Integer = 0
                For Each t As Type In GetType(FormBase).Assembly.GetTypes()
                    If t.Namespace = "BBlogger" AndAlso GetType(Control).IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso
                       t IsNot GetType(ClassBBlogger) AndAlso t.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, Type.EmptyTypes, Nothing) IsNot Nothing Then
                        Try
                            CType(Activator.CreateInstance(t, True), Control).Dispose()
                            creati += 1
                        Catch ex As Exception
                            errori.Add(t.Name & ": " & ex.GetBaseException().Message)
                        End Try
                    End If
                Next
                Assert.Empty(errori)
                Assert.True(creati > 60, creati & " created")
            End Sub)
    End Sub

    <Fact>
    Public Sub MainWindowMenusHaveTheirTextsInEveryLanguage()
        NellaCartellaDelProgramma(
            Sub(bbl)
                Using f As New FormBase()
                    For Each lingua As ClassBBlogger.Lingua In [Enum].GetValues(GetType(ClassBBlogger.Lingua))
                        bbl.MyLanguage = lingua
                        GetType(FormBase).GetMethod("LoadLanguage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)
                        For Each voce As String In New String() {"MenuNewOM", "MenuNuovoLog", "MenuStampe", "PrintQsl", "TollNewMyAward", "CheckBBLoggerUpdateToolStripMenuItem"}
                            Dim testo As String = CType(GetType(FormBase).GetProperty(voce, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(f), ToolStripMenuItem).Text
                            Assert.False(String.IsNullOrEmpty(testo), lingua.ToString() & " " & voce)
                        Next
                    Next
                End Using
            End Sub)
    End Sub
End Class
