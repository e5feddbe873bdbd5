Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The start of the program through its own main window (FormBase), from a copy of the program's folder.</summary>
Public Class StartTests

    Private Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    <Fact>
    Public Sub MainWindowLoadsTheSettingsAndTheLogDatabaseOfTheProgramFolder()
        Dim programma As New CartellaProgramma()
        Dim cartella As String = programma.Cartella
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
            programma.Dispose()
        End Try
    End Sub
End Class
