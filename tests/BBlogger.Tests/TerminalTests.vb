Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The terminal (UCbbterm) with the handlers joined from the other version's FormTerm pieces.</summary>
Public Class TerminalTests

    ' The designer's controls are Friend members of BBlogger.exe: taken by name.
    Private Shared Function Parte(Of T)(ByVal o As Object, ByVal nome As String) As T
        Return CType(o.GetType().GetProperty(nome, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o), T)
    End Function

    <Fact>
    Public Sub BandWidthMenuReachesItsHandler()
        Using t As New UCbbterm()
            Parte(Of ToolStripMenuItem)(t, "Hz400").PerformClick()
            Assert.True(Parte(Of ToolStripMenuItem)(t, "Hz400").Checked)
            Parte(Of ToolStripMenuItem)(t, "Hz2000").PerformClick()
            Assert.True(Parte(Of ToolStripMenuItem)(t, "Hz2000").Checked)
            Assert.False(Parte(Of ToolStripMenuItem)(t, "Hz400").Checked)
        End Using
    End Sub
End Class
