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
Partial Public Class AwardsTests
    <Fact>
    Public Sub ZZExploreRefs()
        ConIlLog(
            Sub(bbl, cartella)
                For Each codice As Short In New Short() {248, 339, 291, 54}
                    For Each tipo As ClassAward.CUSTOMERaward In [Enum].GetValues(GetType(ClassAward.CUSTOMERaward))
                        Console.WriteLine("@@AWARD " & codice & " " & tipo.ToString())
                        Try
                            Using u As New UCvariAwards()
                                Dim q As New ClassBBlogger.QSOLOG With {.ID = 1, .CODEDXCC = codice, .CALLSIGN = "DL1ABC", .DATAUTC_ON = New DateTime(2024, 3, 1), .COMMENT = ""}
                                u.LoadControlAward(q)
                                GetType(UCvariAwards).GetMethod("ButtonAwardClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(u, New Object() {tipo, ""})
                                Dim g = Parte(Of DataGridView)(u, "DataGridAwd")
                                Console.WriteLine("@@TOT rows=" & g.RowCount & " panels=" & Parte(Of FlowLayoutPanel)(u, "FlowAW").Controls.Count)
                            End Using
                        Catch ex As Exception
                            Console.WriteLine("@@FAIL " & ex.ToString())
                        End Try
                    Next
                Next
            End Sub)
    End Sub
End Class
