' Prints custom QSL cards, one per page, each drawn from a UCqslCustom's PanelQsl: first its
' background image, then its picture boxes, text controls and DataGridView tables. The constructor
' converts the card size and hooks PD_PrintPage to PrintPage. numberOfQsl is decreased before each
' page, so cards print from the last in Qsls to the first, and sheet counts pages until it equals
' Qsls.Count. The caller must set numberOfQsl to the card count before the first print; every
' ending path resets it to Qsls.Count.
Imports System.Drawing.Printing

Public Class ClassQSLcustom
    Inherits PrintDocument
    Private mSheet As Foglio
    Structure Foglio
        Public altezzaQsl As Integer
        Public larghezzaQsl As Integer
    End Structure
    ''' <summary>
    ''' Declared without a type, so calls on it are late bound; the constructor fills it with a
    ''' List(Of UCqslCustom).
    ''' </summary>
    Public Qsls
    Private sheet As Integer
    Public numberOfQsl As Integer

    Sub New(ParSheet As Foglio, PerSwl As Boolean)
        'Dichiaro il foglio generale
        ' =================
        With mSheet
            ' Same 0.254 division as the label sheet, rounded into Integer fields.
            .altezzaQsl = ParSheet.altezzaQsl / 0.254
            .larghezzaQsl = ParSheet.larghezzaQsl / 0.254
        End With
        Qsls = New List(Of UCqslCustom)
        AddHandler PrintPage, AddressOf PD_PrintPage

    End Sub

    Private Sub PD_PrintPage(sender As Object, e As PrintPageEventArgs)
        Try
            ' With 3 cards and numberOfQsl 3, pages draw indices 2, 1 and 0.
            numberOfQsl = numberOfQsl - 1
            If numberOfQsl >= 0 Then
                If Qsls(numberOfQsl).PanelQsl.BackgroundImage IsNot Nothing Then
                    With Qsls(numberOfQsl).PanelQsl
                        e.Graphics.DrawImage(.BackgroundImage, .Location.X, .Location.Y, .Width, .Height)
                    End With
                End If
                For Each mCtrl As Control In Qsls(numberOfQsl).PanelQsl.Controls
                    ' Exact type-name checks choose what to draw; derived control types are
                    ' skipped.
                    If mCtrl.GetType().ToString() = "System.Windows.Forms.PictureBox" Then
                        Dim mPictureGet As New PictureBox
                        mPictureGet = DirectCast(mCtrl, PictureBox)
                        If mPictureGet.Image IsNot Nothing Then
                            e.Graphics.DrawImage(mPictureGet.Image, mCtrl.Location.X, mCtrl.Location.Y, mCtrl.Width, mCtrl.Height)
                        End If
                    ElseIf mCtrl.GetType().ToString() = "System.Windows.Forms.Label" Or mCtrl.GetType().ToString() = "System.Windows.Forms.RichTextBox" Or mCtrl.GetType().ToString() = "System.Windows.Forms.TextBox" Then
                        Using mBrush As New SolidBrush(mCtrl.ForeColor)
                            e.Graphics.DrawString(mCtrl.Text, mCtrl.Font, mBrush, mCtrl.Location.X, mCtrl.Location.Y)
                        End Using
                    ElseIf mCtrl.GetType().ToString() = "System.Windows.Forms.DataGridView" Then
                        DrawTable(e.Graphics, mCtrl)
                    End If
                Next
                sheet += 1

            Else
                e.HasMorePages = False
                numberOfQsl = Qsls.Count
                sheet = 0
                Exit Sub
            End If
            ' Once sheet reaches the card count, the job ends and both counters reset.
            If sheet = Qsls.Count Then
                e.HasMorePages = False
                numberOfQsl = Qsls.Count
                sheet = 0
            Else
                e.HasMorePages = True

            End If
        Catch ex As Exception
            ' Resetting before rethrowing lets the next print start from the full list.
            e.HasMorePages = False
            numberOfQsl = Qsls.Count
            sheet = 0
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Draws a standard card's QSO table: the header and the rows, each cell framed, in the
    ''' table's own fonts and column widths.
    ''' </summary>
    Private Sub DrawTable(ByVal g As Graphics, ByVal Table As DataGridView)
        Dim y As Integer = Table.Top
        Dim h As Integer = Table.ColumnHeadersHeight
        ' Row -1 is the header pass at ColumnHeadersHeight; later passes use the row template
        ' height.
        For Row As Integer = -1 To Table.Rows.Count - 1
            Dim x As Integer = Table.Left
            For Each Col As DataGridViewColumn In Table.Columns
                If Col.Visible Then
                    g.DrawRectangle(Pens.Black, x, y, Col.Width, h)
                    If Row < 0 Then
                        g.DrawString(Col.HeaderText, If(Table.ColumnHeadersDefaultCellStyle.Font, Table.Font), Brushes.Black, x + 2, y + 2)
                    Else
                        ' Appending an empty string turns a Nothing cell value into empty text.
                        g.DrawString(Table.Rows(Row).Cells(Col.Index).Value & "", If(Table.RowsDefaultCellStyle.Font, Table.Font), Brushes.Black, x + 2, y + 2)
                    End If
                    ' Only visible columns advance x, so hidden columns leave no gap.
                    x += Col.Width
                End If
            Next
            y += h
            h = Table.RowTemplate.Height
        Next
    End Sub
End Class
