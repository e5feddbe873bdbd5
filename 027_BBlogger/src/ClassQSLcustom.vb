Imports System.Drawing.Printing

Public Class ClassQSLcustom
    Inherits PrintDocument
    Private mSheet As Foglio
    Structure Foglio
        Public altezzaQsl As Integer
        Public larghezzaQsl As Integer
    End Structure
    Public Qsls
    Private sheet As Integer
    Public numberOfQsl As Integer

    Sub New(ParSheet As Foglio, PerSwl As Boolean)
        'Dichiaro il foglio generale
        ' =================
        With mSheet
            ' Dividing a millimetre size by 0.254 gives hundredths of an inch, the unit the print
            ' graphics use; 254 becomes 1000. The result is rounded to a whole number.
            .altezzaQsl = ParSheet.altezzaQsl / 0.254
            .larghezzaQsl = ParSheet.larghezzaQsl / 0.254
        End With
        Qsls = New List(Of UCqslCustom)
        AddHandler PrintPage, AddressOf PD_PrintPage

    End Sub

    Private Sub PD_PrintPage(sender As Object, e As PrintPageEventArgs)
        Try
            ' numberOfQsl must already hold the card count. Decrementing first turns it into the
            ' index, so cards print from last to first, one per page.
            numberOfQsl = numberOfQsl - 1
            If numberOfQsl >= 0 Then
                If Qsls(numberOfQsl).PanelQsl.BackgroundImage IsNot Nothing Then
                    With Qsls(numberOfQsl).PanelQsl
                        e.Graphics.DrawImage(.BackgroundImage, .Location.X, .Location.Y, .Width, .Height)
                    End With
                End If
                For Each mCtrl As Control In Qsls(numberOfQsl).PanelQsl.Controls
                    ' Exact type names are compared, so controls of derived types are not drawn.
                    If mCtrl.GetType().ToString() = "System.Windows.Forms.PictureBox" Then
                        Dim mPictureGet As New PictureBox
                        mPictureGet = DirectCast(mCtrl, PictureBox)
                        e.Graphics.DrawImage(mPictureGet.Image, mCtrl.Location.X, mCtrl.Location.Y, mCtrl.Width, mCtrl.Height)
                    ElseIf mCtrl.GetType().ToString() = "System.Windows.Forms.Label" Or mCtrl.GetType().ToString() = "System.Windows.Forms.RichTextBox" Then
                        e.Graphics.DrawString(mCtrl.Text, mCtrl.Font, New SolidBrush(mCtrl.ForeColor), mCtrl.Location.X, mCtrl.Location.Y)
                    End If
                Next
                sheet += 1

            Else
                e.HasMorePages = False
                numberOfQsl = Qsls.Count
                sheet = 0
                Exit Sub
            End If
            ' Counters are reset when done so the same document can print again.
            If sheet = Qsls.Count Then
                e.HasMorePages = False
                numberOfQsl = Qsls.Count
                sheet = 0
            Else
                e.HasMorePages = True

            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
