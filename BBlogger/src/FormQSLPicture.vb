' Shows, stores, prints and deletes up to six picture files for one QSO, each kept in
' BBL.qslImagePath under the name "<id>_<slot>.<ext>" with the slot suffixes F, B, 3, 4, 5 and 6.
' A caller must run OpenQsoImage first, because it sets Idqso, translates the captions and picks
' the first slot that has a file. The six slot buttons and ColoraTasto mark which slot is active
' by its back colour. SalvaImmagine later reads that colour to decide where an opened file is
' copied. Every display goes through OpenImage, which reads the path in imageName into the
' netPicview viewer drawn on Panel2.
Imports System.IO
Imports System.Drawing.Printing

Public Class FormQslPicture

    ''' <summary>
    ''' Viewer that draws on Panel2. It is created in the Load handler, so any method that uses it
    ''' before the form has loaded would hit Nothing.
    ''' </summary>
    Dim Viewer As BBMaps.netPicview
    ''' <summary>
    ''' QSO id set by OpenQsoImage. Every slot file name is built from it, so it stays 0 until that
    ''' call.
    ''' </summary>
    Dim Idqso As Int32
    ''' <summary>
    ''' Full path of the file that OpenImage loads next, or that the viewer is showing.
    ''' BtnDelete_Click deletes this path.
    ''' </summary>
    Dim imageName As String

    Private Sub FormKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub FormQslPicture_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Binds the viewer to Panel2 and caps zoom between 0.01 and 40. CurZoom values computed
        ' elsewhere are meant to stay within these bounds.
        Viewer = New BBMaps.netPicview(Panel2, Nothing)
        Viewer.MinZoom = 0.01
        Viewer.MaxZoom = 40
    End Sub

    Private Sub BtnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpen.Click
        Try
            Dim ofile As OpenFileDialog = New OpenFileDialog()
            ofile.Filter = "JPeg Image|*.jpg|Bitmap Image|*.bmp|Gif Image|*.gif|Png Image|*.png"
            ofile.Title = "Open QSO Image File"
            ofile.RestoreDirectory = True
            ' When the user confirms, the chosen file is shown first. SalvaImmagine then saves the
            ' displayed bitmap into the highlighted slot and reopens it from there, so imageName
            ' ends up pointing at the stored copy and not at the file that was picked.
            If ofile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                imageName = ofile.FileName
                OpenImage()
                System.Threading.Thread.Sleep(500)
                SalvaImmagine()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FormQslPicture_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' Fits the picture height to the panel, then lowers the result by 0.1. For example, a
            ' 600 px panel and a 1200 px image give 600/1200 − 0.1 = 0.4. When no image is loaded,
            ' Viewer.Image is Nothing and the NullReferenceException is swallowed by the empty
            ' Catch.
            If Not IsNothing(Viewer) Then Viewer.CurZoom = Panel2.Height / Viewer.Image.Height - 0.1
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads imageName into the viewer, shows the panel and fits the zoom to the panel height. Any
    ''' load failure, such as a missing or non-image file, is reported in a message box and the
    ''' previous image is kept.
    ''' </summary>
    Private Sub OpenImage()
        Try

            ' Load Bitmap
            Dim OpenedBitmap As Bitmap = CType(Image.FromFile(imageName), Bitmap)

            ' free image
            If Viewer.Image IsNot Nothing Then
                ' Image.FromFile keeps the file locked until the bitmap is disposed. Disposing the
                ' old image here releases that lock and its GDI+ memory before the reference is
                ' replaced.
                Viewer.Image.Dispose()
                Viewer.Image = Nothing
            End If

            ' open image
            Viewer.Image = OpenedBitmap
            Panel2.Visible = True

            ' set zoomlevel (optional)
            Viewer.CurZoom = Panel2.Height / Viewer.Image.Height - 0.1

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point for the form. It translates the captions, fills the QSO info label from
    ''' BBL.GetDataQSo and shows the first slot that has a file.
    ''' </summary>
    Public Sub OpenQsoImage(ByVal ParId As Int32)

        Try
            Dim Toolt As New ToolTip
            ' traduzione 
            BtnOpen.Text = BBL.GetResource("QslImageLoad")
            BtnDelete.Text = BBL.GetResource("QslImageDel")
            Toolt.SetToolTip(BtnImg1, BBL.GetResource("QslImage1"))
            Toolt.SetToolTip(btnStampa, BBL.GetResource("QslImagePrint"))
            ' Must be set before any lookup below, because every search pattern is built from
            ' Idqso.
            Idqso = ParId
            ' dati qso
            Dim RecordQso As ClassBBlogger.QSOLOG
            RecordQso = BBL.GetDataQSo(ParId, 0)
            LblInfoQso.Text = "Callsign : " & RecordQso.CALLSIGN
            LblInfoQso.Text += "       - Date : " & RecordQso.DATAUTC_ON
            LblInfoQso.Text += "       - Mode : " & RecordQso.MODO
            LblInfoQso.Text += "       - Band : " & RecordQso.BANDA
            ColoraTasto(1)
            imageName = ""
            Dim Trovato As Boolean = False
            Dim Files() As String
            Dim Patt As String = ""
            Patt = Idqso.ToString() & "_F"
            ' Slots are tried in the order F, B, 3, 4, 5, 6, and the first match wins. For id 12,
            ' the first pattern is "12_F.*". If several extensions exist for one slot, only
            ' Files(0) is used.
            Files = Directory.GetFiles(BBL.qslImagePath, Patt & ".*")
            If Files.Length > 0 Then
                imageName = Files(0)
                ColoraTasto(1)
                Trovato = True
            End If
            If Trovato = False Then
                Patt = Idqso.ToString() & "_B"
                Files = Directory.GetFiles(BBL.qslImagePath, Patt & ".*")
                If Files.Length > 0 Then
                    imageName = Files(0)
                    ColoraTasto(2)
                    Trovato = True
                End If
            End If
            If Trovato = False Then
                Patt = Idqso.ToString() & "_3"
                Files = Directory.GetFiles(BBL.qslImagePath, Patt & ".*")
                If Files.Length > 0 Then
                    imageName = Files(0)
                    ColoraTasto(3)
                    Trovato = True
                End If
            End If
            If Trovato = False Then
                Patt = Idqso.ToString() & "_4"
                Files = Directory.GetFiles(BBL.qslImagePath, Patt & ".*")
                If Files.Length > 0 Then
                    imageName = Files(0)
                    ColoraTasto(4)
                    Trovato = True
                End If
            End If
            If Trovato = False Then
                Patt = Idqso.ToString() & "_5"
                Files = Directory.GetFiles(BBL.qslImagePath, Patt & ".*")
                If Files.Length > 0 Then
                    imageName = Files(0)
                    ColoraTasto(5)
                    Trovato = True
                End If
            End If
            If Trovato = False Then
                Patt = Idqso.ToString() & "_6"
                Files = Directory.GetFiles(BBL.qslImagePath, Patt & ".*")
                If Files.Length > 0 Then
                    imageName = Files(0)
                    ColoraTasto(6)
                    Trovato = True
                End If
            End If
            ' With a file found, deleting and printing are enabled and opening is disabled, so a
            ' new file can be loaded only into an empty slot. With nothing found, slot 1 is
            ' highlighted so that a later Open saves as "_F".
            If Trovato = True Then
                OpenImage()
                BtnDelete.Enabled = True
                btnStampa.Enabled = True
                BtnOpen.Enabled = False
            Else
                ColoraTasto(1)
                BtnDelete.Enabled = False
                btnStampa.Enabled = False
                BtnOpen.Enabled = True
            End If
        Catch ex As Exception
            ' Any failure, for example a missing image folder or a failed QSO read, ends in a
            ' message box and closes the form.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Me.Close()
        End Try
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        Try
            ' Acts only on an existing file. After a confirmed delete, the slot's highlight stays
            ' as it is and the buttons switch to the empty state, so Open is available again for
            ' that slot.
            If File.Exists(imageName) Then
                If MsgBox(BBL.GetResource("MsgDeleteQslImage"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' free image
                    If Viewer.Image IsNot Nothing Then
                        ' The bitmap must be disposed before File.Delete. Otherwise the lock held
                        ' by Image.FromFile would make the delete fail.
                        Viewer.Image.Dispose()
                        Viewer.Image = Nothing
                    End If
                    File.Delete(imageName)
                    Viewer.Image = Nothing
                    Panel2.Visible = False
                    btnStampa.Enabled = False
                    BtnDelete.Enabled = False
                    BtnOpen.Enabled = True
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' PrintPage handler that draws the current viewer image at the page origin. It shrinks the
    ''' image to fit the printable area while keeping the aspect ratio, and it never enlarges the
    ''' image.
    ''' </summary>
    Private Sub PrintPageHandler(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        Dim immagine = Viewer.Image

        Dim newHeight As Integer
        Dim newWidth As Integer

        ' Despite their names, imageHeight holds the width and imageWidth holds the height.
        ' maxHeight and maxWidth follow the same swap, so each comparison still pairs width with
        ' width and height with height.
        Dim imageHeight As Integer = immagine.Width
        Dim imageWidth As Integer = immagine.Height

        ' Where the printable area is empty (Mono reports 0 x 0) the margins bound the picture.
        Dim area As RectangleF = If(e.PageSettings.PrintableArea.IsEmpty, e.MarginBounds, e.PageSettings.PrintableArea)
        Dim maxHeight As Integer = CInt(area.Width)
        Dim maxWidth As Integer = CInt(area.Height)

        ' Scaling happens only when either side overflows. The smaller of the two ratios is used
        ' so that both sides fit.
        If (imageHeight > maxHeight) Or (imageWidth > maxWidth) Then

            Dim resizeWidth As Double = CDbl(maxHeight / imageHeight)
            Dim resizeHeight As Double = CDbl(maxWidth / imageWidth)

            Dim resizeMultiplier As Double = Math.Min(resizeWidth, resizeHeight)

            ' Example: a 2000×1500 image on an 800×1100 area gives ratios 0.4 and 0.733. The
            ' minimum, 0.4, makes the drawn size 800×600.
            newWidth = CInt(imageHeight * resizeMultiplier)
            newHeight = CInt(imageWidth * resizeMultiplier)
        Else
            newWidth = imageHeight
            newHeight = imageWidth
        End If

        ' Draws at (0, 0), which is the top-left corner of the graphics surface and not the margin
        ' origin.
        e.Graphics.DrawImage(immagine, 0, 0, newWidth, newHeight)

    End Sub

    ''' <summary>
    ''' Printing starts only when the print dialog returns OK. pd.Print then raises PrintPage, which
    ''' PrintPageHandler answers for a single page.
    ''' </summary>
    Private Sub PrintImage()

        Dim pd As New PrintDocument
        AddHandler pd.PrintPage, AddressOf PrintPageHandler
        Dim pdDialog As New System.Windows.Forms.PrintDialog
        pdDialog.Document = pd
        If pdDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pd.Print()
        End If

    End Sub

    Private Sub btnStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStampa.Click
        PrintImage()
    End Sub

    ''' <summary>
    ''' Finds the highlighted slot by comparing each button's colour with btnStampa's colour, which
    ''' ColoraTasto uses as the neutral colour. The first button that differs gives the slot number.
    ''' If none differs, nothing is saved.
    ''' </summary>
    Private Sub SalvaImmagine()
        Try
            If BtnImg1.BackColor <> btnStampa.BackColor Then
                SalvaImmagineNr(1)
            ElseIf BtnImg2.BackColor <> btnStampa.BackColor Then
                SalvaImmagineNr(2)
            ElseIf BtnImg3.BackColor <> btnStampa.BackColor Then
                SalvaImmagineNr(3)
            ElseIf BtnImg4.BackColor <> btnStampa.BackColor Then
                SalvaImmagineNr(4)
            ElseIf BtnImg5.BackColor <> btnStampa.BackColor Then
                SalvaImmagineNr(5)
            ElseIf BtnImg6.BackColor <> btnStampa.BackColor Then
                SalvaImmagineNr(6)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Slot numbers outside 1–6, or an empty viewer, are ignored without saving. The target is
    ''' always "&lt;id&gt;_&lt;suffix&gt;.JPG" in BBL.qslImagePath.
    ''' </summary>
    Private Sub SalvaImmagineNr(ByVal nr As Int16)
        If nr < 1 Or nr > 6 Then Exit Sub
        If Viewer.Image Is Nothing Then Exit Sub
        Try
            Dim NomeFoto As String = ""
            Select Case nr
                Case 1
                    NomeFoto = Path.Combine(BBL.qslImagePath, Idqso.ToString()) & "_F.JPG"
                Case 2
                    NomeFoto = Path.Combine(BBL.qslImagePath, Idqso.ToString()) & "_B.JPG"
                Case 3
                    NomeFoto = Path.Combine(BBL.qslImagePath, Idqso.ToString()) & "_3.JPG"
                Case 4
                    NomeFoto = Path.Combine(BBL.qslImagePath, Idqso.ToString()) & "_4.JPG"
                Case 5
                    NomeFoto = Path.Combine(BBL.qslImagePath, Idqso.ToString()) & "_5.JPG"
                Case 6
                    NomeFoto = Path.Combine(BBL.qslImagePath, Idqso.ToString()) & "_6.JPG"
            End Select
            If Not String.IsNullOrWhiteSpace(NomeFoto) Then
                ' Saves the displayed bitmap, then points imageName at the new file and reloads it
                ' through OpenImage. From then on, the viewer holds the stored copy.
                Viewer.Image.Save(NomeFoto)
                imageName = NomeFoto
                OpenImage()
                BtnDelete.Enabled = True
                btnStampa.Enabled = True
                BtnOpen.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Resets all six slot buttons to btnStampa's colour, then highlights one of them. Slot 1 gets
    ''' Yellow and slots 2–6 get YellowGreen. Values outside 1–6 leave every colour unchanged.
    ''' </summary>
    Private Sub ColoraTasto(ByVal nr As Int16)
        If nr < 1 Or nr > 6 Then Exit Sub
        BtnImg1.BackColor = btnStampa.BackColor
        BtnImg2.BackColor = btnStampa.BackColor
        BtnImg3.BackColor = btnStampa.BackColor
        BtnImg4.BackColor = btnStampa.BackColor
        BtnImg5.BackColor = btnStampa.BackColor
        BtnImg6.BackColor = btnStampa.BackColor
        Select Case nr
            Case 1
                BtnImg1.BackColor = Color.Yellow
            Case 2
                BtnImg2.BackColor = Color.YellowGreen
            Case 3
                BtnImg3.BackColor = Color.YellowGreen
            Case 4
                BtnImg4.BackColor = Color.YellowGreen
            Case 5
                BtnImg5.BackColor = Color.YellowGreen
            Case 6
                BtnImg6.BackColor = Color.YellowGreen
        End Select
    End Sub

    ''' <summary>
    ''' Selects slot F. If a file exists for it, the file is shown and delete and print are enabled.
    ''' Otherwise the viewer is cleared and Open is enabled, so a file picked next is saved as "_F".
    ''' </summary>
    Private Sub ImgBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImg1.Click
        Try
            ColoraTasto(1)
            Dim Files() As String
            Files = Directory.GetFiles(BBL.qslImagePath, Idqso & "_F" & ".*")
            If Files.Length > 0 Then
                imageName = Files(0)
                Panel2.Visible = True
                OpenImage()
                BtnDelete.Enabled = True
                btnStampa.Enabled = True
                BtnOpen.Enabled = False
            Else
                Panel2.Visible = False
                ' The image is disposed before the reference is cleared, so the file lock from
                ' Image.FromFile is released.
                If Viewer.Image IsNot Nothing Then Viewer.Image.Dispose()
                Viewer.Image = Nothing
                BtnDelete.Enabled = False
                btnStampa.Enabled = False
                BtnOpen.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the slot 1 handler, for suffix "_B".
    ''' </summary>
    Private Sub BtnImg2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImg2.Click
        Try
            ColoraTasto(2)
            Dim Files() As String
            Files = Directory.GetFiles(BBL.qslImagePath, Idqso & "_B" & ".*")
            If Files.Length > 0 Then
                imageName = Files(0)
                Panel2.Visible = True
                OpenImage()
                BtnDelete.Enabled = True
                btnStampa.Enabled = True
                BtnOpen.Enabled = False
            Else
                Panel2.Visible = False
                If Viewer.Image IsNot Nothing Then Viewer.Image.Dispose()
                Viewer.Image = Nothing
                BtnDelete.Enabled = False
                btnStampa.Enabled = False
                BtnOpen.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the slot 1 handler, for suffix "_3".
    ''' </summary>
    Private Sub BtnImg3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImg3.Click
        Try
            ColoraTasto(3)
            Dim Files() As String
            Files = Directory.GetFiles(BBL.qslImagePath, Idqso & "_3" & ".*")
            If Files.Length > 0 Then
                imageName = Files(0)
                Panel2.Visible = True
                OpenImage()
                BtnDelete.Enabled = True
                btnStampa.Enabled = True
                BtnOpen.Enabled = False
            Else
                Panel2.Visible = False
                If Viewer.Image IsNot Nothing Then Viewer.Image.Dispose()
                Viewer.Image = Nothing
                BtnDelete.Enabled = False
                btnStampa.Enabled = False
                BtnOpen.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the slot 1 handler, for suffix "_4".
    ''' </summary>
    Private Sub BtnImg4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImg4.Click
        Try
            ColoraTasto(4)
            Dim Files() As String
            Files = Directory.GetFiles(BBL.qslImagePath, Idqso & "_4" & ".*")
            If Files.Length > 0 Then
                imageName = Files(0)
                Panel2.Visible = True
                OpenImage()
                BtnDelete.Enabled = True
                btnStampa.Enabled = True
                BtnOpen.Enabled = False
            Else
                Panel2.Visible = False
                If Viewer.Image IsNot Nothing Then Viewer.Image.Dispose()
                Viewer.Image = Nothing
                BtnDelete.Enabled = False
                btnStampa.Enabled = False
                BtnOpen.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the slot 1 handler, for suffix "_5".
    ''' </summary>
    Private Sub BtnImg5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImg5.Click
        Try
            ColoraTasto(5)
            Dim Files() As String
            Files = Directory.GetFiles(BBL.qslImagePath, Idqso & "_5" & ".*")
            If Files.Length > 0 Then
                imageName = Files(0)
                Panel2.Visible = True
                OpenImage()
                BtnDelete.Enabled = True
                btnStampa.Enabled = True
                BtnOpen.Enabled = False
            Else
                Panel2.Visible = False
                If Viewer.Image IsNot Nothing Then Viewer.Image.Dispose()
                Viewer.Image = Nothing
                BtnDelete.Enabled = False
                btnStampa.Enabled = False
                BtnOpen.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the slot 1 handler, for suffix "_6".
    ''' </summary>
    Private Sub BtnImg6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImg6.Click
        Try
            ColoraTasto(6)
            Dim Files() As String
            Files = Directory.GetFiles(BBL.qslImagePath, Idqso & "_6" & ".*")
            If Files.Length > 0 Then
                imageName = Files(0)
                Panel2.Visible = True
                OpenImage()
                BtnDelete.Enabled = True
                btnStampa.Enabled = True
                BtnOpen.Enabled = False
            Else
                Panel2.Visible = False
                If Viewer.Image IsNot Nothing Then Viewer.Image.Dispose()
                Viewer.Image = Nothing
                BtnDelete.Enabled = False
                btnStampa.Enabled = False
                BtnOpen.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
