' Lets the user rearrange and edit a panel of labels, text boxes, a grid and pictures directly
' with the mouse. The constructor wires each panel child to drag and right-click handlers, and
' those handlers share the grab offset in startX/startY and the last touched control in obj. A
' right-click stores the control in obj before the context menu opens. The menu's font, delete,
' image and header commands then act on whatever obj holds at click time.
Imports System.Windows

Public Class UCqslHorOMxSwl

    ''' <summary>
    ''' Cursor position, relative to the control, at the left-button press; MouseMove measures the
    ''' drag from it.
    ''' </summary>
    Private startX As Integer
    Private startY As Integer
    ''' <summary>
    ''' Declared As Object, so members such as BorderStyle, Font or name are resolved at run time
    ''' for whichever control type it holds.
    ''' </summary>
    Private obj As Object

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        ' Crea una serie di eventi per tutti i controlli contenuti in PanelQsl
        For Each ctl As Control In PanelQsl.Controls

            If TypeOf ctl Is Label Then
                AddHandler ctl.MouseDown, AddressOf Me.lbl_MouseDown
                AddHandler ctl.MouseMove, AddressOf Me.lbl_MouseMove
                AddHandler ctl.MouseLeave, AddressOf Me.Lbl_MouseLeave
            End If

            If TypeOf ctl Is TextBox Then
                AddHandler ctl.MouseDown, AddressOf Me.TXT_MouseDown
                AddHandler ctl.MouseMove, AddressOf Me.TXT_MouseMove
                AddHandler ctl.MouseLeave, AddressOf Me.txt_MouseLeave
            End If

            ' The grid gets no MouseLeave handler, so it never gets the hover border.
            If TypeOf ctl Is DataGridView Then
                AddHandler ctl.MouseDown, AddressOf Me.DataGridView_MouseDown
                AddHandler ctl.MouseMove, AddressOf Me.DataGridView_MouseMove
            End If

            If TypeOf ctl Is PictureBox Then
                AddHandler ctl.MouseDown, AddressOf Me.PictureBox_MouseDown
                AddHandler ctl.MouseMove, AddressOf Me.PictureBox_MouseMove
                AddHandler ctl.MouseLeave, AddressOf Me.PictureBox_MouseLeave
            End If
        Next

        ' Grid fonts are set after handler wiring; a failure inside is swallowed, so the menu
        ' texts below are still assigned.
        SetGridStyle()

        MenuElimina.Text = BBL.GetResource("String37")
        MenuChangeImage.Text = BBL.GetResource("String169")

    End Sub

    Private Sub SetGridStyle()
        ' Rows use regular Tahoma 10 and headers bold Tahoma 10; any exception here is discarded.
        Try
            With TableQso
                .RowsDefaultCellStyle.Font = New Font("Tahoma", 10, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 10, FontStyle.Bold)
            End With
        Catch ex As Exception

        End Try

    End Sub

    Private Sub lbl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A left press only records the grab point; any other button selects the label and opens
        ' the menu with font and delete enabled.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else
            obj = CType(sender, Label)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            MenuTestoH.Visible = False
            MenuElimina.Visible = True
            MenuChangeImage.Visible = False
            ' The menu opens at the click point, given in the label's own coordinates.
            MenuModifica.Show(obj, New Drawing.Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Every hover marks the label with a border and makes it the current obj, which the MouseLeave
    ''' handler relies on.
    ''' </summary>
    Private Sub lbl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        obj = CType(sender, Label)
        obj.BorderStyle = BorderStyle.FixedSingle

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Keeps the grab point under the cursor: at X=100 with startX=10, a move reporting
            ' e.X=15 gives 100-(10-15)=105.
            obj.Location = New Drawing.Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Clears the border of obj, the control set by the preceding MouseMove rather than by sender.
    ''' </summary>
    Private Sub Lbl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        obj.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Same press logic as labels, so text boxes offer font and delete but not header text or image
    ''' change.
    ''' </summary>
    Private Sub TXT_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else
            obj = CType(sender, TextBox)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            MenuTestoH.Visible = False
            MenuElimina.Visible = True
            MenuChangeImage.Visible = False
            MenuModifica.Show(obj, New Drawing.Point(e.X, e.Y))
        End If
    End Sub

    Private Sub TXT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        obj = CType(sender, TextBox)
        obj.BorderStyle = BorderStyle.FixedSingle

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Same offset arithmetic as the label drag; moving the box makes later e.X values
            ' relative to its new position.
            obj.Location = New Drawing.Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub

    Private Sub txt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        obj.BorderStyle = BorderStyle.None
    End Sub

    Private Sub DataGridView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else
            ' The menu is attached as the grid's ContextMenuStrip rather than shown here, with
            ' font and header-text items enabled and delete hidden.
            obj = CType(sender, DataGridView)
            obj.ContextMenuStrip = MenuModifica
            MenuFont.Visible = True
            MenuTestoH.Visible = True
            MenuElimina.Visible = False
            MenuChangeImage.Visible = False
        End If
    End Sub

    Private Sub DataGridView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' obj is set only while the left button is held, so plain hovering over the grid leaves
        ' obj unchanged.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            obj = CType(sender, DataGridView)
            obj.Location = New Drawing.Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub

    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' obj is set before the button test, so even a left press makes the picture the current
        ' control.
        obj = CType(sender, PictureBox)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else
            obj.ContextMenuStrip = MenuModifica
            ' Pictures offer delete and image change, but not font.
            MenuFont.Visible = False
            MenuElimina.Visible = True
            MenuTestoH.Visible = False
            MenuChangeImage.Visible = True
            MenuModifica.Show(obj, New Drawing.Point(e.X, e.Y))
        End If

    End Sub

    Private Sub PictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        obj = CType(sender, PictureBox)
        obj.BorderStyle = BorderStyle.FixedSingle

        If e.Button = Windows.Forms.MouseButtons.Left Then
            obj.Location = New Drawing.Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub

    Private Sub PictureBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Unlike the label and text box handlers, this one clears the border of sender itself.
        obj = CType(sender, PictureBox)
        obj.BorderStyle = BorderStyle.None
    End Sub

    Private Sub MenuFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFont.Click
        Try
            Dim MioFont As MyChar

            ' The grid is recognised by its full type name; every other control type takes the
            ' second branch.
            If obj.GetType.ToString = "System.Windows.Forms.DataGridView" Then
                ' The grid's style is applied only when a font comes back, and its header then
                ' gets a bold version of that font.
                MioFont = ChangeFont(TableQso.RowsDefaultCellStyle.Font, _TableQso.RowsDefaultCellStyle.ForeColor, False)
                If MioFont.Carattere IsNot Nothing Then
                    With TableQso
                        .RowsDefaultCellStyle.Font = MioFont.Carattere
                        .RowsDefaultCellStyle.ForeColor = MioFont.Colore
                        .ColumnHeadersDefaultCellStyle.Font = New Font(MioFont.Carattere, FontStyle.Bold)
                    End With
                End If
            Else
                ' For other controls the returned font and colour are applied without a Nothing
                ' check.
                MioFont = ChangeFont(obj.Font, obj.ForeColor, True)
                obj.Font = MioFont.Carattere
                obj.ForeColor = MioFont.Colore
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElimina.Click
        Try
            ' The control is detached from the panel and disposed; its field still refers to it.
            PanelQsl.Controls.Remove(obj)
            ' Any failure in removal or disposal is swallowed, so the menu click has no visible
            ' effect.
            obj.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuChangeImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuChangeImage.Click
        Try
            Using OFD As New OpenFileDialog
                Dim Fn As String = String.Empty

                ' The chosen control's Name selects which picture box changes; another PictureBox
                ' name leaves the dialog unshown.
                If obj.name = "PictLogo" Then

                    ' The dialog starts in the folder of the current image file, or in the user's
                    ' Pictures folder when none was loaded.
                    If PictLogo.ImageLocation IsNot Nothing Then
                        OFD.InitialDirectory = System.IO.Path.GetDirectoryName(PictLogo.ImageLocation)
                    Else
                        OFD.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                    End If

                    If OFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Fn = OFD.FileName
                    End If

                    ' Fn stays empty when the dialog is cancelled, and Exit Sub still disposes the
                    ' dialog through Using.
                    If Fn = String.Empty Then
                        Exit Sub
                    End If

                    ' Setting ImageLocation makes the picture box load the image from the chosen
                    ' path.
                    PictLogo.ImageLocation = Fn

                End If

                If obj.name = "PictSign" Then

                    If PictSign.ImageLocation IsNot Nothing Then
                        OFD.InitialDirectory = System.IO.Path.GetDirectoryName(PictSign.ImageLocation)
                    Else
                        OFD.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                    End If

                    If OFD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Fn = OFD.FileName
                    End If

                    If Fn = String.Empty Then
                        Exit Sub
                    End If

                    ' Same steps as the logo branch, applied to PictSign.
                    PictSign.ImageLocation = Fn

                End If
            End Using


        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuTestoH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTestoH.Click
        Try
            ' InputBox returns an empty string on Cancel, so an empty answer keeps the header.
            Dim TextQ As String = InputBox(BBL.GetResource("String27"))
            With TableQso
                If TextQ <> String.Empty Then
                    ' Only the column named "colnote" is renamed; an exception here, such as from
                    ' a missing column, is swallowed.
                    .Columns("colnote").HeaderText = TextQ
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub


End Class
