Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

''' <summary>The auto-clear of the spot and band grids, on the node of ClusterTests.</summary>
Partial Public Class ClusterTests

    ' A call of the same country for each number: IK2AAA, IK2AAB, ...
    Private Shared Function Nominativo(ByVal n As Integer) As String
        Return "IK2" & ChrW(65 + n \ 676) & ChrW(65 + (n \ 26) Mod 26) & ChrW(65 + n Mod 26)
    End Function

    <Fact>
    Public Sub AutoClearDropsTheOldestSpots()
        Connesso(Sub(cluster, server)
                     ' AUTO CLEAR 500: the 1001st spot clears the grids
                     Dim auto = Parte(Of ComboBox)(cluster, "CmbAutoClear")
                     auto.SelectedIndex = auto.Items.IndexOf("500")
                     Parte(Of TabControl)(cluster, "TabCluster").SelectedIndex = 2
                     Parte(Of FlowLayoutPanel)(cluster, "FlowBands").Controls.OfType(Of Button)().First(Function(b) b.Text = "20 Mt").PerformClick()
                     Dim spots = Parte(Of DataGridView)(cluster, "Gridspot")
                     Dim bande = Parte(Of DataGridView)(cluster, "GridBands")
                     For n As Integer = 0 To 1000
                         server.Send("DX de K1ABC:     14074.0  " & Nominativo(n) & "   FT8  1234Z")
                         Dim numero = n
                         If n Mod 25 = 24 OrElse n = 1000 Then Assert.True(Attendi(Function() spots.RowCount > 0 AndAlso CStr(spots.Rows(spots.RowCount - 1).Cells("colcall").Value) = Nominativo(numero)))
                     Next
                     ' the 501 oldest are gone, the newest is the last
                     For Each g In {spots, bande}
                         Assert.Equal(500, g.RowCount)
                         Assert.Equal(Nominativo(501), g.Rows(0).Cells(1).Value)
                         Assert.Equal(Nominativo(1000), g.Rows(499).Cells(1).Value)
                     Next
                 End Sub)
    End Sub
End Class
