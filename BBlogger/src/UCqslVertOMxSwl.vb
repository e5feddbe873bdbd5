''' <summary>
''' A user control that lets the user lay out a card freely: every label, text box, grid and picture
''' box placed directly on PanelQsl can be dragged with the left mouse button and edited through the
''' MenuModifica context menu on a right click. The fields are shared by all handlers: MouseDown
''' stores the grab point in startX/startY, MouseMove uses it to move the control, and obj keeps the
''' last control touched. The menu click handlers (font, delete, change image, note header) act on
''' whatever obj holds at that moment. So a right click on a control must come before its menu item,
''' or the action hits the previously touched control.
''' </summary>
Public Class UCqslVertOMxSwl
    Private startX, startY As Integer
    Private obj As Object

    Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Only direct children of PanelQsl are wired here. Controls nested inside another
        ' container on the panel get no drag or menu handlers.
        For Each ctrl As Control In Me.PanelQsl.Controls
            If TypeOf ctrl Is Label Then
                AddHandler ctrl.MouseDown, AddressOf lbl_MouseDown
                AddHandler ctrl.MouseMove, AddressOf lbl_MouseMove
                AddHandler ctrl.MouseLeave, AddressOf Lbl_MouseLeave
            End If
            If TypeOf ctrl Is TextBox Then
                AddHandler ctrl.MouseDown, AddressOf TXT_MouseDown
                AddHandler ctrl.MouseMove, AddressOf TXT_MouseMove
                AddHandler ctrl.MouseLeave, AddressOf txt_MouseLeave
            End If
            If TypeOf ctrl Is DataGridView Then
                AddHandler ctrl.MouseDown, AddressOf DataGridView_MouseDown
                AddHandler ctrl.MouseMove, AddressOf DataGridView_MouseMove
            End If
            If TypeOf ctrl Is PictureBox Then
                AddHandler ctrl.MouseDown, AddressOf PictureBox_MouseDown
                AddHandler ctrl.MouseMove, AddressOf PictureBox_MouseMove
                AddHandler ctrl.MouseLeave, AddressOf PictureBox_MouseLeave
            End If
        Next
        SetGridStyle()
        ' Menu captions come from the application's resource strings, so they follow the current
        ' language.
        MenuElimina.Text = BBL.GetResource("String37")
        MenuChangeImage.Text = BBL.GetResource("String169")
    End Sub
    Private Sub SetGridStyle()
        ' Any failure while applying the fonts is swallowed, and the grid keeps its designer
        ' fonts.
        Try
            With TableQso
                .RowsDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9, FontStyle.Bold)

            End With
        Catch ex As Exception
        End Try
    End Sub
    Private Sub lbl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else
            ' On a non-left click, obj is set before the menu opens. That way MenuFont_Click and
            ' MenuElimina_Click later act on this label. The Visible flags pick which items make
            ' sense for text.
            obj = CType(sender, Label)
            obj.ContextMenuStrip = Me.MenuModifica
            MenuFont.Visible = True
            MenuElimina.Visible = True
            MenuChangeImage.Visible = False
            MenuTestoH.Visible = False
            MenuModifica.Show(obj, New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub lbl_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ' Assigning obj on every move also gives Lbl_MouseLeave the label whose border it must
        ' clear, because that handler reads obj instead of sender.
        obj = CType(sender, Label)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' e.X is relative to the control, which moves with the cursor, so the shift keeps the
            ' original grab point under the pointer. Example: grabbed at X=10, mouse reported at
            ' 15, Location.X 100 becomes 100-(10-15)=105. The next event reports about 10 again.
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    Private Sub Lbl_MouseLeave(sender As Object, e As EventArgs)
        ' Clears the border on obj, the control last set by a move or click, not necessarily
        ' sender.
        obj.BorderStyle = BorderStyle.None
    End Sub
    Private Sub TXT_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else
            obj = CType(sender, TextBox)
            obj.ContextMenuStrip = Me.MenuModifica
            MenuFont.Visible = True
            MenuElimina.Visible = True
            MenuTestoH.Visible = False
            MenuChangeImage.Visible = False
            MenuModifica.Show(obj, New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub TXT_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        obj = CType(sender, TextBox)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = Windows.Forms.MouseButtons.Left Then
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    Private Sub txt_MouseLeave(sender As Object, e As EventArgs)
        obj.BorderStyle = BorderStyle.None
    End Sub
    Private Sub DataGridView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else
            ' The grid's menu shows font and note-header items but hides delete and change image.
            ' Here the menu is attached as the grid's ContextMenuStrip instead of being shown
            ' directly.
            obj = CType(sender, DataGridView)
            obj.ContextMenuStrip = Me.MenuModifica
            MenuFont.Visible = True
            MenuTestoH.Visible = True
            MenuElimina.Visible = False
            MenuChangeImage.Visible = False
        End If
    End Sub
    Private Sub DataGridView_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ' Unlike the label and text box handlers, the grid gets no hover border, and obj changes
        ' only while dragging.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            obj = CType(sender, DataGridView)
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' obj is set before the button test, so even a left-button press on a picture makes it the
        ' current target.
        obj = CType(sender, PictureBox)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            startX = e.X
            startY = e.Y
        Else
            obj.ContextMenuStrip = Me.MenuModifica
            ' Pictures get delete and change image but no font item.
            MenuFont.Visible = False
            MenuElimina.Visible = True
            MenuChangeImage.Visible = True
            MenuTestoH.Visible = False
            MenuModifica.Show(obj, New Point(e.X, e.Y))
        End If
    End Sub
    Private Sub PictureBox_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        obj = CType(sender, PictureBox)
        obj.BorderStyle = BorderStyle.FixedSingle
        If e.Button = Windows.Forms.MouseButtons.Left Then
            obj.Location = New Point(obj.Location.X - (startX - e.X), obj.Location.Y - (startY - e.Y))
        End If
    End Sub
    Private Sub PictureBox_MouseLeave(sender As Object, e As EventArgs)
        obj = CType(sender, PictureBox)
        obj.BorderStyle = BorderStyle.None
    End Sub
    Private Sub MenuFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFont.Click
        Try
            ' The grid case is found by comparing the full type name string. Its font goes into
            ' the row and header styles rather than the control's own Font.
            If obj.GetType.ToString = "System.Windows.Forms.DataGridView" _
                Then
                Dim newChar As MyChar
                newChar = ChangeFont(TableQso.RowsDefaultCellStyle.Font, _TableQso.RowsDefaultCellStyle.ForeColor, False)
                ' The grid's style is changed only when ChangeFont returns a font. The header
                ' reuses that font in bold so it stands out from the rows.
                If Not newChar.Carattere Is Nothing Then
                    TableQso.RowsDefaultCellStyle.Font = newChar.Carattere
                    TableQso.RowsDefaultCellStyle.ForeColor = newChar.Colore
                    TableQso.ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font(newChar.Carattere, FontStyle.Bold)
                End If
            Else
                Dim newChar As MyChar
                ' For labels and text boxes the result is assigned without a Nothing check. Any
                ' exception is swallowed by the empty Catch.
                newChar = ChangeFont(obj.Font, obj.ForeColor, True)
                obj.Font = newChar.Carattere
                obj.ForeColor = newChar.Colore
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub MenuElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElimina.Click
        Try
            ' The control is first detached from the panel and then disposed, so it disappears and
            ' its resources are released. Errors, for example obj being Nothing, are ignored.
            PanelQsl.Controls.Remove(obj)
            CType(obj, Control).Dispose()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub MenuChangeImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuChangeImage.Click
        Try
            Using myOpenFileDialog As OpenFileDialog = New OpenFileDialog()
                Dim str As String = String.Empty
                ' The picture is chosen by its control Name. A PictureBox with any other name gets
                ' no dialog.
                If obj.name = "PictLogo" Then
                    ' The dialog opens in the folder of the current image when one is set,
                    ' otherwise in the user's Pictures folder.
                    If PictLogo.ImageLocation IsNot Nothing Then
                        myOpenFileDialog.InitialDirectory = System.IO.Path.GetDirectoryName(PictLogo.ImageLocation)
                    Else
                        myOpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                    End If
                    If myOpenFileDialog.ShowDialog(Me) = DialogResult.OK Then str = myOpenFileDialog.FileName
                    ' Cancelling leaves str empty, so the current image is kept.
                    If str = String.Empty Then Return
                    ' Setting ImageLocation makes the PictureBox load the image from that file
                    ' path.
                    PictLogo.ImageLocation = str
                End If
                If obj.name = "PictSign" Then
                    If PictSign.ImageLocation IsNot Nothing Then
                        myOpenFileDialog.InitialDirectory = System.IO.Path.GetDirectoryName(PictSign.ImageLocation)
                    Else
                        myOpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
                    End If
                    If myOpenFileDialog.ShowDialog(Me) = DialogResult.OK Then str = myOpenFileDialog.FileName
                    If str = String.Empty Then Return
                    PictSign.ImageLocation = str
                End If
            End Using

        Catch ex As Exception

        End Try
    End Sub
    Private Sub MenuTestoH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTestoH.Click
        Try
            ' InputBox returns an empty string on cancel, so an empty answer keeps the header. The
            ' column stays hidden unless made visible elsewhere.
            Dim noteHeader As String = InputBox(BBL.GetResource("String27"))
            If noteHeader = String.Empty Then Return
            ' The column is looked up by the name "colnote". If no such column exists, the access
            ' throws and the empty Catch ignores it.
            TableQso.Columns("colnote").HeaderText = noteHeader
        Catch ex As Exception

        End Try
    End Sub
End Class
