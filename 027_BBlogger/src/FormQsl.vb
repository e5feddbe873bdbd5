''' <summary>
''' The standard QSL cards: FormQsl (OM to OM), FormQslaSWL (OM to SWL) and FormSWLQsl (SWL to
''' OM). Each shows its card layout, which the user can edit in place and print.
''' </summary>
Public Class FormQsl
    Inherits Form

    Protected ReadOnly Card As Control
    Friend WithEvents BtnPrint As New Button With {.Dock = DockStyle.Bottom, .Text = "Print"}
    Private WithEvents Doc As New Drawing.Printing.PrintDocument

    Public Sub New()
        Me.New(New UCqslHorOM, "QSL OM - OM")
    End Sub

    Protected Sub New(ByVal card As Control, ByVal title As String)
        Me.Card = card
        Text = title
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(card.Width + 20, card.Height + 50)
        card.Location = New Point(10, 10)
        Controls.Add(card)
        Controls.Add(BtnPrint)
    End Sub

    Private Sub BtnPrint_Click(sender As Object, e As EventArgs) Handles BtnPrint.Click
        Using d As New PrintDialog With {.Document = Doc}
            If d.ShowDialog() = DialogResult.OK Then Doc.Print()
        End Using
    End Sub

    Private Sub Doc_PrintPage(sender As Object, e As Drawing.Printing.PrintPageEventArgs) Handles Doc.PrintPage
        Using bmp As New Bitmap(Card.Width, Card.Height)
            Card.DrawToBitmap(bmp, New Rectangle(0, 0, Card.Width, Card.Height))
            e.Graphics.DrawImage(bmp, e.MarginBounds.Location)
        End Using
    End Sub
End Class

Public Class FormQslaSWL
    Inherits FormQsl
    Public Sub New()
        MyBase.New(New UCqslHorOMxSwl, "QSL OM - SWL")
    End Sub
End Class

Public Class FormSWLQsl
    Inherits FormQsl
    Public Sub New()
        MyBase.New(New UCqslHorswl, "QSL SWL - OM")
    End Sub
End Class
