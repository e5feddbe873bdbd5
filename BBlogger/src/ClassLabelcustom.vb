' Prints a grid of labels onto sheets by redrawing each UClabelCustom's background image and its
' visible Label and TextBox controls. The constructor converts the layout to page units and hooks
' PD_PrintPage to PrintPage. Each event fills one sheet column by column, taking labels from
' Etichette in list order. NumEt (labels left) and sheet (pages printed) persist between events.
' Printing ends when the labels run out or when sheet reaches sheets, which the caller sets
' beforehand.
Imports System.Drawing.Printing

Public Class ClassLabelcustom
    Inherits PrintDocument
    Structure Foglio
        Public margineSx As Single
        Public margineDx As Single
        Public margineAlto As Single
        Public margineBasso As Single
        Public spazioO As Single
        Public spazioV As Single
        Public altezzaEtichetta As Single
        Public larghezzaEtichetta As Single
        Public colonne As Integer
        Public righe As Integer
        Public UsaBordo As Boolean
    End Structure
    Private mSheet As Foglio
    Public Etichette As List(Of UClabelCustom)
    Public sheets As Integer
    ''' <summary>
    ''' Pages printed in the current job; reset to 0 whenever a job ends, normally or by exception.
    ''' </summary>
    Private sheet As Integer
    Public ListQsoSheet As List(Of ClassFogliQso)
    ''' <summary>
    ''' Labels still to print; reloaded from Etichette.Count on the first page and decreased once
    ''' per drawn label.
    ''' </summary>
    Public NumEt As Integer
    Public listQso As List(Of Integer)

    Sub New(ParSheet As Foglio)
        'Dichiaro il foglio generale
        ' =================
        With mSheet
            ' Dividing by 0.254 turns millimetres into hundredths of an inch, the default print
            ' unit, so 25.4 becomes 100; counts and the border flag are copied unchanged.
            .altezzaEtichetta = ParSheet.altezzaEtichetta / 0.254
            .larghezzaEtichetta = ParSheet.larghezzaEtichetta / 0.254
            .spazioO = ParSheet.spazioO / 0.254
            .spazioV = ParSheet.spazioV / 0.254
            .colonne = ParSheet.colonne
            .righe = ParSheet.righe
            .margineAlto = ParSheet.margineAlto / 0.254
            .margineBasso = ParSheet.margineBasso / 0.254
            .margineDx = ParSheet.margineDx / 0.254
            .margineSx = ParSheet.margineSx / 0.254
            .UsaBordo = ParSheet.UsaBordo
        End With
        Etichette = New List(Of UClabelCustom)
        AddHandler PrintPage, AddressOf PD_PrintPage
        ListQsoSheet = New List(Of ClassFogliQso)
        listQso = New List(Of Integer)
    End Sub

    Private Sub PD_PrintPage(sender As Object, e As PrintPageEventArgs)
        Try

            Dim x As Single = mSheet.margineSx
            Dim y As Single = mSheet.margineAlto
            ' One rectangle per row of the current column, overwritten for each new column.
            Dim mEtichette(mSheet.righe) As RectangleF
            Dim mAddressX As Integer = 0
            Dim mAddressY As Integer = 0
            Dim numEtichetta As Integer = 0

            ' Only the first page reloads the counter, so later pages continue from where the
            ' previous page stopped.
            If sheet = 0 Then NumEt = Etichette.Count
            'Disegno i rettangoli
            For mColonna As Byte = 1 To mSheet.colonne
                ' Columns are the outer loop, so labels fill a column top to bottom before moving
                ' right.
                For mYE = 0 To mSheet.righe - 1
                    mEtichette(mYE).Height = mSheet.altezzaEtichetta
                    mEtichette(mYE).Width = mSheet.larghezzaEtichetta
                    mEtichette(mYE).X = x
                    mEtichette(mYE).Y = y

                    If NumEt > 0 Then
                        mAddressY = mEtichette(mYE).Y
                        mAddressX = mEtichette(mYE).X
                        ' The index rises as NumEt falls: with 5 labels, NumEt 5 gives index 0 and
                        ' NumEt 1 gives index 4.
                        numEtichetta = Etichette.Count - NumEt


                        If Etichette(numEtichetta).BackgroundImage IsNot Nothing Then
                            e.Graphics.DrawImage(Etichette(numEtichetta).BackgroundImage, mAddressX, mAddressY, mEtichette(mYE).Width, mEtichette(mYE).Height)
                        End If

                        For Each mCtrl As Control In Etichette(numEtichetta).Controls
                            'Solo x stampare gli elementi visibili

                            If mCtrl.Visible Then

                                ' Type names are matched exactly, so only plain Label and TextBox
                                ' controls are drawn, each offset from the label's corner by its
                                ' Location.
                                If mCtrl.GetType().ToString() = "System.Windows.Forms.Label" Or mCtrl.GetType().ToString() = "System.Windows.Forms.TextBox" Then

                                    Using mBrush As New SolidBrush(mCtrl.ForeColor)
                                        e.Graphics.DrawString(mCtrl.Text, mCtrl.Font, mBrush, mEtichette(mYE).X + mCtrl.Location.X, mEtichette(mYE).Y + mCtrl.Location.Y)
                                    End Using

                                End If
                            End If
                        Next
                        If mSheet.UsaBordo Then
                            e.Graphics.DrawRectangles(Pens.Gray, mEtichette)
                        End If
                        NumEt -= 1
                    Else
                        ' The labels ran out mid-sheet, so end the job and reset the counters for
                        ' the next print.
                        e.HasMorePages = False

                        NumEt = Etichette.Count
                        sheet = 0
                        Exit Sub
                    End If

                    y += mSheet.altezzaEtichetta + mSheet.spazioV
                Next
                ' Back to the top margin for the next column, which starts one label width plus
                ' the horizontal gap to the right.
                y = mSheet.margineAlto
                x += mSheet.larghezzaEtichetta + mSheet.spazioO
            Next
            sheet += 1
            If sheet = sheets Then
                e.HasMorePages = False
                sheet = 0
            Else
                e.HasMorePages = True

            End If
        Catch ex As Exception
            ' Resetting the counters before rethrowing keeps a later print from resuming mid-job.
            e.HasMorePages = False
            NumEt = Etichette.Count
            sheet = 0
            Throw
        End Try
    End Sub
End Class
