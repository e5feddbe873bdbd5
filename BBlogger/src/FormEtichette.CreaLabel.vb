' Builds the designer controls for a custom label layout and handles the form's editing,
' printing-setup, search and QSO-selection events. CreaLabel and CreaTextBox turn an ObjProperty
' description into a Label or a borderless TextBox and pass it to labelTemplate.AddNewObject.
' Clicking an object inside labelTemplate loads its name and position into LblObject, Xvalue and
' Yvalue. Editing Xvalue then moves that object, or its whole row group, horizontally. Grid
' checkbox clicks start TimerCounter, and its tick rebuilds QsoSelected and qsoList from the grid.
' Most handlers swallow every exception, so a failure simply leaves the form unchanged.
Imports System.Drawing.Printing
Imports System.IO

Partial Public Class FormEtichette
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies size, name, text, colours, position and font from ParProperty onto a new Label, then
    ''' adds it to labelTemplate. If any conversion or the Font constructor throws, the exception is
    ''' swallowed before AddNewObject runs, so no label is added.
    ''' </summary>
    Private Sub CreaLabel(ByVal ParProperty As ObjProperty)
        Try
            Dim NewControl As New Label
            With NewControl
                ' With AutoSize on, the label resizes itself to fit its text and font, so the
                ' width and height assigned next do not fix its final size.
                .AutoSize = True
                .Width = CInt(ParProperty.SizeWidth)
                .Height = CInt(ParProperty.SizeHeight)
                .Name = ParProperty.Name
                .Text = ParProperty.Text
                .BackColor = Color.White
                ' A stored colour of 0 would make FromArgb(0) fully transparent, so 0 is treated
                ' as unset and replaced by opaque black, which is ARGB FF000000 written as a
                ' signed integer.
                If ParProperty.ForeColor = 0 Then
                    .ForeColor = Color.FromArgb(-16777216)
                Else
                    .ForeColor = Color.FromArgb(CInt(ParProperty.ForeColor))
                End If
                .Location = New Point(CInt(ParProperty.LocationX), CInt(ParProperty.LocationY))
                ' The integer style is converted to FontStyle flags, so 3 gives Bold plus Italic,
                ' and the size is read as points.
                .Font = New Font(ParProperty.FontName, CSng(ParProperty.FontSize), CInt(ParProperty.FontStyle), GraphicsUnit.Point)
            End With
            labelTemplate.AddNewObject(NewControl)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds a TextBox the same way as CreaLabel, with the same zero-colour rule and the same
    ''' silent skip when anything fails. It has no border and no AutoSize, so the stored width and
    ''' height do take effect here.
    ''' </summary>
    Private Sub CreaTextBox(ByVal ParProperty As ObjProperty)
        Try
            Dim txtBox As New TextBox
            With txtBox
                .Width = CInt(ParProperty.SizeWidth)
                .Height = CInt(ParProperty.SizeHeight)
                .BorderStyle = BorderStyle.None
                .Name = ParProperty.Name
                .Text = ParProperty.Text
                .BackColor = Color.White
                If ParProperty.ForeColor = 0 Then
                    .ForeColor = Color.FromArgb(-16777216)
                Else
                    .ForeColor = Color.FromArgb(CInt(ParProperty.ForeColor))
                End If
                .Location = New Point(CInt(ParProperty.LocationX), CInt(ParProperty.LocationY))
                .Font = New Font(ParProperty.FontName, CSng(ParProperty.FontSize), CInt(ParProperty.FontStyle), GraphicsUnit.Point)
            End With
            labelTemplate.AddNewObject(txtBox)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the print dialog preloaded with the current stampante settings. The settings are
    ''' replaced only when the user confirms with OK, so Cancel keeps the previous printer choice.
    ''' </summary>
    Private Sub BtnPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrinter.Click
        Try
            Dim dlgprint As New PrintDialog
            dlgprint.PrinterSettings = stampante
            If dlgprint.ShowDialog = Windows.Forms.DialogResult.OK Then
                stampante = dlgprint.PrinterSettings
            End If
            dlgprint.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stops itself first so that one burst of clicks produces a single recount. It then rebuilds
    ''' the count and qsoList from scratch by scanning every grid row.
    ''' </summary>
    Private Sub TimerCounter_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCounter.Tick
        TimerCounter.Stop()
        QsoSelected = 0
        qsoList.Clear()
        For j As Integer = 0 To GridQsl.Rows.Count - 1
            ' Column 2 holds the selection checkbox, and the value of column 0 of each checked row
            ' is the entry collected into qsoList.
            If GridQsl.Rows(j).Cells(2).Value = True Then
                QsoSelected += 1
                qsoList.Add(GridQsl.Rows(j).Cells(0).Value())
            End If
        Next
        LblQsoSelected.Text = BBL.GetResource("MsgQsoselected") & " : " & QsoSelected
    End Sub

    ''' <summary>
    ''' EndEdit commits the clicked checkbox's pending value; without it, the timer's scan would
    ''' read the old check state. Starting the timer defers the recount until after the click has
    ''' been processed.
    ''' </summary>
    Private Sub GridQsl_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridQsl.CellContentClick
        GridQsl.EndEdit()
        TimerCounter.Start()
    End Sub


    ''' <summary>
    ''' Asks for a callsign, uppercased, and selects the first grid row whose callsign begins with
    ''' that text. An empty answer, which is also what a cancelled InputBox returns, does nothing.
    ''' </summary>
    Private Sub BtnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFind.Click
        Try
            ' Sorting the grid by callsign first means the first prefix match found is the
            ' alphabetically first one; for example, "IK2" finds IK2AAA before IK2ZZZ.
            GridQsl.Sort(GridQsl.Columns("callsign"), System.ComponentModel.ListSortDirection.Ascending)
            Dim ricerca As String = InputBox(BBL.GetResource("String154"), , ).ToUpper
            If ricerca <> "" Then
                GridQsl.Select()
                BufferTable.Select("callsign='" & ricerca.Replace("'", "''") & "'")
                BufferTable.DefaultView.Sort = "callsign,datautc asc"
                For j As Integer = 0 To GridQsl.RowCount - 1
                    If GridQsl.Rows(j).Cells("callsign").Value.ToString.StartsWith(ricerca) Then
                        GridQsl.Rows(j).Selected = True
                        ' Scrolls the grid so that the matching row's mycall cell is the first one
                        ' displayed, then Exit For stops the search at this first match.
                        GridQsl.FirstDisplayedCell = GridQsl.Item("mycall", j)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub NEtHeight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NEtHeight.ValueChanged
        ' The panel height is the entered value divided by 0.254 and rounded by CInt; for example,
        ' 50 gives 196.85, which becomes 197.
        PanelLabel.Height = CInt(Convert.ToDouble(NEtHeight.Value) / 0.254)
    End Sub

    Private Sub NEtwidth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NEtwidth.ValueChanged
        ' Uses the same conversion as the height: an entered 100 gives 393.7, which becomes 394.
        PanelLabel.Width = CInt(Convert.ToDouble(NEtwidth.Value) / 0.254)
    End Sub

    Private Sub CheckBordo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBordo.CheckedChanged
        ' Shows or hides a single-line border around labelTemplate according to the checkbox
        ' state.
        If CheckBordo.Checked Then
            labelTemplate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Else
            labelTemplate.BorderStyle = System.Windows.Forms.BorderStyle.None
        End If
    End Sub

    Private Sub Btnreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnreset.Click
        ResetToDefault()
    End Sub

    ''' <summary>
    ''' Lets the user pick a .lblc file, starting in the QslTemplate folder under the application
    ''' directory. The file is loaded through OpenTemplateOM only when the dialog returns OK.
    ''' </summary>
    Private Sub BtnOpenTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenTemplate.Click
        Dim DialogFile As New OpenFileDialog
        Dim PathTemplate = String.Empty
        DialogFile.InitialDirectory = Application.StartupPath & "\QslTemplate\"
        DialogFile.Filter = "File CustomLabel Template (*.lblc)|*.lblc"
        If DialogFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            PathTemplate = DialogFile.FileName
            OpenTemplateOM(PathTemplate)
        End If
    End Sub

    ''' <summary>
    ''' Clicking the caption inverts every item of CheckLog, so checked items become unchecked and
    ''' unchecked items become checked.
    ''' </summary>
    Private Sub LblLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblLog.Click
        Try
            For n = 0 To CheckLog.Items.Count - 1
                CheckLog.SetItemChecked(n, Not CheckLog.GetItemChecked(n))
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Receives the control clicked inside labelTemplate. Its name is stored in LblObject, where
    ''' Xvalue_ValueChanged uses it to find the object to move. Assigning Xvalue raises that
    ''' handler, which just moves the control to the X it already has. A coordinate outside a
    ''' NumericUpDown's range throws, and the exception is swallowed, leaving the Y box unchanged.
    ''' </summary>
    Private Sub labelTemplate_Click(ByVal arg As System.Windows.Forms.Control) Handles labelTemplate.ObjectClick
        Try
            LblObject.Text = arg.Name
            Xvalue.Value = arg.Location.X
            Yvalue.Value = arg.Location.Y
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Finds the control whose name equals LblObject.Text and moves it to the X in Xvalue, keeping
    ''' its Y. The name match here is case-sensitive, while the group test below lowercases the
    ''' name. If no control matches, for example before any object has been clicked, nothing moves.
    ''' </summary>
    Private Sub Xvalue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Xvalue.ValueChanged
        Try
            For Each ctr As Control In labelTemplate.Controls
                If ctr.Name = LblObject.Text Then
                    Select Case LblObject.Text.ToLower
                        ' Each named group of six labels moves together so its column stays
                        ' aligned. For example, selecting Lblrst3 and setting X to 120 puts all
                        ' six rst labels at X 120, and each keeps its own Y.
                        Case "lblmodo1", "lblmodo2", "lblmodo3", "lblmodo4", "lblmodo5", "lblmodo6"
                            labelTemplate.lblModo1.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.lblModo1.Location.Y)
                            labelTemplate.LblModo2.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblModo2.Location.Y)
                            labelTemplate.LblModo3.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblModo3.Location.Y)
                            labelTemplate.LblModo4.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblModo4.Location.Y)
                            labelTemplate.LblModo5.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblModo5.Location.Y)
                            labelTemplate.LblModo6.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblModo6.Location.Y)

                        Case "lblrst1", "lblrst2", "lblrst3", "lblrst4", "lblrst5", "lblrst6"
                            labelTemplate.Lblrst1.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblrst1.Location.Y)
                            labelTemplate.Lblrst2.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblrst2.Location.Y)
                            labelTemplate.Lblrst3.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblrst3.Location.Y)
                            labelTemplate.Lblrst4.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblrst4.Location.Y)
                            labelTemplate.Lblrst5.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblrst5.Location.Y)
                            labelTemplate.Lblrst6.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblrst6.Location.Y)

                        Case "lblband1", "lblband2", "lblband3", "lblband4", "lblband5", "lblband6"
                            labelTemplate.LblBand1.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblBand1.Location.Y)
                            labelTemplate.LblBand2.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblBand2.Location.Y)
                            labelTemplate.LblBand3.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblBand3.Location.Y)
                            labelTemplate.LblBand4.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblBand4.Location.Y)
                            labelTemplate.LblBand5.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblBand5.Location.Y)
                            labelTemplate.LblBand6.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblBand6.Location.Y)


                        Case "lblutc1", "lblutc2", "lblutc3", "lblutc4", "lblutc5", "lblutc6"
                            labelTemplate.LblUtc1.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblUtc1.Location.Y)
                            labelTemplate.LblUtc2.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblUtc2.Location.Y)
                            labelTemplate.LblUtc3.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblUtc3.Location.Y)
                            labelTemplate.LblUtc4.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblUtc4.Location.Y)
                            labelTemplate.LblUtc5.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblUtc5.Location.Y)
                            labelTemplate.LblUtc6.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblUtc6.Location.Y)


                        Case "lbldata1", "lbldata2", "lbldata3", "lbldata4", "lbldata5", "lbldata6"
                            labelTemplate.LblData1.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.LblData1.Location.Y)
                            labelTemplate.Lbldata2.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lbldata2.Location.Y)
                            labelTemplate.Lbldata3.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lbldata3.Location.Y)
                            labelTemplate.Lbldata4.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lbldata4.Location.Y)
                            labelTemplate.Lbldata5.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lbldata5.Location.Y)
                            labelTemplate.Lbldata6.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lbldata6.Location.Y)


                        Case "lblqso1", "lblqso2", "lblqso3", "lblqso4", "lblqso5", "lblqso6"
                            labelTemplate.Lblqso1.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblqso1.Location.Y)
                            labelTemplate.Lblqso2.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblqso2.Location.Y)
                            labelTemplate.Lblqso3.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblqso3.Location.Y)
                            labelTemplate.Lblqso4.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblqso4.Location.Y)
                            labelTemplate.Lblqso5.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblqso5.Location.Y)
                            labelTemplate.Lblqso6.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblqso6.Location.Y)

                        Case "lblcomment1", "lblcomment2", "lblcomment3", "lblcomment4", "lblcomment5", "lblcomment6"
                            labelTemplate.Lblcomment1.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblcomment1.Location.Y)
                            labelTemplate.Lblcomment2.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblcomment2.Location.Y)
                            labelTemplate.Lblcomment3.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblcomment3.Location.Y)
                            labelTemplate.Lblcomment4.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblcomment4.Location.Y)
                            labelTemplate.Lblcomment5.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblcomment5.Location.Y)
                            labelTemplate.Lblcomment6.Location = New Point(Convert.ToInt32(Xvalue.Value), labelTemplate.Lblcomment6.Location.Y)


                        ' Any control outside the six-label groups, including those added by
                        ' CreaLabel or CreaTextBox, moves alone.
                        Case Else
                            ctr.Location = New Point(Convert.ToInt32(Xvalue.Value), ctr.Location.Y)
                    End Select
                    ' Stops after the first control with the selected name, so a duplicate name
                    ' further on is never moved.
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

End Class
