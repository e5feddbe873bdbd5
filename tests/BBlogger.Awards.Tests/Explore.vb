Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Partial Public Class AwardsTests
    <Fact>
    Public Sub ZZExploreAll()
        ConIlLog(
            Sub(bbl, cartella)
                For pagina As Byte = 0 To 9
                    Dim nomi As New List(Of String)
                    Using f As New FormGestioneAward With {.SHOWAWARD = pagina}
                        f.Show()
                        Application.DoEvents()
                        For Each it In Parte(Of ToolStripComboBox)(f, "CmbAward").Items
                            nomi.Add(it.ToString())
                        Next
                    End Using
                    For Each n In nomi
                        Console.WriteLine("@@AWARD " & pagina & " " & n)
                        Try
                            Dim t = Calcola(pagina, n)
                            Console.WriteLine("@@TOT " & String.Join(" | ", t))
                        Catch ex As Exception
                            Console.WriteLine("@@FAIL " & ex.ToString())
                        End Try
                    Next
                Next
            End Sub)
    End Sub
End Class
