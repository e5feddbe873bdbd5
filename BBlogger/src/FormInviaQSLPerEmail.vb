' Shows a preview of a QSL card for one QSO and emails it to the other station as a PNG attachment
' with an HTML body. The caller sets datiQSO and the Load handler then reads the last used log
' into vLog; every later handler depends on both. The card is a background picture with overlay
' labels. SalvaImmagine renders it to a bitmap, which is used both for saving by hand and for the
' attachment. The checkbox and body-note choices are stored in the "QSLEmail" INI section, so the
' next form starts with the same layout. After a successful send, the QSO row in the log database
' gets the send date.
Imports System.IO
Imports System
Imports System.Security.Permissions

Public Class FormInviaQSLPerEmail
    ''' <summary>
    ''' Must be assigned before the form loads, because the Load handler fills the QSO labels from
    ''' it with no null check.
    ''' </summary>
    Public datiQSO As ClassBBlogger.QSOLOG
    ''' <summary>
    ''' Filled in the Load handler from the "LastLogUsed" INI entry; it supplies the operator call,
    ''' name, QTH, locator and log type.
    ''' </summary>
    Dim vLog As ClassBBlogger.VISTALOG

    ''' <summary>
    ''' Card background for the current operator: one PNG per trimmed, normalized callsign under
    ''' QslEmail, so each callsign in the log keeps its own picture.
    ''' </summary>
    Public Function TornaPercorsoImmagine(vLog As ClassBBlogger.VISTALOG) As String
        Return Application.StartupPath + "\QslEmail\QSL_" + BBL.NormalizeFileName(vLog.MYCALL.Trim) + ".png"
    End Function

    ''' <summary>
    ''' Looks for a body template in order: a file for this callsign, then a generic one. SWL logs
    ''' use their own QSLBodySWL names. Returns "" when neither exists, and CostruisciCorpo then
    ''' falls back to its built-in template.
    ''' </summary>
    Public Function TornaPercorsoCorpo(vLog As ClassBBlogger.VISTALOG) As String
        Dim nome As String
        Dim nomeBase As String

        If vLog.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
            nomeBase = Application.StartupPath + "\QslEmail\QSLBodySWL_" + BBL.NormalizeFileName(vLog.MYCALL.Trim) + ".html"
            If File.Exists(nomeBase) Then
                Return nomeBase
            End If
            nomeBase = Application.StartupPath + "\QslEmail\QSLBodySWL.html"
            If File.Exists(nomeBase) Then
                Return nomeBase
            End If
            Return ""
        End If

        nomeBase = Application.StartupPath + "\QslEmail\QSLBody_" + BBL.NormalizeFileName(vLog.MYCALL.Trim) + ".html"
        If File.Exists(nomeBase) Then
            Return nomeBase
        End If
        nomeBase = Application.StartupPath + "\QslEmail\QSLBody.html"
        If File.Exists(nomeBase) Then
            Return nomeBase
        End If
        Return ""

    End Function


    Private Sub FormInviaQSLPerEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            btnCaricaImmagine.Text = BBL.GetResource("QSLEmailCaricaImmagine")
            btnSalvaImmagine.Text = BBL.GetResource("QSLEmailSalvaQSL")
            GroupBox1.Text = BBL.GetResource("QSLEmailVisualizza")
            chkMyCall.Text = BBL.GetResource("QSLMyCall")
            chkMyData.Text = BBL.GetResource("QSLMyData")
            chkComment.Text = BBL.GetResource("QSLNoteQSO")
            btnSendQsl.Text = BBL.GetResource("QSLEmailInvia")
            lblBodyNotes.Text = BBL.GetResource("QSLNoteCorpo")
            lblSendTo.Text = BBL.GetResource("QSLInviaA")

            Dim log As String
            ' Without a last-used log there is no operator data, so loading stops here and vLog is
            ' left unset.
            log = LeggeFileIniBBLogger("MainConfiguration", "LastLogUsed")
            If String.IsNullOrWhiteSpace(log) Then
                MessageBox.Show("No log selected")
                Exit Sub
            End If

            vLog = BBL.GetMyVistaData(log)

            ' QslEmail holds the card pictures and body templates; Temp holds the attachment while
            ' it is being sent. Both are created here so later File.Copy and Save calls have a
            ' target folder.
            If Not Directory.Exists(Application.StartupPath + "\QslEmail") Then
                Directory.CreateDirectory(Application.StartupPath + "\QslEmail")
            End If

            If Not Directory.Exists(Application.StartupPath + "\QslEmail\Temp") Then
                Directory.CreateDirectory(Application.StartupPath + "\QslEmail\Temp")
            End If

            If vLog.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                If File.Exists(Application.StartupPath + "\QslEmail\DatiQSLSWL.png") Then
                    ' Image.FromFile keeps the file open until the image is disposed. The scaled
                    ' copy is shown and the source is disposed, so the file on disk is not held by
                    ' the form.
                    Dim sourceImage As Image = Image.FromFile(Application.StartupPath + "\QslEmail\DatiQSLSWL.png")
                    Dim resizedImage As Image = ScaleImage(sourceImage, picDatiQso.Width, picDatiQso.Height)
                    picDatiQso.Image = resizedImage
                    sourceImage.Dispose()
                End If
            Else
                If File.Exists(Application.StartupPath + "\QslEmail\DatiQSL.png") Then
                    Dim sourceImage As Image = Image.FromFile(Application.StartupPath + "\QslEmail\DatiQSL.png")
                    Dim resizedImage As Image = ScaleImage(sourceImage, picDatiQso.Width, picDatiQso.Height)
                    picDatiQso.Image = resizedImage
                    sourceImage.Dispose()
                End If
            End If

            ' carica la immagine se esiste
            If File.Exists(TornaPercorsoImmagine(vLog)) Then
                ' The same scale-then-dispose pattern matters here, because CaricaImmagine later
                ' deletes and replaces this exact file.
                Dim sourceImage As Image = Image.FromFile(TornaPercorsoImmagine(vLog))
                Dim resizedImage As Image = ScaleImage(sourceImage, PictureBox1.Width, PictureBox1.Height)
                PictureBox1.Image = resizedImage
                sourceImage.Dispose()
            End If

            ' mette come PictureBox1 la capostipite
            picDatiQso.Parent = PictureBox1
            PictureBox1.Controls.SetChildIndex(picDatiQso, 1)
            picDatiQso.BackColor = Color.White

            lblMyCall.Parent = PictureBox1
            lblMyLocator.Parent = PictureBox1
            lblMyName.Parent = PictureBox1
            lblMyQth.Parent = PictureBox1


            lblBanda.Text = datiQSO.BANDA
            lblModo.Text = datiQSO.MODO
            lblRPT.Text = datiQSO.RSTs
            lblTo.Text = datiQSO.CALLSIGN
            lblUTC.Text = datiQSO.DATAUTC_ON.ToString("HH:mm")
            lblData.Text = datiQSO.DATAUTC_ON.ToString("yyyy MM dd")

            ' Note nella QSL - controlla lo stato 
            log = LeggeFileIniBBLogger("QSLEmail", "Note")
            ' Only an explicit "1" turns the comment on, so a missing Note setting means off.
            ' MyCall and MyDati below treat a blank value as "1" and default to on.
            If log = "1" Then
                lblNote.Text = datiQSO.COMMENT
                chkComment.Checked = True
            Else
                lblNote.Text = ""
                chkComment.Checked = False
            End If

            ' For SWL logs the note is prefixed with the second callsign: "WKD: " plus CALLSIGN2,
            ' then " - " and the comment only if the comment is not blank. chkComment_Click
            ' repeats this logic, so the two must stay in step.
            If vLog.TIPOLOG = ClassBBlogger.TipoLOG.SWL AndAlso Not String.IsNullOrWhiteSpace(datiQSO.CALLSIGN2) Then
                Dim workNote As String = ""
                If Not String.IsNullOrWhiteSpace(lblNote.Text) Then
                    workNote = " - " & lblNote.Text
                End If
                lblNote.Text = "WKD: " & datiQSO.CALLSIGN2 & workNote
            End If

            ' Mostra MyCall - controlla lo stato
            log = LeggeFileIniBBLogger("QSLEmail", "MyCall")
            If String.IsNullOrWhiteSpace(log) Then log = "1"
            If log = "1" Then
                lblMyCall.Text = vLog.MYCALL
                chkMyCall.Checked = True
            Else
                lblMyCall.Text = ""
                chkMyCall.Checked = False
            End If

            ' Mostra MyData - controlla lo stato
            log = LeggeFileIniBBLogger("QSLEmail", "MyDati")
            If String.IsNullOrWhiteSpace(log) Then log = "1"
            If log = "1" Then
                lblMyName.Text = vLog.MYNAME
                lblMyQth.Text = vLog.MYQTH
                lblMyLocator.Text = vLog.LOCATOR
                chkMyData.Checked = True
            Else
                lblMyName.Text = ""
                lblMyQth.Text = ""
                lblMyLocator.Text = ""
                chkMyData.Checked = False
            End If

            ' note che vanno nel corpo
            txtNoteCorpo.Text = LeggeFileIniBBLogger("QSLEmail", "BodyNotes")

            ' se è già stata inviata, notifica la data
            If Not IsNothing(datiQSO.QSlsByEmail) Then
                ' A year above 1900 is taken as a real send date; older values count as never sent
                ' and keep the label hidden.
                If datiQSO.QSlsByEmail.Year > 1900 Then
                    lblInviataIl.Text = BBL.GetResource("QSLInviataIl") & datiQSO.QSlsByEmail.ToString("D")
                    lblInviataIl.Visible = True
                Else
                    lblInviataIl.Visible = False
                End If
            End If


        Catch ee As Exception
            MessageBox.Show(ee.Message, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub Panel_Paint(sender As Object, e As PaintEventArgs) Handles PanelQsl.Paint
        Dim p = DirectCast(sender, Panel)
        Dim thickness As Integer = 2
        Dim borderColor As Color = Color.Black
        ' Width and height are reduced by 1 so the right and bottom edges of the border fall
        ' inside the panel's client area.
        Dim border As New Rectangle(0, 0, p.Width - 1, p.Height - 1)

        Using penBordo As New Pen(borderColor, thickness)
            e.Graphics.DrawRectangle(penBordo, border)
        End Using
    End Sub

    ''' <summary>
    ''' Fits the image inside maxWidth by maxHeight while keeping its aspect ratio, using the
    ''' smaller of the two ratios. Example: an 800x500 source into 400x300 gives ratioX 0.5 and
    ''' ratioY 0.6, so ratio is 0.5 and the result is 400x250. Smaller sources are enlarged the same
    ''' way. The caller owns both the source and the new bitmap.
    ''' </summary>
    Private Function ScaleImage(immagine As Image, maxWidth As Integer, maxHeight As Integer) As Image
        Dim ratioX As Double = CDbl(maxWidth) / CDbl(immagine.Width)
        Dim ratioY As Double = CDbl(maxHeight) / CDbl(immagine.Height)
        Dim ratio As Double = Math.Min(ratioX, ratioY)

        Dim newWidth As Integer = CInt(immagine.Width * ratio)
        Dim newHeight As Integer = CInt(immagine.Height * ratio)

        Dim newImage As New Bitmap(newWidth, newHeight)
        Using g As Graphics = Graphics.FromImage(newImage)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(immagine, 0, 0, newWidth, newHeight)
        End Using

        Return newImage
    End Function


    Private Sub CaricaImmagine(sender As Object, e As EventArgs) Handles btnCaricaImmagine.Click
        Using dlgApri As New OpenFileDialog()
            dlgApri.Filter = BBL.GetResource("QSLImgeFile") + "|*.bmp;*.jpg;*.jpeg;*.gif;*.png|All|*.*"
            dlgApri.Title = BBL.GetResource("QSLSelezionaTitolo")

            If dlgApri.ShowDialog() = DialogResult.OK Then
                Dim resizedImage As Image
                Try
                    ' The image is loaded and scaled before the stored card is touched, so an
                    ' unreadable file exits here and leaves the existing background in place.
                    Dim sourceImage As Image = Image.FromFile(dlgApri.FileName)
                    resizedImage = ScaleImage(sourceImage, PictureBox1.Width, PictureBox1.Height)
                    sourceImage.Dispose()
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                ' File.Copy without overwrite fails if the target exists, so the old card is
                ' deleted first. The original file is copied, not the scaled bitmap, and the next
                ' load scales it again from full size.
                If File.Exists(TornaPercorsoImmagine(vLog)) Then
                    File.Delete(TornaPercorsoImmagine(vLog))
                End If
                File.Copy(dlgApri.FileName, TornaPercorsoImmagine(vLog))

                ' The previous image is disposed only after the new one is shown, so the
                ' PictureBox never holds a disposed image.
                Dim oldImage As Image = PictureBox1.Image
                PictureBox1.Image = resizedImage
                If oldImage IsNot Nothing Then oldImage.Dispose()

            End If
        End Using
    End Sub

    ' salva in nomeFile la PictureBox1 oltre alle label come immagine
    Function SalvaImmagine(nomeFile As String) As Boolean
        ' The bitmap matches PictureBox1's size, so the card is saved at preview size, not at the
        ' resolution of the source picture.
        Using bmp As New Bitmap(PictureBox1.Width, PictureBox1.Height)

            Using g = Graphics.FromImage(bmp)
                ' DrawToBitmap captures the background together with its child controls. The QSO
                ' detail labels are then painted on top with fixed fonts, and the callsign is
                ' drawn larger and in red.
                PictureBox1.DrawToBitmap(bmp, New Rectangle(0, 0, PictureBox1.Width, PictureBox1.Height))
                DisegnaLabel(g, lblBanda, "Arial", 10, FontStyle.Bold, Color.Black)
                DisegnaLabel(g, lblData, "Arial", 10, FontStyle.Bold, Color.Black)
                DisegnaLabel(g, lblModo, "Arial", 10, FontStyle.Bold, Color.Black)
                DisegnaLabel(g, lblNote, "Arial", 10, FontStyle.Bold, Color.Black)
                DisegnaLabel(g, lblRPT, "Arial", 10, FontStyle.Bold, Color.Black)
                DisegnaLabel(g, lblUTC, "Arial", 10, FontStyle.Bold, Color.Black)
                DisegnaLabel(g, lblTo, "Arial", 12, FontStyle.Bold, Color.Red)
                DisegnaLabel(g, lblGenerataDa, "Arial", 6, FontStyle.Regular, Color.Black)

            End Using

            ' Always writes PNG data, whatever extension nomeFile has.
            bmp.Save(nomeFile, System.Drawing.Imaging.ImageFormat.Png)
        End Using

    End Function

    ''' <summary>
    ''' Centers the text in the label's bounds using the drawing font's measured size, not the
    ''' label's own font. Example: a label 100 wide with text measuring 60.4 gives CLng(39.6) = 40,
    ''' and 40 \ 2 = 20, so the text starts 20 pixels right of labelC.Left. Text wider than the
    ''' label gets a negative offset and starts left of it.
    ''' </summary>
    Private Sub DisegnaLabel(g As Graphics, labelC As Label, fontT As String, dimensioneT As Single, stileF As FontStyle, coloreT As Color)
        Using fontDisegno As New Font(fontT, dimensioneT, stileF), brushTesto As New SolidBrush(coloreT)

            Dim stringSize As SizeF = g.MeasureString(labelC.Text, fontDisegno)

            Dim centerPosition As New Point(labelC.Left, labelC.Top)
            centerPosition.X += CLng(labelC.Width - stringSize.Width) \ 2
            centerPosition.Y += CLng(labelC.Height - stringSize.Height) \ 2

            g.DrawString(labelC.Text, fontDisegno, brushTesto, centerPosition)
        End Using
    End Sub


    Private Sub SalvaImmagineLabel(sender As Object, e As EventArgs) Handles btnSalvaImmagine.Click
        Using dlgSalva As New SaveFileDialog()
            dlgSalva.Filter = BBL.GetResource("QSLImgeFile") + "|*.png|All|*.*"
            dlgSalva.Title = BBL.GetResource("QSLSalva")

            If dlgSalva.ShowDialog() = DialogResult.OK Then
                Dim outputImagePath As String = dlgSalva.FileName
                SalvaImmagine(outputImagePath)
                MessageBox.Show(BBL.GetResource("QSLSalvata") & outputImagePath, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Click fires after the Checked state toggles, so Checked already holds the new choice. It is
    ''' applied to the preview and saved to the INI at once.
    ''' </summary>
    Private Sub chkMyCall_Click(sender As Object, e As EventArgs) Handles chkMyCall.Click
        Dim a As String
        If chkMyCall.Checked = True Then
            a = "1"
            lblMyCall.Text = vLog.MYCALL
        Else
            a = "0"
            lblMyCall.Text = ""
        End If
        ScriviFileIniBBlogger("QSLEmail", "MyCall", a)
    End Sub

    Private Sub chkMyData_Click(sender As Object, e As EventArgs) Handles chkMyData.Click
        Dim a As String
        If chkMyData.Checked = True Then
            a = "1"
        Else
            a = "0"
        End If

        If a = "1" Then
            lblMyName.Text = vLog.MYNAME
            lblMyQth.Text = vLog.MYQTH
            lblMyLocator.Text = vLog.LOCATOR
        Else
            lblMyName.Text = ""
            lblMyQth.Text = ""
            lblMyLocator.Text = ""
        End If
        ScriviFileIniBBlogger("QSLEmail", "MyDati", a)

    End Sub

    Private Sub chkComment_Click(sender As Object, e As EventArgs) Handles chkComment.Click
        Dim a As String
        If chkComment.Checked = True Then
            a = "1"
            lblNote.Text = datiQSO.COMMENT
        Else
            a = "0"
            lblNote.Text = ""
        End If
        ScriviFileIniBBlogger("QSLEmail", "Note", a)

        ' Rebuilds the SWL "WKD:" prefix after lblNote was reset above, matching the Load handler.
        If vLog.TIPOLOG = ClassBBlogger.TipoLOG.SWL AndAlso Not String.IsNullOrWhiteSpace(datiQSO.CALLSIGN2) Then
            Dim workNote As String = ""
            If Not String.IsNullOrWhiteSpace(lblNote.Text) Then
                workNote = " - " & lblNote.Text
            End If
            lblNote.Text = "WKD: " & datiQSO.CALLSIGN2 & workNote
        End If
    End Sub

    Private Sub btnQrz_Click(sender As Object, e As EventArgs) Handles btnQrz.Click
        Try
            txtSendTo.Text = ""
            Dim omRicerca As ClassBBlogger.OM
            omRicerca = New ClassBBlogger.OM
            omRicerca.CALLSIGN = lblTo.Text
            ' The lookup fills omRicerca in place. Any failure, or a blank EMAIL, leaves the "No
            ' e-mail" text for the user to replace.
            ClassWeb.GetCallQRZCOM(omRicerca)

            If String.IsNullOrWhiteSpace(omRicerca.EMAIL) Then
                txtSendTo.Text = "No e-mail"
            Else
                txtSendTo.Text = omRicerca.EMAIL
            End If

        Catch ex As Exception
            txtSendTo.Text = "No e-mail"
        End Try


    End Sub

    Private Sub btnHamQTH_Click(sender As Object, e As EventArgs) Handles btnHamQTH.Click
        Try
            txtSendTo.Text = ""
            Dim omRicerca As ClassBBlogger.OM
            omRicerca = New ClassBBlogger.OM
            omRicerca.CALLSIGN = lblTo.Text
            ClassWeb.GetHamQth(omRicerca)

            If String.IsNullOrWhiteSpace(omRicerca.EMAIL) Then
                txtSendTo.Text = "No e-mail"
            Else
                txtSendTo.Text = omRicerca.EMAIL
            End If

        Catch ex As Exception
            txtSendTo.Text = "No e-mail"
        End Try
    End Sub

    ''' <summary>
    ''' Steps in order: check the recipient, build the body, render the card into Temp, load the
    ''' sender data, send, delete the temporary card, then record the send date. The form closes
    ''' only when both the send and the database update report success.
    ''' </summary>
    Private Sub btnSendQsl_Click(sender As Object, e As EventArgs) Handles btnSendQsl.Click
        Dim OmSender As ClassBBlogger.OM
        OmSender = New ClassBBlogger.OM
        OmSender.MYCALL = vLog.MYCALL

        If String.IsNullOrWhiteSpace(txtSendTo.Text) Then
            MessageBox.Show(BBL.GetResource("QSLByEmailErrDest"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtSendTo.Focus()
            Exit Sub
        End If

        ' CostruisciCorpo returns "" on any failure, including an unreadable template, so that
        ' case is reported here before any file is written.
        Dim corpo As String = CostruisciCorpo()
        If String.IsNullOrWhiteSpace(corpo) Then
            MessageBox.Show(BBL.GetResource("QSLByEmailErrCorpo"), "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        ' The card is written by Bitmap.Save, which takes no backslash path under Mono.
        Dim nomeQsl As String = Path.Combine(Application.StartupPath, "QslEmail", "Temp", CostruisciNomeQSL())
        ' The name is derived from the QSO, so a file left over from an earlier attempt would have
        ' the same path and is removed first.
        If File.Exists(nomeQsl) Then
            File.Delete(nomeQsl)
        End If
        SalvaImmagine(nomeQsl)

        BBL.GetMyDataOM(OmSender)
        ' The returned string is reused in corpo: blank means success, and any other text is the
        ' error shown below. The temporary card is deleted whatever the outcome.
        corpo = BBL.InviaEmail(OmSender, txtSendTo.Text, CostruisciOggetto,
                                corpo, nomeQsl, 15000)
        If File.Exists(nomeQsl) Then
            File.Delete(nomeQsl)
        End If
        Cursor.Current = Cursors.Default


        If String.IsNullOrWhiteSpace(corpo) Then
            corpo = AggiornaDataInvio()
            If String.IsNullOrWhiteSpace(corpo) Then
                MessageBox.Show(BBL.GetResource("QSLByEmailQslSentOK") & txtSendTo.Text, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The in-memory QSO is updated too, so the caller's copy reflects the send without
                ' reloading from the database.
                datiQSO.QSlsByEmail = DateTime.Now
                Me.Close()
            Else
                MessageBox.Show(corpo, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show(BBL.GetResource("EmailInviataErrore") & corpo, "BBLogger", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Function AggiornaDataInvio() As String
        Try
            ' ID is numeric and is concatenated directly into the SQL; the date value comes from
            ' the database's DATE() function, not from this machine's clock.
            Dim sqlComm As String = "UPDATE EQSL SET QSLsByEmail = DATE() WHERE EID=" & datiQSO.ID.ToString
            If BBL.ExecSqlOnDBLog(sqlComm) <> ClassBBlogger.SqlState.ExecSqlOK Then
                Return BBL.GetResource("QSLEmailInviataMaErrDB")
            End If
            Return ""

        Catch ex As Exception
            Return BBL.GetResource("QSLEmailInviataMaErrDB") & " : " & ex.Message
        End Try
    End Function

    ' crea il nome del file qso
    Private Function CostruisciNomeQSL() As String
        Dim nome As String
        ' Built from the operator call, the QSO call, the mode and the QSO ID, then normalized as
        ' a whole. Example: "A", "B", "FT8" and ID 42 give "A_B_FT8_42.png" before normalization.
        ' The ID makes the name unique per QSO.
        nome = vLog.MYCALL.Trim + "_" + datiQSO.CALLSIGN.Trim + "_" + datiQSO.MODO.Trim + "_"
        nome = nome + datiQSO.ID.ToString + ".png"
        Return BBL.NormalizeFileName(nome)
    End Function

    ' crea l'oggetto della mail
    Private Function CostruisciOggetto() As String
        Return "Digital QSL card from " & vLog.MYCALL & " to " & datiQSO.CALLSIGN
    End Function

    ' crea il body della mail
    Private Function CostruisciCorpo() As String
        Dim corpo As String

        Try
            ' Month names are fixed in English so the body's date does not depend on the machine's
            ' culture.
            Dim months As String() = {"January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"}
            Dim striscia As String = "<p>Dear <strong>%QSOCall%</strong>,</p><p>Thank you for our 2-way contact:</p><p>Date : %QSODate% %QSOTime% UTC<br />" & vbCrLf &
            "Freq : %QSOFreq%<br />Band : %QSOBand%<br />Mode : %QSOMode%<br />RST &nbsp;: %QSORst%</p><p>Please find attached my QSL card.</p><p>%BodyNotes%</p>" & vbCrLf &
            "<p>Hope to meet you on the bands again</p><p>Best Regards and 73 de<br />%MyCall% - %MyName%</p>"

            Dim testoCorpo As String

            Dim nomeFileCorpo As String = TornaPercorsoCorpo(vLog)
            If String.IsNullOrWhiteSpace(nomeFileCorpo) Then
                testoCorpo = striscia
            Else
                ' A template file replaces the built-in text completely but uses the same %...%
                ' placeholders; any placeholder the file omits is simply not filled in.
                testoCorpo = File.ReadAllText(nomeFileCorpo)
            End If

            testoCorpo = testoCorpo.Replace("%QSOCall%", datiQSO.CALLSIGN.Trim)
            ' Month is 1-based, so month 3 maps to months(2), "March". Day uses the "00" format,
            ' so day 5 gives "05 March" followed by the year.
            Dim qsoMese As String = months(datiQSO.DATAUTC_ON.Month - 1)
            Dim qsoData As String = datiQSO.DATAUTC_ON.Day.ToString("00") & " " & qsoMese & " " & datiQSO.DATAUTC_ON.Year.ToString
            testoCorpo = testoCorpo.Replace("%QSODate%", qsoData)
            testoCorpo = testoCorpo.Replace("%QSOTime%", datiQSO.DATAUTC_ON.ToString("HH:mm"))
            testoCorpo = testoCorpo.Replace("%QSOFreq%", datiQSO.FREQ)
            testoCorpo = testoCorpo.Replace("%QSOBand%", datiQSO.BANDA)
            testoCorpo = testoCorpo.Replace("%QSOMode%", datiQSO.MODO)
            testoCorpo = testoCorpo.Replace("%QSORst%", datiQSO.RSTs)
            testoCorpo = testoCorpo.Replace("%MyCall%", vLog.MYCALL)
            testoCorpo = testoCorpo.Replace("%MyName%", vLog.MYNAME)
            testoCorpo = testoCorpo.Replace("%BodyNotes%", txtNoteCorpo.Text)

            If vLog.TIPOLOG = ClassBBlogger.TipoLOG.SWL Then
                ' %QSOWkd% is replaced only for SWL logs; in other logs a template containing it
                ' keeps the placeholder text.
                testoCorpo = testoCorpo.Replace("%QSOWkd%", datiQSO.CALLSIGN2)
            End If

            ' The footer is added after every substitution, so templates cannot remove it.
            testoCorpo += "<p></p><p>--------------------------------------------------</p><p>Generated by BBLogger</p>"

            corpo = testoCorpo

        Catch ex As Exception
            corpo = ""
        End Try
        Return corpo

    End Function

    ' salva il file ini quando si abbandona il textbox
    Private Sub txtNoteCorpo_Leave(sender As Object, e As EventArgs) Handles txtNoteCorpo.Leave
        ' Saved on Leave rather than on every keystroke, so the INI is written once per edit.
        ScriviFileIniBBlogger("QSLEmail", "BodyNotes", txtNoteCorpo.Text)
    End Sub
End Class
