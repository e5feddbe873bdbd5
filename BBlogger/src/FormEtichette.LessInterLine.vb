' Handles buttons on a label-editing form: one tightens the vertical spacing of six rows of labels
' on labelTemplate, one picks a background image, and two start TimerBuffer. The spacing lives in
' the form field deltaY, which persists between clicks, so each click shrinks it by a further half
' pixel. The background image's path is read from and written to the BBLogger configuration, so
' the next file dialog opens in the folder of the last image chosen.
Option Strict On
Option Explicit On
Imports MailKit.Net.Imap
Imports MailKit.Search
Imports MailKit
Imports MimeKit
Imports System.Net.Mail
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip


Partial Public Class FormEtichette
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Groups the layout values of one object, such as position, text, font, colour, image path,
    ''' type and size; every member except ForeColor is stored as a string.
    ''' </summary>
    Private Structure ObjProperty

        Public LocationX As String
        Public LocationY As String
        Public Text As String
        Public FontName As String
        Public FontSize As String
        Public FontStyle As String
        Public ForeColor As Long
        Public Name As String
        Public ImageLocation As String
        Public Type As String
        Public SizeHeight As String
        Public SizeWidth As String

    End Structure

    ''' <summary>
    ''' Rows are placed cumulatively: row 1 goes at the header's Y plus deltaY, and each later row
    ''' at the previous row's Lblqso Y plus deltaY, while every label keeps its own X.
    ''' </summary>
    Private Sub BtnLessInterLine_Click(sender As Object, e As EventArgs) Handles BtnLessInterLine.Click
        Try
            Dim Y1 As Double = 0
            Dim Y2 As Double = 0
            Dim Y As Double = 0

            Y1 = Me.labelTemplate.LbldataH.Location.Y
            Y2 = Me.labelTemplate.LblData1.Location.Y

            ' A zero deltaY means the gap has not been measured yet, so it is taken from the
            ' current header-to-row-1 distance less 0.5; later clicks only subtract 0.5 from the
            ' stored value. Example: header at 100 and LblData1 at 120 give 19.5, so row 1 lands
            ' at CInt(119.5) = 120 and row 2 at CInt(139.5) = 140.
            If Me.deltaY = 0 Then
                Me.deltaY = Y2 - Y1 - 0.5
            Else
                Me.deltaY -= 0.5
            End If

            ' Below 10 the labels are left where they are, but the decrement has already been
            ' applied, so deltaY keeps falling on each further click.
            If deltaY < 10 Then Exit Sub

            Y = Me.labelTemplate.LbldataH.Location.Y + Me.deltaY

            ' CInt rounds half values to the nearest even integer, so half-pixel steps in deltaY
            ' do not always move a row.
            Me.labelTemplate.Lblqso1.Location = New System.Drawing.Point(Me.labelTemplate.Lblqso1.Location.X, CInt(Y))
            Me.labelTemplate.LblData1.Location = New System.Drawing.Point(Me.labelTemplate.LblData1.Location.X, CInt(Y))
            Me.labelTemplate.LblUtc1.Location = New System.Drawing.Point(Me.labelTemplate.LblUtc1.Location.X, CInt(Y))
            Me.labelTemplate.LblBand1.Location = New System.Drawing.Point(Me.labelTemplate.LblBand1.Location.X, CInt(Y))
            Me.labelTemplate.Lblrst1.Location = New System.Drawing.Point(Me.labelTemplate.Lblrst1.Location.X, CInt(Y))
            Me.labelTemplate.lblModo1.Location = New System.Drawing.Point(Me.labelTemplate.lblModo1.Location.X, CInt(Y))
            Me.labelTemplate.Lblcomment1.Location = New System.Drawing.Point(Me.labelTemplate.Lblcomment1.Location.X, CInt(Y))

            ' Each row is based on the previous row's already rounded Y, so rounding carries
            ' forward from row to row.
            Y = Me.labelTemplate.Lblqso1.Location.Y + deltaY
            Me.labelTemplate.Lblqso2.Location = New System.Drawing.Point(Me.labelTemplate.Lblqso2.Location.X, CInt(Y))
            Me.labelTemplate.Lbldata2.Location = New System.Drawing.Point(Me.labelTemplate.Lbldata2.Location.X, CInt(Y))
            Me.labelTemplate.LblUtc2.Location = New System.Drawing.Point(Me.labelTemplate.LblUtc2.Location.X, CInt(Y))
            Me.labelTemplate.LblBand2.Location = New System.Drawing.Point(Me.labelTemplate.LblBand2.Location.X, CInt(Y))
            Me.labelTemplate.Lblrst2.Location = New System.Drawing.Point(Me.labelTemplate.Lblrst2.Location.X, CInt(Y))
            Me.labelTemplate.LblModo2.Location = New System.Drawing.Point(Me.labelTemplate.LblModo2.Location.X, CInt(Y))
            Me.labelTemplate.Lblcomment2.Location = New System.Drawing.Point(Me.labelTemplate.Lblcomment2.Location.X, CInt(Y))

            Y = Me.labelTemplate.Lblqso2.Location.Y + deltaY
            Me.labelTemplate.Lblqso3.Location = New System.Drawing.Point(Me.labelTemplate.Lblqso3.Location.X, CInt(Y))
            Me.labelTemplate.Lbldata3.Location = New System.Drawing.Point(Me.labelTemplate.Lbldata3.Location.X, CInt(Y))
            Me.labelTemplate.LblUtc3.Location = New System.Drawing.Point(Me.labelTemplate.LblUtc3.Location.X, CInt(Y))
            Me.labelTemplate.LblBand3.Location = New System.Drawing.Point(Me.labelTemplate.LblBand3.Location.X, CInt(Y))
            Me.labelTemplate.Lblrst3.Location = New System.Drawing.Point(Me.labelTemplate.Lblrst3.Location.X, CInt(Y))
            Me.labelTemplate.LblModo3.Location = New System.Drawing.Point(Me.labelTemplate.LblModo3.Location.X, CInt(Y))
            Me.labelTemplate.Lblcomment3.Location = New System.Drawing.Point(Me.labelTemplate.Lblcomment3.Location.X, CInt(Y))

            Y = Me.labelTemplate.Lblqso3.Location.Y + Me.deltaY
            Me.labelTemplate.Lblqso4.Location = New System.Drawing.Point(Me.labelTemplate.Lblqso4.Location.X, CInt(Y))
            Me.labelTemplate.Lbldata4.Location = New System.Drawing.Point(Me.labelTemplate.Lbldata4.Location.X, CInt(Y))
            Me.labelTemplate.LblUtc4.Location = New System.Drawing.Point(Me.labelTemplate.LblUtc4.Location.X, CInt(Y))
            Me.labelTemplate.LblBand4.Location = New System.Drawing.Point(Me.labelTemplate.LblBand4.Location.X, CInt(Y))
            Me.labelTemplate.Lblrst4.Location = New System.Drawing.Point(Me.labelTemplate.Lblrst4.Location.X, CInt(Y))
            Me.labelTemplate.LblModo4.Location = New System.Drawing.Point(Me.labelTemplate.LblModo4.Location.X, CInt(Y))
            Me.labelTemplate.Lblcomment4.Location = New System.Drawing.Point(Me.labelTemplate.Lblcomment4.Location.X, CInt(Y))

            Y = Me.labelTemplate.Lblqso4.Location.Y + Me.deltaY
            Me.labelTemplate.Lblqso5.Location = New System.Drawing.Point(Me.labelTemplate.Lblqso5.Location.X, CInt(Y))
            Me.labelTemplate.Lbldata5.Location = New System.Drawing.Point(Me.labelTemplate.Lbldata5.Location.X, CInt(Y))
            Me.labelTemplate.LblUtc5.Location = New System.Drawing.Point(Me.labelTemplate.LblUtc5.Location.X, CInt(Y))
            Me.labelTemplate.LblBand5.Location = New System.Drawing.Point(Me.labelTemplate.LblBand5.Location.X, CInt(Y))
            Me.labelTemplate.Lblrst5.Location = New System.Drawing.Point(Me.labelTemplate.Lblrst5.Location.X, CInt(Y))
            Me.labelTemplate.LblModo5.Location = New System.Drawing.Point(Me.labelTemplate.LblModo5.Location.X, CInt(Y))
            Me.labelTemplate.Lblcomment5.Location = New System.Drawing.Point(Me.labelTemplate.Lblcomment5.Location.X, CInt(Y))

            Y = Me.labelTemplate.Lblqso5.Location.Y + Me.deltaY
            Me.labelTemplate.Lblqso6.Location = New System.Drawing.Point(Me.labelTemplate.Lblqso6.Location.X, CInt(Y))
            Me.labelTemplate.Lbldata6.Location = New System.Drawing.Point(Me.labelTemplate.Lbldata6.Location.X, CInt(Y))
            Me.labelTemplate.LblUtc6.Location = New System.Drawing.Point(Me.labelTemplate.LblUtc6.Location.X, CInt(Y))
            Me.labelTemplate.LblBand6.Location = New System.Drawing.Point(Me.labelTemplate.LblBand6.Location.X, CInt(Y))
            Me.labelTemplate.Lblrst6.Location = New System.Drawing.Point(Me.labelTemplate.Lblrst6.Location.X, CInt(Y))
            Me.labelTemplate.LblModo6.Location = New System.Drawing.Point(Me.labelTemplate.LblModo6.Location.X, CInt(Y))
            Me.labelTemplate.Lblcomment6.Location = New System.Drawing.Point(Me.labelTemplate.Lblcomment6.Location.X, CInt(Y))


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lets the user choose an image file and stretch it behind labelTemplate.
    ''' </summary>
    Private Sub BtnBackGround_Click(sender As Object, e As EventArgs) Handles BtnBackGround.Click
        Dim Opf As New OpenFileDialog
        Dim filename As String = String.Empty
        Dim PathContest As String = ""

        ' With no saved path the dialog starts in My Pictures; otherwise it starts in the folder
        ' of the last image saved.
        PathContest = LeggeFileIniBBLogger("MainConfiguration", "PathBckImageFile")
        If PathContest = "" Then
            PathContest = My.Computer.FileSystem.SpecialDirectories.MyPictures
        Else
            PathContest = System.IO.Path.GetDirectoryName(PathContest)
        End If
        Opf.InitialDirectory = PathContest

        ' Cancelling the dialog removes the current background instead of keeping it.
        If Opf.ShowDialog(Me) = DialogResult.OK Then

            filename = Opf.FileName
            ' A file that cannot be loaded as an image is ignored, leaving both the background and
            ' the saved path unchanged.
            Try
                Dim I As Image
                I = Image.FromFile(filename)
                ' The new image is assigned before the old one is disposed, so the control never
                ' holds a disposed image; Image.FromFile keeps the file open while that image is
                ' alive.
                Dim OldImage As Image = Me.labelTemplate.BackgroundImage
                Me.labelTemplate.BackgroundImage = I
                If OldImage IsNot Nothing Then OldImage.Dispose()
                Me.labelTemplate.BackgroundImageLayout = ImageLayout.Stretch

                ' This saves the full file name, and its folder becomes the
                ' dialog's InitialDirectory next time.
                ScriviFileIniBBlogger("MainConfiguration", "PathBckImageFile", Opf.FileName)

            Catch ex As Exception

            End Try

        Else
            Me.labelTemplate.BackgroundImage = Nothing
        End If

        ' The dialog is disposed on every path, whether the user picked a file, cancelled, or
        ' loading failed.
        Opf.Dispose()
    End Sub

    ''' <summary>
    ''' Only starts TimerBuffer; the loading work runs when that timer ticks.
    ''' </summary>
    Private Sub BtnLoadBuffer_Click(sender As Object, e As EventArgs) Handles BtnLoadBuffer.Click
        Me.TimerBuffer.Start()
    End Sub

    ''' <summary>
    ''' The flag is set before the timer starts, so the first tick already sees it.
    ''' </summary>
    Private Sub BtnQslRcv_Click(sender As Object, e As EventArgs) Handles BtnQslRcv.Click
        Me.FilterQslrRcv = True
        Me.TimerBuffer.Start()
    End Sub


End Class
