Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Tools.Tests.Programma

''' <summary>The log-management and tools jobs: logs, columns, filters, managers, expeditions, history, searches, settings.</summary>
Public Class ToolsTests

    <Fact>
    Public Sub SecondLogIsCreatedByFormLogForTheOperator()
        Using p As New Programma()
            Using f As New FormLog()
                f.Show()
                Parte(Of TextBox)(f, "TextLog").Text = "Second Log"
                Durante(Sub() Parte(Of Button)(f, "BtnSave").PerformClick())
            End Using
            Dim v = p.Bbl.GetMyVistaData("Second_Log")
            Assert.Equal("IK0TST", v.MYCALL)
            Assert.Equal(ClassBBlogger.TipoLOG.HUNTER, v.TIPOLOG)
            Assert.Equal(2, p.Bbl.GetAllLogName().Count)
        End Using
    End Sub
End Class
