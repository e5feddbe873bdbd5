' Lets the user adjust the layout of the labels on labelTemplate from this form. A Y value moves
' the selected label, or its whole row of seven labels, vertically; two buttons step every label's
' font size by half a point within fixed limits; another button widens the spacing of six rows by
' half a unit per click. Every handler writes straight to the Location or Font of labelTemplate's
' controls, so each one starts from whatever layout earlier handlers left behind. The interline
' step is kept in deltaY between clicks and is seeded from the current gap between the first two
' data rows. Each handler discards any exception and keeps the changes it made before the failure.
Partial Public Class FormEtichette
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Moves the label named in LblObject to the Y given by Yvalue and keeps its X. If that label
    ''' belongs to one of the numbered rows 1 to 6, all seven labels of that row move together, so
    ''' the row stays aligned.
    ''' </summary>
    Private Sub Yvalue_ValueChanged(sender As Object, e As EventArgs) Handles Yvalue.ValueChanged

        ' Any failure, such as a missing control or a value that cannot be converted, is discarded
        ' silently. Labels that were already moved keep their new position.
        Try
            For Each ctrl As Control In labelTemplate.Controls
                ' The control's name is compared with the selected text as it is written. Nothing
                ' moves unless a control on labelTemplate carries exactly that name.
                If ctrl.Name = LblObject.Text Then
                    ' The row is chosen from the lowercased text, so the case groups below must
                    ' stay in lowercase. Row 2 is picked for "LblRst2" as well as for "lblrst2".
                    Select Case Me.LblObject.Text.ToLower
                        ' Each case lists the seven labels of one row: mode, RST, band, UTC, date,
                        ' QSO and comment. Choosing any one of them moves all seven to the same Y.
                        Case "lblmodo1", "lblrst1", "lblband1", "lblutc1", "lbldata1", "lblqso1", "lblcomment1"
                            labelTemplate.lblModo1.Location = New Point(labelTemplate.lblModo1.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblrst1.Location = New Point(labelTemplate.Lblrst1.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblBand1.Location = New Point(labelTemplate.LblBand1.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblUtc1.Location = New Point(labelTemplate.LblUtc1.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblData1.Location = New Point(labelTemplate.LblData1.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblqso1.Location = New Point(labelTemplate.Lblqso1.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblcomment1.Location = New Point(labelTemplate.Lblcomment1.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                        Case "lblmodo2", "lblrst2", "lblband2", "lblutc2", "lbldata2", "lblqso2", "lblcomment2"
                            labelTemplate.LblModo2.Location = New Point(labelTemplate.LblModo2.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblrst2.Location = New Point(labelTemplate.Lblrst2.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblBand2.Location = New Point(labelTemplate.LblBand2.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblUtc2.Location = New Point(labelTemplate.LblUtc2.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lbldata2.Location = New Point(labelTemplate.Lbldata2.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblqso2.Location = New Point(labelTemplate.Lblqso2.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblcomment2.Location = New Point(labelTemplate.Lblcomment2.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                        Case "lblmodo3", "lblrst3", "lblband3", "lblutc3", "lbldata3", "lblqso3", "lblcomment3"
                            labelTemplate.LblModo3.Location = New Point(labelTemplate.LblModo3.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblrst3.Location = New Point(labelTemplate.Lblrst3.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblBand3.Location = New Point(labelTemplate.LblBand3.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblUtc3.Location = New Point(labelTemplate.LblUtc3.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lbldata3.Location = New Point(labelTemplate.Lbldata3.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblqso3.Location = New Point(labelTemplate.Lblqso3.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblcomment3.Location = New Point(labelTemplate.Lblcomment3.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                        Case "lblmodo4", "lblrst4", "lblband4", "lblutc4", "lbldata4", "lblqso4", "lblcomment4"
                            labelTemplate.LblModo4.Location = New Point(labelTemplate.LblModo4.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblrst4.Location = New Point(labelTemplate.Lblrst4.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblBand4.Location = New Point(labelTemplate.LblBand4.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblUtc4.Location = New Point(labelTemplate.LblUtc4.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lbldata4.Location = New Point(labelTemplate.Lbldata4.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblqso4.Location = New Point(labelTemplate.Lblqso4.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblcomment4.Location = New Point(labelTemplate.Lblcomment4.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                        Case "lblmodo5", "lblrst5", "lblband5", "lblutc5", "lbldata5", "lblqso5", "lblcomment5"
                            labelTemplate.LblModo5.Location = New Point(labelTemplate.LblModo5.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblrst5.Location = New Point(labelTemplate.Lblrst5.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblBand5.Location = New Point(labelTemplate.LblBand5.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblUtc5.Location = New Point(labelTemplate.LblUtc5.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lbldata5.Location = New Point(labelTemplate.Lbldata5.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblqso5.Location = New Point(labelTemplate.Lblqso5.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblcomment5.Location = New Point(labelTemplate.Lblcomment5.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                        Case "lblmodo6", "lblrst6", "lblband6", "lblutc6", "lbldata6", "lblqso6", "lblcomment6"
                            labelTemplate.LblModo6.Location = New Point(labelTemplate.LblModo6.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblrst6.Location = New Point(labelTemplate.Lblrst6.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblBand6.Location = New Point(labelTemplate.LblBand6.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.LblUtc6.Location = New Point(labelTemplate.LblUtc6.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lbldata6.Location = New Point(labelTemplate.Lbldata6.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblqso6.Location = New Point(labelTemplate.Lblqso6.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                            labelTemplate.Lblcomment6.Location = New Point(labelTemplate.Lblcomment6.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                        ' Any other label, such as a header, moves on its own, because this branch
                        ' changes only the matching control.
                        Case Else
                            ctrl.Location = New Point(ctrl.Location.X, Convert.ToInt32(Me.Yvalue.Value))
                    End Select

                End If
            Next
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Each time the pointer moves over GroupBox1, every control on labelTemplate gets a white
    ''' background again, whatever color it had before.
    ''' </summary>
    Private Sub GroupBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles GroupBox1.MouseMove
        Try
            For Each ctrl As Control In labelTemplate.Controls
                ctrl.BackColor = Color.White
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Lowers the font of every control on labelTemplate by half a point. The font name and style
    ''' are kept, and the size is set in points.
    ''' </summary>
    Private Sub BtnFontDown_Click(sender As Object, e As EventArgs) Handles BtnFontDown.Click
        Dim fontsize As Double
        Try
            fontsize = 0

            For Each ctrl As Control In labelTemplate.Controls

                ' The step is applied to each control's own current size, so controls with
                ' different sizes keep the same difference between them.
                fontsize = ctrl.Font.Size - 0.5
                ' The floor is 4 points: 4.5 may become 4.0, but 4.0 would become 3.5 and ends the
                ' handler. Exit Sub leaves the whole loop, so controls earlier in the collection
                ' have already shrunk while the rest stay unchanged.
                If fontsize < 4 Then Exit Sub
                Dim newFont As Font = New Font(ctrl.Font.Name, fontsize, ctrl.Font.Style, GraphicsUnit.Point)
                ctrl.Font = newFont
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Raises the font of every control on labelTemplate by half a point, the mirror of
    ''' BtnFontDown_Click. The name and style are kept, and the size is set in points.
    ''' </summary>
    Private Sub BtnFontUp_Click(sender As Object, e As EventArgs) Handles BtnFontUp.Click
        Dim fontsize As Double
        Try
            fontsize = 0

            For Each ctrl As Control In labelTemplate.Controls

                fontsize = ctrl.Font.Size + 0.5
                ' The ceiling is 20 points: 19.5 may become 20.0, but 20.0 would become 20.5 and
                ' ends the handler. Controls already handled in this pass keep their larger font.
                If fontsize > 20 Then Exit Sub
                Dim newFont As Font = New Font(ctrl.Font.Name, fontsize, ctrl.Font.Style, GraphicsUnit.Point)
                ctrl.Font = newFont
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Spreads the six data rows further apart. Row 1 is placed deltaY below the date header
    ''' LbldataH, and each later row is placed deltaY below the QSO label of the row above.
    ''' </summary>
    Private Sub BtnMoreInterLine_Click(sender As Object, e As EventArgs) Handles BtnMoreInterLine.Click
        Dim dataline1 As Double, dataline2 As Double, newlinedist As Double
        Try
            dataline1 = 0
            dataline2 = 0
            newlinedist = 0


            dataline1 = labelTemplate.LblData1.Location.Y
            dataline2 = labelTemplate.Lbldata2.Location.Y


            ' The first click takes the current distance between the date labels of rows 1 and 2
            ' and adds half a unit. For example, rows at 40 and 60 give 20.5. Each later click
            ' adds 0.5 to the stored value.
            If deltaY = 0 Then
                deltaY = dataline2 - dataline1 + 0.5
            Else
                deltaY += 0.5
            End If

            ' Above 100 nothing moves. deltaY keeps its increased value and grows by 0.5 on every
            ' further click, so once it is past the limit each later click also returns here.
            If deltaY > 100 Then Exit Sub


            ' The base is the header's Y. If the header-to-row-1 gap differs from the
            ' row-1-to-row-2 gap, the first click also changes that offset.
            newlinedist = labelTemplate.LbldataH.Location.Y + deltaY

            ''line1
            labelTemplate.Lblqso1.Location = New Point(labelTemplate.Lblqso1.Location.X, Math.Round(newlinedist))
            ' Math.Round rounds halves to the even number. With the header at 20 and deltaY 20.5,
            ' row 1 goes to 40.5 and rounds to 40, so the first click may leave a row where it
            ' was. The next click, with deltaY 21, puts it at 41.
            labelTemplate.LblData1.Location = New Point(labelTemplate.LblData1.Location.X, Math.Round(newlinedist))
            labelTemplate.LblUtc1.Location = New Point(labelTemplate.LblUtc1.Location.X, Math.Round(newlinedist))
            labelTemplate.LblBand1.Location = New Point(labelTemplate.LblBand1.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblrst1.Location = New Point(labelTemplate.Lblrst1.Location.X, Math.Round(newlinedist))
            labelTemplate.lblModo1.Location = New Point(labelTemplate.lblModo1.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblcomment1.Location = New Point(labelTemplate.Lblcomment1.Location.X, Math.Round(newlinedist))

            ''line2
            newlinedist = labelTemplate.Lblqso1.Location.Y + deltaY
            ' Each row is measured from the rounded Y already given to the row above. Rounding
            ' therefore builds up row by row: with deltaY 20.5, rows land at 40, 60, 80 and 100
            ' rather than 40.5, 61 and so on.
            labelTemplate.Lblqso2.Location = New Point(labelTemplate.Lblqso2.Location.X, Math.Round(newlinedist))
            labelTemplate.Lbldata2.Location = New Point(labelTemplate.Lbldata2.Location.X, Math.Round(newlinedist))
            labelTemplate.LblUtc2.Location = New Point(labelTemplate.LblUtc2.Location.X, Math.Round(newlinedist))
            labelTemplate.LblBand2.Location = New Point(labelTemplate.LblBand2.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblrst2.Location = New Point(labelTemplate.Lblrst2.Location.X, Math.Round(newlinedist))
            labelTemplate.LblModo2.Location = New Point(labelTemplate.LblModo2.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblcomment2.Location = New Point(labelTemplate.Lblcomment2.Location.X, Math.Round(newlinedist))

            ''line3
            newlinedist = labelTemplate.Lblqso2.Location.Y + deltaY
            labelTemplate.Lblqso3.Location = New Point(labelTemplate.Lblqso3.Location.X, Math.Round(newlinedist))
            labelTemplate.Lbldata3.Location = New Point(labelTemplate.Lbldata3.Location.X, Math.Round(newlinedist))
            labelTemplate.LblUtc3.Location = New Point(labelTemplate.LblUtc3.Location.X, Math.Round(newlinedist))
            labelTemplate.LblBand3.Location = New Point(labelTemplate.LblBand3.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblrst3.Location = New Point(labelTemplate.Lblrst3.Location.X, Math.Round(newlinedist))
            labelTemplate.LblModo3.Location = New Point(labelTemplate.LblModo3.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblcomment3.Location = New Point(labelTemplate.Lblcomment3.Location.X, Math.Round(newlinedist))

            ''line4
            newlinedist = labelTemplate.Lblqso3.Location.Y + deltaY
            labelTemplate.Lblqso4.Location = New Point(labelTemplate.Lblqso4.Location.X, Math.Round(newlinedist))
            labelTemplate.Lbldata4.Location = New Point(labelTemplate.Lbldata4.Location.X, Math.Round(newlinedist))
            labelTemplate.LblUtc4.Location = New Point(labelTemplate.LblUtc4.Location.X, Math.Round(newlinedist))
            labelTemplate.LblBand4.Location = New Point(labelTemplate.LblBand4.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblrst4.Location = New Point(labelTemplate.Lblrst4.Location.X, Math.Round(newlinedist))
            labelTemplate.LblModo4.Location = New Point(labelTemplate.LblModo4.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblcomment4.Location = New Point(labelTemplate.Lblcomment4.Location.X, Math.Round(newlinedist))

            ''line5
            newlinedist = labelTemplate.Lblqso4.Location.Y + deltaY
            labelTemplate.Lblqso5.Location = New Point(labelTemplate.Lblqso5.Location.X, Math.Round(newlinedist))
            labelTemplate.Lbldata5.Location = New Point(labelTemplate.Lbldata5.Location.X, Math.Round(newlinedist))
            labelTemplate.LblUtc5.Location = New Point(labelTemplate.LblUtc5.Location.X, Math.Round(newlinedist))
            labelTemplate.LblBand5.Location = New Point(labelTemplate.LblBand5.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblrst5.Location = New Point(labelTemplate.Lblrst5.Location.X, Math.Round(newlinedist))
            labelTemplate.LblModo5.Location = New Point(labelTemplate.LblModo5.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblcomment5.Location = New Point(labelTemplate.Lblcomment5.Location.X, Math.Round(newlinedist))

            ''line6
            newlinedist = labelTemplate.Lblqso5.Location.Y + deltaY
            ' If an exception occurs partway through, it is discarded. The rows above it keep
            ' their new spacing and the rows below keep the old one.
            labelTemplate.Lblqso6.Location = New Point(labelTemplate.Lblqso6.Location.X, Math.Round(newlinedist))
            labelTemplate.Lbldata6.Location = New Point(labelTemplate.Lbldata6.Location.X, Math.Round(newlinedist))
            labelTemplate.LblUtc6.Location = New Point(labelTemplate.LblUtc6.Location.X, Math.Round(newlinedist))
            labelTemplate.LblBand6.Location = New Point(labelTemplate.LblBand6.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblrst6.Location = New Point(labelTemplate.Lblrst6.Location.X, Math.Round(newlinedist))
            labelTemplate.LblModo6.Location = New Point(labelTemplate.LblModo6.Location.X, Math.Round(newlinedist))
            labelTemplate.Lblcomment6.Location = New Point(labelTemplate.Lblcomment6.Location.X, Math.Round(newlinedist))

        Catch ex As Exception

        End Try
    End Sub

End Class
