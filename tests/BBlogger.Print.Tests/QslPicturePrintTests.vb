Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports Xunit
Imports BBlogger

Partial Public Class PrintTests

    <Fact>
    Public Sub QslPictureIsPrintedOnThePageWhereThePrintableAreaIsEmpty()
        ' An all-black 1200 × 800 picture has a 3:2 shape, so its scaled height can be checked.
        Using bmp As New Bitmap(1200, 800), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.Black)
            bmp.Save(Path.Combine(cartella, "QslImage", ids(0) & "_F.JPG"), Imaging.ImageFormat.Jpeg)
        End Using
        Using f As New FormQslPicture(), pagina As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(pagina)
            f.Show()
            f.OpenQsoImage(ids(0))
            g.Clear(Color.White)
            ' the page as Mono hands it to the document's page handler: the printable area 0 x 0
            Dim impostazioni As New PageSettings()
            Assert.True(impostazioni.PrintableArea.IsEmpty)
            ' Margins of 50 on a 850 × 1100 page leave 750 × 1000 to print in.
            Dim e As New PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), impostazioni)
            ' The form's private page handler is called directly, with Nothing as sender.
            f.GetType().GetMethod("PrintPageHandler", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, New Object() {Nothing, e})
            ' the picture scaled into the margins' width keeping its shape: 750 x 500
            Assert.Equal(Color.Black.ToArgb(), pagina.GetPixel(700, 450).ToArgb())
            Assert.Equal(Color.White.ToArgb(), pagina.GetPixel(700, 550).ToArgb())
        End Using
    End Sub
End Class
