Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports BBlogger

Partial Public Class PrintTests

    <Fact>
    Public Sub StandardOmCardsPrintOneCardPerCallWithItsQsosAndMarkTheQslsSent()
        ' the fixture's answers, but the print dialog after the preview is cancelled: no page goes to a printer
        Dim risposte As New Timer With {.Interval = 100}
        AddHandler risposte.Tick, Sub()
                                      Dim dialogo As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(d) d.GetType().FullName = "System.Windows.Forms.CommonDialog+DialogForm")
                                      If dialogo IsNot Nothing Then dialogo.DialogResult = DialogResult.Cancel Else Risponditore_Tick(Nothing, EventArgs.Empty)
                                  End Sub
        risposte.Start()
        Dim carte As ClassQSLcustom
        ' the form of Print > QSL > OM-OM
        Using f As New FormQsl()
            f.Show()
            Dim grid As DataGridView = Parte(Of DataGridView)(f, "GridQsl")
            Attendi(Function() grid.RowCount = 3)
            Assert.IsType(Of UCqslHorOM)(Parte(Of SplitContainer)(f, "SplitContainer1").Panel2.Controls(0))
            Parte(Of ToolStripButton)(f, "BtnSelAll").PerformClick()
            Attendi(Function() Parte(Of ToolStripLabel)(f, "LblQsoSelected").Text.EndsWith(": 3"))
            Parte(Of TabControl)(f, "TabControl1").SelectedIndex = 1
            Parte(Of Button)(f, "Btnprint").PerformClick()
            carte = CType(GetType(FormQslCustom).GetField("mDoc", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), ClassQSLcustom)
        End Using
        risposte.Stop()
        Assert.Same(carte, anteprima)
        ' one card per call, its QSOs in the card's table
        Dim perCall = CType(carte.Qsls, List(Of Control)).Cast(Of UCqslHorOM)().ToDictionary(Function(c) c.LblQslYourcall.Text)
        Assert.Equal(New String() {"DL1ABC", "F5XYZ"}, perCall.Keys.OrderBy(Function(k) k).ToArray())
        Assert.Equal("IK0TST", perCall("DL1ABC").LblQslMycall.Text)
        Dim righe = perCall("DL1ABC").TableQso.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).OrderBy(Function(s) s).ToArray()
        Assert.Equal(New String() {"01-05-2024 10:00 20M SSB 59 ", "02-05-2024 11:00 40M CW 59 "}, righe)
        Assert.Equal(1, perCall("F5XYZ").TableQso.Rows.Count)
        ' the card's text and its table's grid drawn on the page (the text alone makes some 600 dark points)
        Assert.True(pixelPagina > 1000)
        For Each id As Integer In ids
            Assert.Equal("Y", bbl.GetDataQSo(id).QSLs)
        Next
    End Sub
End Class
