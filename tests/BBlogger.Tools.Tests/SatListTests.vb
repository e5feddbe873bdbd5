Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger
Imports BBlogger.Tools.Tests.Programma

' The settings window's SAT List: the program's own satellite list editor, which saves the list sorted.
Partial Public Class ToolsTests

    <Fact>
    Public Sub SatListButtonOpensTheEditorWhoseChangesAreSaved()
        Using p As New Programma()
            Dim lista As String = Path.Combine(p.Cartella, "Satlist.txt")
            ' Two lines written out of order, so the sorted save is visible: after "ISS" is added
            ' the file must read AO-91, ISS, SO-50.
            File.WriteAllText(lista, "SO-50" & vbCrLf & "AO-91" & vbCrLf)
            Dim letto As String = Nothing
            Using f As New FormMaintenance()
                f.Show()
                ' The click handler is invoked by reflection with the form as sender, and the
                ' editor is picked up by Durante under "UCSATName".
                Durante(Sub() Chiama(f, "btnSatList_Click", f, EventArgs.Empty), "UCSATName",
                        Sub(e)
                            Dim testo = Parte(Of TextBox)(e, "TextBox1")
                            ' Kept to check that the editor showed the file exactly as written,
                            ' line breaks included.
                            letto = testo.Text
                            testo.Text &= "ISS" & vbCrLf
                            Parte(Of Button)(e, "Button1").PerformClick()
                        End Sub)
            End Using
            Assert.Equal("SO-50" & vbCrLf & "AO-91" & vbCrLf, letto)
            Assert.Equal({"AO-91", "ISS", "SO-50"}, File.ReadAllLines(lista))
        End Using
    End Sub
End Class
